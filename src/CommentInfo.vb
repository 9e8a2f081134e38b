' Declares the state of a Windows Forms form whose members are split across partial class files.
' That state covers menu and picture-box controls bound with WithEvents, undo/redo history lists
' with their position counters, and mode flags for trimming, measuring, rotating, moving and
' copying. It also holds scroll and scale values, title and comment font settings, and several
' fixed constants. Option Strict Off lets the class assign between these fields with implicit
' narrowing and late binding, so a type mismatch, such as an ArrayList element that cannot convert
' to the target type, fails only at run time. Fields without an initializer start at their type
' defaults (False, 0, Nothing), and the Shared fields keep their values from one form instance to
' the next.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices.Marshal
Imports Microsoft
Imports Microsoft.Office.Interop

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as Nothing and is not created in any of the declarations here.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls' events with Handles clauses.
    ''' Replacing a field's value moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents ExMamezu As PictureBox
    Friend WithEvents ToolStripMenuItem22 As ToolStripSeparator
    Friend WithEvents mnuPicAlignV As ToolStripMenuItem
    Friend WithEvents mnuTopV As ToolStripMenuItem
    Friend WithEvents mnuTopVSelectedPic As ToolStripMenuItem
    Friend WithEvents mnuTopVAllPic As ToolStripMenuItem
    Friend WithEvents mnuMiddleV As ToolStripMenuItem
    Friend WithEvents mnuMiddleVSelectedPic As ToolStripMenuItem
    Friend WithEvents mnuMiddleVAllPic As ToolStripMenuItem
    Friend WithEvents mnuBottomV As ToolStripMenuItem
    Friend WithEvents mnuBottomVSelectedPic As ToolStripMenuItem
    Friend WithEvents mnuBottomVAllPic As ToolStripMenuItem
    Friend WithEvents mnuPicAlignH As ToolStripMenuItem
    Friend WithEvents mnuLeftH As ToolStripMenuItem
    Friend WithEvents mnuLeftHSelectedPic As ToolStripMenuItem
    Friend WithEvents mnuLeftHAllPic As ToolStripMenuItem
    Friend WithEvents mnuCenterH As ToolStripMenuItem
    Friend WithEvents mnuCenterHSelectedPic As ToolStripMenuItem
    Friend WithEvents mnuCenterHAllPic As ToolStripMenuItem
    Friend WithEvents mnuRightH As ToolStripMenuItem
    Friend WithEvents mnuRightHSelectedPic As ToolStripMenuItem
    Friend WithEvents mnuRightHAllPic As ToolStripMenuItem
    Friend WithEvents AutoLevelToolStripButton4 As ToolStripButton
    Friend WithEvents ToolStripSeparator38 As ToolStripSeparator
    ''' <summary>
    ''' This identifier is used exactly as written. Any Handles clause or designer code that names
    ''' this menu item must match its spelling character for character.
    ''' </summary>
    Friend WithEvents オートシェイプの書式を初期値に戻すToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuPicturePaste As ToolStripMenuItem

    ''' <summary>
    ''' These eleven lists are separate ArrayList objects that start as Nothing. They must be
    ''' created before any Add. Their elements are untyped Object, and nothing in these declarations
    ''' keeps their lengths in step with one another.
    ''' </summary>
    Private ReDoUnDohBitmap As ArrayList
    Private ReDoUnDoMamezuInfo As ArrayList
    Private ReDoUnDoAutoShape As ArrayList
    Private ReDoUnDoTitleText As ArrayList
    Private ReDoUnDoRTFTitleText As ArrayList
    Private ReDoUnDoTitleFontAttribute As ArrayList
    Private ReDoUnDoCommentText As ArrayList
    Private ReDoUnDoRTFCommentText As ArrayList
    Private ReDoUnDoCommentFontAttribute As ArrayList
    Private ReDoUnDoKind As ArrayList
    Private ReDoUnDoPicComment As ArrayList
    ''' <summary>
    ''' Six separate Integer positions, all starting at 0. Nothing in these declarations ties a
    ''' position to a particular list's Count, so range checks against the matching list are left to
    ''' the code that indexes it.
    ''' </summary>
    Private emMainReDoUnDoIndex As Integer
    Private emAutoShapeReDoUnDoIndex As Integer
    Private emTitleReDoUnDoIndex As Integer
    Private emCommentReDoUnDoIndex As Integer
    Private emPicReDoUnDoIndex As Integer
    Private emMamezuReDoUnDoIndex As Integer
    Private FlagFormerReDoUnDo As mAlbumReDoUnDoDef.EnumReDoUnDo
    ''' <summary>
    ''' A Dim at class level is Private, like the surrounding fields.
    ''' </summary>
    Dim newProcAddr As ProgressCountDelegate
    Private FlagBusy As Boolean
    Private FlagInterrupt As Boolean
    ''' <summary>
    ''' Shared, so one value serves every CommentInfo instance for the life of the application. A
    ''' True set by one form is still True when the next form is created.
    ''' </summary>
    Private Shared FlagCommentInfoOnceLoad As Boolean
    Public PicViewSubhBitmap As Integer
    Public PrehBitmap As Integer
    Public PoshBitmap As Integer
    Private OrghBitmap As Integer
    ''' <summary>
    ''' These two are Shared, unlike OldWidth and OldHeight below, which are per instance.
    ''' </summary>
    Private Shared OldScaleWidth As Integer
    Private Shared OldScaleHeight As Integer
    Private FlagFormLoad As Boolean

    Private FlagResize As Boolean ' to avoid PicView_Resize Event Routine

    Private FlagTab As Boolean
    Private FlagNewTab1 As Boolean
    Private FlagTextChange As Boolean
    Private FlagProcessing As Boolean

    Public emPicNum As Integer

    Private FlagTitleChange As Boolean
    Private FlagCommentChange As Boolean
    Private FlagTGetFocus As Boolean
    Private FlagCGetFocus As Boolean
    ''' <summary>
    ''' Typed as cPublicVar.TextBoxType rather than Boolean, so it starts at that enum's zero
    ''' member.
    ''' </summary>
    Private FlagCTSelected As cPublicVar.TextBoxType
    Public emSelectedStart As Integer
    Public emSelectedEnd As Integer
    Private OldWindowState As System.Windows.Forms.FormWindowState

    Private OldWidth As Integer
    Private OldHeight As Integer
    Private FormerPicNum As Integer
    Private strExifInfo As String
    Public hBitmap As Integer
    Public IsMamezuFileType As cAlbumMamezuArray.MamezuFileType
    Public hMamezuBitmap As Integer
    Public hMamezuEMF As Integer
    Public PageScale As Single
    Public emPageNum As Integer
    Public strTitleText As String
    Private strCommentText As String
    Private strRTFCommentText As String
    Private strRTFTitleText As String

    ' Area of Object Moving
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

    ''' <summary>
    ''' Five independent DrawStyle values, one per kind of drawn object. Changing one leaves the
    ''' others as they were.
    ''' </summary>
    Private BracketDrawStyle As mObjectCommon.DrawStyle
    Private RectDrawStyle As mObjectCommon.DrawStyle
    Private LineDrawStyle As mObjectCommon.DrawStyle
    Private PolygonDrawStyle As mObjectCommon.DrawStyle
    Private TextBoxDrawStyle As mObjectCommon.DrawStyle

    'for Trim----------------
    Private FlagTrimDrawStart As Boolean
    Private FlagTrimMoveReady As Boolean
    Private FlagTrimMove As Boolean
    Private FlagTrimDraw As Boolean
    ''' <summary>
    ''' The rectangle, polygon and lasso trim modes each keep DrawStart, MoveReady, Move, Draw and
    ''' Shown flags. In each set only Shown is Public. The rectangle and polygon sets also keep a
    ''' handle position, while the lasso set has none.
    ''' </summary>
    Public FlagTrimShown As Boolean
    Private TrimRectHandlePos As mRectObject.EnumRectHandlePos

    Private TrimMoveRect As cAPIFunctions.RECTEx
    '------------------------

    'For TrimPolygons
    Private FlagTrimPolygonDrawStart As Boolean
    Private FlagTrimPolygonMoveReady As Boolean
    Private FlagTrimPolygonMove As Boolean
    Private FlagTrimPolygonDraw As Boolean
    Public FlagTrimPolygonShown As Boolean
    Private TrimPolygonHandlePos As mRectObject.EnumRectHandlePos
    '------------------------------
    '------How Select Area specified.--
    Private FlagTrimLassoDrawStart As Boolean
    Private FlagTrimLassoMoveReady As Boolean
    Private FlagTrimLassoMove As Boolean
    Private FlagTrimLassoDraw As Boolean
    Public FlagTrimLassoShown As Boolean
    '----------------------------


    'Flag of Drag up compliment functions. 
    'Drag etc up compliment started
    Private FlagDragUpSelectDrawStart As Boolean
    Private FlagDragUpSelectDraw As Boolean
    Private DragUpRect As cAPIFunctions.RECTEx
    Private FlagDeleteObject As Boolean
    Private FlagDeleteTitleComment As Boolean

    Private FlagTextBoxFocused As Boolean

    Private SizeIndex As Integer

    ''' <summary>
    ''' The scroll values are Single while the maximums are Integer. Under Option Strict Off a
    ''' Single assigned to an Integer is rounded to the nearest even number, so 2.5 becomes 2 and
    ''' 3.5 becomes 4.
    ''' </summary>
    Private HScrollValue As Single
    Private VScrollvalue As Single
    Private HMaxValue As Integer
    Private VMaxValue As Integer
    Private OldVScrollValue As Single
    Private OldHScrollValue As Single
    Private MaxPictW As Integer
    Private MaxPictH As Integer

    Public VirtualAlbumWidth As Integer
    Public VirtualAlbumHeight As Integer

    Private SizeRate As Single
    Private OldX As Single
    Private OldY As Single
    Private OldX2 As Single
    Private OldY2 As Single
    Private FlagLineMove2 As Boolean
    Private MouseDownX2 As Integer
    Private SectionPictLine2 As Integer

    Private SSTabWidth As Integer
    Private FlagZenkaku As Boolean
    Private FlagSplitter As Boolean
    Private SelectedLabelColorRect As System.Drawing.Rectangle
    Private SelectedPanelBrushColorRect As System.Drawing.Rectangle
    Private MiddleMouseDownX As Integer
    Private MiddleMouseDownY As Integer
    Private MiddleHshift As Integer
    Private MiddleVshift As Integer
    Private NoMove2DCursor As System.Windows.Forms.Cursor
    Private FlagMenuWhereFrom As MenuWhereFrom

    'For TextBox Displayed style
    Private FlagPanelFontColorShow As Boolean
    ''' <summary>
    ''' Font names and sizes here are stored as Integer values, not strings or Font objects. The
    ''' title keeps both horizontal and vertical alignment, but the comment keeps only horizontal
    ''' alignment.
    ''' </summary>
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
    ''' A Public array that stays Nothing until it is sized with ReDim or assigned. Code that loops
    ''' over it before then would throw a NullReferenceException.
    ''' </summary>
    Public mnuRegWord() As System.Windows.Forms.ToolStripMenuItem
    Public mnuOtherRegWord As System.Windows.Forms.ToolStripMenuItem

    Private PicViewImage As System.Drawing.Image
    Private PicViewhBitmap As Integer
    Public MamezuImage As System.Drawing.Image
    Private FlagResizing As Boolean
    Public emMamezuShowArray As Boolean
    Public emMamezuPicArray As String
    Public emMamezuSizeArray As EnumMamezuSize
    Public MamezuPageScale As Single
    Private FlagMamezuMinimized As Boolean
    Private FlagMamezuMaximized As Boolean

    Public SelectedPict As System.Windows.Forms.PictureBox
    Private FlagAddPointToPolygon As Boolean

    Public emWidth As Integer
    Public emHeight As Integer
    Public embitCount As Integer

    Private emUnDoCommandName As String

    Private FlagSSTabWidthValid As Boolean
    Public SavedImageForClip As System.Drawing.Image
    Private BorderLinelppt() As System.Drawing.Point

    Private g_Graphics As System.Drawing.Graphics
    Private g_pHDC As Integer
    Private FlagVerifyPolyLineCurve As Boolean
    Private FlagMeasureDrawMode As Boolean
    Private FlagMeasurePointFCompleted As Boolean
    ''' <summary>
    ''' MeasurePointF, PoleLinkPointF and the AnglePointF arrays below all start as Nothing.
    ''' MeasurePointNum and PoleLinkPointNum are separate Integer counts, so the code that fills
    ''' each array must keep its count in step with it.
    ''' </summary>
    Private MeasurePointF() As System.Drawing.PointF
    Private MeasureHeightF As System.Drawing.PointF
    Public MeasurePointNum As Integer
    Public emDiagonalTheta As Single
    Public emSubLineTheta As Single
    Private emMeasurePointF0 As System.Drawing.PointF
    Private emMeasurePointF1 As System.Drawing.PointF
    ''' <summary>
    ''' Starts as Nothing and must be created with ReDim before elements are stored in it.
    ''' </summary>
    Private emUnGroupObjectArray() As cGroup
    Friend PoleLinkPointF() As System.Drawing.PointF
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
    ''' <summary>
    ''' Ellipses, rectangles and polygons each have their own saved rotation, rotate flag and center
    ''' point. Rotating one kind of object therefore leaves the other two kinds' values unchanged.
    ''' </summary>
    Private OldEllipseRotation As Single
    Private OldRectRotation As Single
    Private OldPolygonRotation As Single
    Private FlagRotateEllipse As Boolean
    Private FlagRotateRect As Boolean
    Private FlagRotatePolygon As Boolean
    Private EllipseCenterPT As System.Drawing.PointF
    Private RectCenterPT As System.Drawing.PointF
    Private PolygonCenterPT As System.Drawing.PointF
    Public emFlagMeasureSubLineAngleMode As Boolean
    Private FlagSlideShow As Boolean
    Private emTitleFontAttri As mCommentInfo.FontAttri
    Private emCommentFontAttri As mCommentInfo.FontAttri
    Private FlagEllipseDraw As Boolean

    Private StatusStrip1Item0Width As Integer

    ''' <summary>
    ''' Declared as Integer, so it can hold any 32-bit value. Under Option Strict Off, assigning
    ''' True stores -1 and assigning False stores 0.
    ''' </summary>
    Private FlagTrimPicPasted As Integer
    Private TrimPastedPicPoint() As System.Drawing.Point
    Private OldTrimPastedPicRect As cAPIFunctions.RECTEx
    Private TrimPastedPicRect As cAPIFunctions.RECTEx
    ''' <summary>
    ''' A Bitmap field that starts as Nothing. The Bitmap it refers to holds GDI+ resources until
    ''' Dispose is called on it.
    ''' </summary>
    Private ReservedClipBoardPic As Bitmap
    Private ReservedhBitmap As Integer
    Public FlagSpoidSampling As Boolean
    Public SpoidCursor As Cursor

    Private emPasteKind As EnumPasteKind 'はっつけのKind
    Private SelectedAreaPoint() As System.Drawing.Point '領域コピー切り取り用
    Private SelectedAreaRect As cAPIFunctions.RECTEx '領域コピー切り取り用
    Public emFlagAngleMode As Boolean
    Public AnglePointF1() As System.Drawing.PointF
    Public AnglePointF2() As System.Drawing.PointF
    Private FlagYoKoTextChanged As Boolean
    Public CanvasInfo As cAPIFunctions.PictureInfo
    Public emPicInfo As cAPIFunctions.PictureInfo
    Public emPicPos As mCommentInfo.EnumPicPos
    Private FlagPicChange As Boolean

    Private CommentCopyCutSelectionStart As Integer
    'For Picture Size Change

    Private Const ChangeSizeRate As Double = 0.3 '変更率

    ''' <summary>
    ''' Private constants are substituted into each use when the class compiles, so a changed value
    ''' takes effect only after a rebuild.
    ''' </summary>
    Private Const Nmax As Integer = 10
    Private Const PenSelectedColor As Integer = 8421631
    Private Const PenMouseMoveColor As Integer = 12632256
    Private Const SSTabBT As Integer = 0
    Private Const Frame1DT As Integer = 3
    Private Const lblBT As Integer = 3
    ''' <summary>
    ''' Public, unlike the other constants. Because the class is Friend, it is reachable only inside
    ''' this assembly. Its value of -1000 and InitSetting's 1000 differ in sign, so the two can
    ''' never be confused with each other in a comparison.
    ''' </summary>
    Public Const InValidSetting As Integer = -1000
    Private Const InitSetting As Integer = 1000
    Private Const PoleRadius As Integer = 4
End Class
End Namespace
