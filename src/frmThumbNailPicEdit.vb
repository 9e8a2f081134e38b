' Declares the per-instance state of a Windows Forms editing window: its context-menu and toolbar
' items, undo/redo histories, view scaling and scrolling values, and mode flags for trimming,
' measuring, drawing, rotating and pasting. It also holds font settings, save options and a few
' constants. Every member here is a field or constant, so the class's methods share this state.
' Most flags start at their default of False, the numbers at zero and the arrays and references at
' Nothing until code assigns them. Option Strict Off allows late binding and implicit narrowing
' conversions across the class.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field lets methods declared with a Handles clause on it receive that
    ''' control's events. Assigning a new instance to the field moves those handlers to the new
    ''' object. Friend makes the controls reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents mnuAddLine As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDeleteAddLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddLineSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAutoShapeEx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnDo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReDo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoLevelToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Each undo/redo history is an untyped ArrayList, so items are stored as Object and value
    ''' types are boxed. Reading an item back relies on an implicit conversion, which Option Strict
    ''' Off permits without a cast. A wrong type fails only at run time.
    ''' </summary>
    Private ReDoUnDohBitmap As System.Collections.ArrayList
    Private ReDoUnDoMamezuInfo As System.Collections.ArrayList
    Private ReDoUnDoAutoShape As System.Collections.ArrayList
    Private ReDoUnDoTitleText As System.Collections.ArrayList
    Private ReDoUnDoRTFTitleText As System.Collections.ArrayList
    Private ReDoUnDoTitleFontAttribute As System.Collections.ArrayList
    Private ReDoUnDoCommentText As System.Collections.ArrayList
    Private ReDoUnDoRTFCommentText As System.Collections.ArrayList
    Private ReDoUnDoCommentFontAttribute As System.Collections.ArrayList
    Private ReDoUnDoKind As System.Collections.ArrayList
    Private ReDoUnDoPicComment As System.Collections.ArrayList

    ''' <summary>
    ''' These history positions are not initialised here, so they start at 0 until code sets them.
    ''' </summary>
    Private emMainReDoUnDoIndex As Integer


    Private emAutoShapeReDoUnDoIndex As Integer
    Private emTitleReDoUnDoIndex As Integer
    Private emCommentReDoUnDoIndex As Integer
    Private emPicReDoUnDoIndex As Integer
    Private emMamezuReDoUnDoIndex As Integer

    ''' <summary>
    ''' An enum field that is not assigned holds the member whose value is 0, or plain 0 if the enum
    ''' has no such member. The same applies to BrushSelect, emPicSizeRate, the alignment fields,
    ''' emEdgeTrimKind and the other enum fields below.
    ''' </summary>
    Private FlagFormerReDoUnDo As mAlbumReDoUnDoDef.EnumReDoUnDo

    ''' <summary>
    ''' Keeping the delegate in a field keeps it referenced, and so alive, for as long as this form
    ''' instance lives.
    ''' </summary>
    Private newProcAddr As ProgressCountDelegate

    ''' <summary>
    ''' Both flags start False when the form is constructed.
    ''' </summary>
    Private FlagBusy As Boolean
    Private FlagInterrupt As Boolean


#Region "フィールド構造宣言"

    Public PicViewSubhBitmap As Integer
    Public FlagSequentialDraw As Boolean

    Public PrehBitmap As Integer
    Public PoshBitmap As Integer

    Private OrghBitmap As Integer

    Private FlagFormLoad As Boolean

    Private FlagResize As Boolean

    ''表示するファイルもしくはフォルダのファイル名
    Public emstrFileName As String ''フルパス名
    Public emstrFolderPath As String ''フルパス名
    Public emTargetThumbNailNum As Integer
    Public VirtualPicWidth As Integer '表示倍率にかかわらずピクチャーボックスの幅を表す（ピクチャーボックスはスクロールバーによって表示画像の部分を示す）
    Public VirtualPicHeight As Integer '表示倍率にかかわらずピクチャーボックスの高さを表す

    ''' <summary>
    ''' SizeRate starts at 0. Dividing a Single by it before it is assigned gives Infinity or NaN
    ''' rather than throwing an exception.
    ''' </summary>
    Private SizeRate As Single

    '表示部分のサイズの状態を表すインデックス
    'SizeIndex v-srolbarplace  h-scrollbarplace  Visibleset
    'NoScroll           2                     False                      True
    '最大ピクチャー幅   1                     False                             False
    '新しい表示方式     0                     True                              False
    Private SizeIndex As Integer

    ''' <summary>
    ''' PageScale is Public and starts at 0, so callers see 0 until the form assigns a scale.
    ''' </summary>
    Public PageScale As Single

    ''' <summary>
    ''' Shared fields hold one value for all instances of this form. A value written by one open
    ''' window is the value every other window reads.
    ''' </summary>
    Private Shared OldScaleWidth As Integer
    Private Shared OldScaleHeight As Integer

    Private FlagObjectMove As Boolean

    Private FlagObjectMoveReady As Boolean
    Private FlagObjectCopy As Boolean
    Private FlagObjectCopyReady As Boolean
    Private FlagCombo As Boolean

    Private BrushSelect As EnumBrushSelect

    Private FlagPanelBrushShow As Boolean
    Private OldPenStyle As Integer

    Public FlagText As Boolean

    Private FlagScroll As Boolean

    Private BracketDrawStyle As mObjectCommon.DrawStyle
    Private RectDrawStyle As mObjectCommon.DrawStyle
    Private LineDrawStyle As mObjectCommon.DrawStyle
    Private PolygonDrawStyle As mObjectCommon.DrawStyle
    Private TextBoxDrawStyle As mObjectCommon.DrawStyle

    Private FlagTrimDrawStart As Boolean
    Private FlagTrimMoveReady As Boolean
    Private FlagTrimMove As Boolean
    Private FlagTrimDraw As Boolean
    Public FlagTrimShown As Boolean
    Private TrimRectHandlePos As mRectObject.EnumRectHandlePos
    Private TrimMoveRect As cAPIFunctions.RECTEx

    Private FlagTrimPolygonDrawStart As Boolean
    Private FlagTrimPolygonMoveReady As Boolean
    Private FlagTrimPolygonMove As Boolean
    Private FlagTrimPolygonDraw As Boolean
    Public FlagTrimPolygonShown As Boolean
    Private TrimPolygonHandlePos As mRectObject.EnumRectHandlePos

    Private FlagTrimLassoDrawStart As Boolean
    Private FlagTrimLassoMoveReady As Boolean
    Private FlagTrimLassoMove As Boolean
    Private FlagTrimLassoDraw As Boolean
    Public FlagTrimLassoShown As Boolean

    Private FlagDragUpSelectDrawStart As Boolean
    Private FlagDragUpSelectDraw As Boolean
    Private DragUpRect As cAPIFunctions.RECTEx

    Private FlagDeleteObject As Boolean

    Private FlagPicViewMoveX As Boolean
    Private FlagPicViewMoveY As Boolean
    ''' <summary>
    ''' The scroll positions are Single while the maxima are Integer. Under Option Strict Off,
    ''' assigning a Single to an Integer rounds half to even, for example 2.5 becomes 2 and 3.5
    ''' becomes 4, instead of truncating.
    ''' </summary>
    Private HScrollValue As Single
    Private VScrollvalue As Single
    Private HMaxValue As Integer
    Private VMaxValue As Integer
    Private OldVScrollValue As Single
    Private OldHScrollValue As Single

    Private MaxPictW As Integer
    Private MaxPictH As Integer

    Private OldX As Single
    Private OldY As Single

    Private OldX2 As Single
    Private OldY2 As Single

    Private FlagLineMove2 As Boolean

    Private MouseDownX2 As Integer

    Private SelectedLabelColorRect As Rectangle
    Private SelectedPanelBrushColorRect As Rectangle

    'ミドルボタン移動
    Private FlagMiddleMoveX As Boolean
    Private FlagMiddleMoveY As Boolean

    Private MiddleMouseDownX As Integer
    Private MiddleMouseDownY As Integer

    Private MiddleHshift As Integer
    Private MiddleVshift As Integer
    Private NoMove2DCursor As System.Windows.Forms.Cursor
    Private NoMoveRectangle As Rectangle

    Private FlagPanelFontColorShow As Boolean

    Private CommentInfoFontColorIndex As Integer
    Private CommentInfoFontBold As Boolean
    Private CommentInfoFontULine As Boolean
    Private CommentInfoCommentFontAlignH As mObjectCommon.nAlignH

    Private CommentInfoCommentFontName As Integer
    Private CommentInfoCommentFontSize As Integer

    Private CommentInfoTitleFontAlignH As mObjectCommon.nAlignH
    Private CommentInfoTitleFontAlignV As mObjectCommon.nAlignV

    Private CommentInfoTitleFontName As Integer
    Private CommentInfoTitleFontSize As Integer

    Private emCommentInfoFontSetting As CommentInfoFontSetting

    ''' <summary>
    ''' The control arrays are declared without a size and stay Nothing until they are assigned or
    ''' ReDim'd. Indexing one earlier throws a NullReferenceException.
    ''' </summary>
    Private LabelColor() As Label
    Private lblBrush() As Label
    Private lblName() As Label

    Private LineWeight() As PictureBox

    Private PenStyle() As PictureBox

    Private PoleWidth() As PictureBox
    Private lblPoleWidthName() As Label

    Private mnuGroupe() As ToolStripMenuItem

    Private PicViewhBitmap As Integer

    Private FlagResizing As Boolean

    Private FlagFormShown As Boolean

    Private FlagAddPointToPolygon As Boolean

    Public emWidth As Integer
    Public emHeight As Integer
    Public embitCount As Integer
    Private emUnDoCommandName As String

    Public SavedImageForClip As Image

    ''' <summary>
    ''' This Point array is Nothing until code assigns it.
    ''' </summary>
    Private BorderLinelppt() As Point

    ''' <summary>
    ''' A class-level Dim is Private, so g_Graphics and g_pHDC are visible only inside this class.
    ''' </summary>
    Dim g_Graphics As Graphics

    Dim g_pHDC As Integer

    Private FlagVerifyPolyLineCurve As Boolean
    Private FlagMeasureDrawMode As Boolean

    Private FlagMeasurePointFCompleted As Boolean
    ''' <summary>
    ''' MeasurePointF starts as Nothing, and MeasurePointNum starts at 0.
    ''' </summary>
    Private MeasurePointF() As PointF
    Private MeasureHeightF As PointF
    Public MeasurePointNum As Integer

    Public emDiagonalTheta As Single
    Public emSubLineTheta As Single

    Private emMeasurePointF0 As PointF
    Private emMeasurePointF1 As PointF

    Private emUnGroupObjectArray() As cGroup

    ''' <summary>
    ''' PoleLinkPointF is Friend rather than Private, so other code in the assembly can read or
    ''' replace the array.
    ''' </summary>
    Friend PoleLinkPointF() As PointF
    Private FlagPoleLinkDrawMode As Boolean

    Private FlagPoleLinkPointFCompleted As Boolean
    Public PoleLinkPointNum As Integer

    Private emMeasureTool As mCommentInfo.EnumMeasureTool

    Public emFlagLeadStringAngleMode As Boolean

    Private emFlagLeadStringPointMode As Boolean

    Private FlagAddLineDirection As Boolean

    Private emPicSizeRate As cPicSizeRate.EnumPicSizeRate
    Private emPicAlignH As mObjectCommon.nAlignH
    Private emPicAlignV As mObjectCommon.nAlignV

    Private emFlagPicAlignH As Boolean
    Private emFlagPicAlignV As Boolean

    Private emFlagEdgeTrimMode As Boolean

    Private emEdgeTrimKind As mCommentInfo.EnumTrimKind

    Private ReservedShortCutKeys As System.Windows.Forms.Keys

    Private OldEllipseRotation As Single
    Private OldRectRotation As Single
    Private OldPolygonRotation As Single

    Private FlagRotateEllipse As Boolean
    Private FlagRotateRect As Boolean
    Private FlagRotatePolygon As Boolean

    Private EllipseCenterPT As PointF
    Private RectCenterPT As PointF
    Private PolygonCenterPT As PointF

    Public emFlagMeasureSubLineAngleMode As Boolean

    Private FlagEllipseDraw As Boolean

    Private StatusStrip1Item0Width As Integer

    Private FlagTrimPicPasted As Integer
    Private TrimPastedhBitmap As Integer

    ''' <summary>
    ''' TrimPastedPicPoint is Nothing until code assigns it.
    ''' </summary>
    Private TrimPastedPicPoint() As Point

    Private OldTrimPastedPicRect As cAPIFunctions.RECTEx
    Private TrimPastedPicRect As cAPIFunctions.RECTEx
    ''' <summary>
    ''' ReservedClipBoardPic is a Bitmap, which implements IDisposable. Its image resources are
    ''' released only when Dispose is called on it.
    ''' </summary>
    Private ReservedClipBoardPic As Bitmap
    Private ReservedhBitmap As Integer

    Public FlagSpoidSampling As Boolean

    Public SpoidCursor As Cursor

    Private emPasteKind As EnumPasteKind

    ''' <summary>
    ''' SelectedAreaPoint starts as Nothing, like the other point arrays in this class.
    ''' </summary>
    Private SelectedAreaPoint() As Point
    Private SelectedAreaRect As cAPIFunctions.RECTEx


    Public emFlagAngleMode As Boolean
    ''' <summary>
    ''' The two angle point arrays are Public and start as Nothing. Code reading them must handle
    ''' that case until they are set.
    ''' </summary>
    Public AnglePointF1() As PointF
    Public AnglePointF2() As PointF

    Private FlagYoKoTextChanged As Boolean

    Public hBitmap As Integer

    ''' <summary>
    ''' OldWindowState starts as FormWindowState.Normal, the enum member whose value is 0.
    ''' </summary>
    Private OldWindowState As FormWindowState

    Private FlagMenuWhereFrom As MenuWhereFrom

    Public emSelectedStart As Integer
    Public emSelectedEnd As Integer

    Private dragBox As Rectangle

    Private FlagTextBoxFocused As Boolean

    ''' <summary>
    ''' ChangeSizeRate is a Double, while SizeRate is a Single. Moving a value from ChangeSizeRate
    ''' to SizeRate narrows it implicitly under Option Strict Off and can lose precision.
    ''' </summary>
    Private ChangeSizeRate As Double

    Private Nmax As Integer

    Public CanvasInfo As cAPIFunctions.PictureInfo
    Public emPicInfo As cAPIFunctions.PictureInfo

    Public emPicPos As mCommentInfo.EnumPicPos

    Public emResizedFileSizeType As cPublicVar.EnumResizedFileSizeType
    Public emSaveQuality As Integer
    Public emSaveFileSize As Single
    Public emstrOldFileSize As String

    Private emSubSampling As cPublicVar.EnumSubSampling
    Private emJPEGProgressive As Integer

    ''' <summary>
    ''' emFlagDirty starts False, as does emFlagPicSaved.
    ''' </summary>
    Private emFlagDirty As Boolean

    Private emOrgBackPanelBackColor As Color

    Private emFlagPicSaved As Boolean

    ''' <summary>
    ''' emThumbNailFileNameArray is Public and Nothing until assigned, so any caller may replace it.
    ''' </summary>
    Public emThumbNailFileNameArray() As String

    Private FlagPaint As Boolean

    ''' <summary>
    ''' Const values are fixed at compile time and inlined wherever they are used. Changing one
    ''' requires recompiling every caller.
    ''' </summary>
    Private Const PenSelectedColor As Integer = 8421631
    Private Const PenMouseMoveColor As Integer = 12632256
    ''' <summary>
    ''' InValidSetting is the only Public constant in this class, so code outside the class can
    ''' compare values against it. The other constants are Private.
    ''' </summary>
    Public Const InValidSetting As Integer = -1000
    Private Const InitSetting As Integer = 1000
    Private Const PoleRadius As Integer = 4
    Private Const MinHeight As Integer = 235
    Private Const MinWidth As Integer = 310

#End Region

End Class
End Namespace
