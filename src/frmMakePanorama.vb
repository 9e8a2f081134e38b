' Holds the state of a Windows Forms dialog built around a thumbnail picture box with a vertical
' scrollbar and two scrollable view panels, each with its own horizontal and vertical scrollbars
' and corner box. The form also has two timers and two context menus for trimming. Fields ending
' in 1 and 2 form parallel sets of scroll, size, bitmap-handle and index state, one set for each
' view. The constructor builds the controls first, and Dispose releases the components container
' before the base form tears itself down.
Imports System.Math
Imports FreePhotomasterPro.NET.cGDI
Imports FreePhotomasterPro.NET.cGDIDib
Imports FreePhotomasterPro.NET.cMod_Trimming
Imports FreePhotomasterPro.NET.cMod_Dib
Imports FreePhotomasterPro.NET.mdlPublic
'************************************************************************
'*  Class Name  : frmMakePanorama                                      *
'*  Summary     : パノラマ写真作成                                        *
'*  Date        : 2014/03/28                                            *
'*  Comment     : 複数の画像をかやくしてパノラマ写真を作るフォーム         *
'************************************************************************


Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are declared WithEvents, any Handles clause for them stays wired to whichever
    ''' control is currently assigned. Before InitializeComponent runs, each of them is Nothing.
    ''' </summary>
    Friend WithEvents PicPanel As System.Windows.Forms.PictureBox
    Friend WithEvents VScroll0 As System.Windows.Forms.VScrollBar
    Friend WithEvents lblFirst As System.Windows.Forms.Label
    Friend WithEvents lblSecond As System.Windows.Forms.Label
    Friend WithEvents PanelView1 As System.Windows.Forms.Panel
    Friend WithEvents PanelView2 As System.Windows.Forms.Panel
    Friend WithEvents PicView2 As System.Windows.Forms.PictureBox
    Friend WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Friend WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Friend WithEvents HScroll2 As System.Windows.Forms.HScrollBar
    Friend WithEvents VScroll2 As System.Windows.Forms.VScrollBar
    Friend WithEvents PicCorner1 As System.Windows.Forms.PictureBox
    Friend WithEvents PicCorner2 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents mnuTrimPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTrim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimPolygonPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuVertex2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 選択範囲枠非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents トリミングToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リセットToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents 並びを左右反転ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 並びを左右反転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnNavi As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

    ''' <summary>
    ''' Arrays declared without bounds are Nothing until they are given a size with ReDim or by
    ''' assignment. Indexing them before that throws a NullReferenceException.
    ''' </summary>
    Public emstrFileNameArray() As String
    ''' <summary>
    ''' Bitmap handles are kept as plain Integer values. The garbage collector does not track them,
    ''' so whatever creates them must also free them.
    ''' </summary>
    Private hBitmapArray() As Integer
    Private PresentStage As EnumStage
    Private FlagFormShown As Boolean
    Private emIndex As Integer
    Private emPicCol As Integer
    Public emstrParentFolderPath As String
    ''' <summary>
    ''' Field initializers run before the constructor body, so cPublicVar.m_strPathSeparatorChar
    ''' must already be set when the form is created. Each folder name ends with the separator, so
    ''' appending a file name directly gives a path inside that folder.
    ''' </summary>
    Private ThumbNailThisShowFolderName As String = "ThumbNailThisShowFolder" & cPublicVar.m_strPathSeparatorChar
    Public ThumbNailOrgFolderName As String = "ThumbNailOrgFolder" & cPublicVar.m_strPathSeparatorChar
    Private PreFolderName As String = "PreFolder" & cPublicVar.m_strPathSeparatorChar
    Private PosFolderName As String = "PosFolder" & cPublicVar.m_strPathSeparatorChar
    Public ThisShowFolderName As String = "ThisShowFolder" & cPublicVar.m_strPathSeparatorChar
    Private OrgFolderName As String = "OrgFolder" & cPublicVar.m_strPathSeparatorChar
    ''' <summary>
    ''' Only the two preview file names are Public constants, so other code can refer to them. The
    ''' others stay private to this form.
    ''' </summary>
    Private Const PanoramaBeforeFileName As String = "PanoramaBefore"
    Public Const PanoramaThisShowFileName As String = "PanoramaThisShow.jpg"
    Public Const TempPanoramaThisShowFileName As String = "TempPanoramaThisShow.jpg"
    Private Const LimitKosu As Integer = 6
    Private Const MaxemIndex As Integer = 10
    Private Const PanoramaBT As Integer = 20
    Private ThumbNailWidth As Integer
    Private ThumbNailHeight As Integer

    ''' <summary>
    ''' Thumbnail height and column gap come in two preset pairs, (125, 10) and (80, 5). The
    ''' non-constant ThumbNailHeightConst and ThumbNailColBT fields below are separate slots for the
    ''' values actually in use.
    ''' </summary>
    Private Const ThumbNailHeightConst1 As Integer = 125
    Private Const ThumbNailColBT1 As Integer = 10
    Private Const ThumbNailHeightConst2 As Integer = 80
    Private Const ThumbNailColBT2 As Integer = 5
    Private Const ThumbNailRatio As Single = 1.5

    Private FlagThumbNailSelected As Boolean
    Private SelectedIndexArray() As Integer
    Private FlagPaint As Boolean
    Private FlagScroll As Boolean
    Private ThumbNailTop As Integer
    Private HScrollLargeChange As Integer
    Private LastSelectedIndex As Integer
    Private ThumbNailHeightConst As Integer
    Private ThumbNailColBT As Integer
    Private LabelRowBT As Integer
    Private LabelHeightConst As Integer
    ''' <summary>
    ''' VB's RGB packs red into the low byte, then green, then blue. Here that gives 255 + 189*256 +
    ''' 255*65536 = 16760319.
    ''' </summary>
    Private LabelStage2SelectedIndexColor As Integer = RGB(255, 189, 255) 'ステージ2  View1・View2に選択
    ''' <summary>
    ''' This initializer also runs at construction time. It converts a Color to the same Integer
    ''' type used by the colour field above.
    ''' </summary>
    Private LabelStage2DoneIndexColor As Integer = cAlbum2.FromColor(Color.Gray) 'ステージ２でProcessが終了した場合の色

    ''' <summary>
    ''' An upper bound of 1 gives exactly two elements, at indices 0 and 1. Unlike
    ''' Stage2DoneIndexArray just below, it exists from construction on.
    ''' </summary>
    Public Stage2SelectedIndexArray(1) As Integer
    Public Stage2DoneIndexArray() As Integer

    ''' <summary>
    ''' Current and previous scroll positions are stored as Single, while the matching maxima are
    ''' Integer. Comparing them mixes the two types, and VB widens the Integer to Single for that
    ''' comparison.
    ''' </summary>
    Private HScrollValue1 As Single
    Private VScrollValue1 As Single
    Private HScrollValue2 As Single
    Private VScrollValue2 As Single
    Private HMaxValue1 As Integer
    Private VMaxValue1 As Integer
    Private HMaxValue2 As Integer
    Private VMaxValue2 As Integer
    Private OldVScrollValue1 As Single
    Private OldHScrollValue1 As Single
    Private OldVScrollValue2 As Single
    Private OldHScrollValue2 As Single

    ''' <summary>
    ''' These are fixed pixel limits shared by both views. The per-view MaxPictW/MaxPictH fields are
    ''' kept separately for each view.
    ''' </summary>
    Private Const MaxPicH As Integer = 860
    Private Const MaxPicW As Integer = 1024
    Private MaxPictW1 As Integer
    Private MaxPictH1 As Integer
    Private PictW1 As Integer
    Private PictH1 As Integer
    Private PicLeft1 As Integer
    Private PicTop1 As Integer
    Private PicWidth1 As Integer
    Private PicHeight1 As Integer
    Private ChangeSizeRate1 As Single
    Private emIndex1 As Integer

    Private MaxPictW2 As Integer
    Private MaxPictH2 As Integer
    Private PictW2 As Integer
    Private PictH2 As Integer
    Private PicLeft2 As Integer
    Private PicTop2 As Integer
    Private PicWidth2 As Integer
    Private PicHeight2 As Integer
    Private ChangeSizeRate2 As Single
    Private emIndex2 As Integer

    Private Nmin1 As Integer
    Private Nmin2 As Integer
    Private FlagPic2MoveX As Boolean
    Private FlagPic2MoveY As Boolean
    Private Nmax1 As Integer
    Private Nmax2 As Integer
    Private embW1 As Integer
    Private embH1 As Integer
    Private embW2 As Integer
    Private embH2 As Integer
    ''' <summary>
    ''' ReservedPicViewhBitmap is a third handle slot alongside the two view handles. Like them, it
    ''' is an unmanaged Integer that the form has to keep track of itself.
    ''' </summary>
    Private PicView1hBitmap As Integer
    Private PicView2hBitmap As Integer
    Private ReservedPicViewhBitmap As Integer
    Public PicView1strFileName As String
    Public PicView2strFileName As String
    Private FlagTrimPolygonDrawStart As Boolean
    Private FlagTrimPolygonMoveReady As Boolean
    Private FlagTrimPolygonMove As Boolean
    Private FlagTrimPolygonDraw As Boolean
    Public FlagTrimPolygonShown As Boolean
    Private TrimPolygonHandlePos As mRectObject.EnumRectHandlePos

    Private FlagTrimDrawStart As Boolean
    Private FlagTrimMoveReady As Boolean
    Private FlagTrimMove As Boolean
    Private FlagTrimDraw As Boolean
    Public FlagTrimShown As Boolean
    Private TrimRectHandlePos As mRectObject.EnumRectHandlePos
    Private TrimMoveRect As cAPIFunctions.RECTEx
    Private emFlagEdgeTrimMode As Boolean
    Private emEdgeTrimKind As EnumTrimKind
    Private OldX As Single
    Private OldY As Single
    Private FlagPicMoveX As Boolean
    Private FlagPicMoveY As Boolean
    Private PicViewKind As EnumPicViewKind

    Private emKeyValues As Keys
    Private FlagAddPointToPolygon As Boolean
    Private emUnDoCommandName As String
    Private emFlagSetPanoramaPointMode As Boolean
    Private OrgPicView1PointF() As PointF
    Private OrgPicView2PointF() As PointF
    Private ResizedPicView1PointF() As PointF
    Private ResizedPicview2PointF() As PointF
    Private FlagPicView1Paint As Boolean
    Private FlagPicView2Paint As Boolean
    Public PanoramaPreviewstrFilePath As String
    Private FlagPanoramaPoint1Move As Boolean
    Private FlagPanoramaPoint2Move As Boolean
    Private PanoramaPreviewhBitmap As Integer
    Private FlagEdgeTrimMove As Boolean
    Private FlagThumbNailShowCompleted As Boolean
    Private ThumbNailhBitmap As Integer
    Private FlagDragMove As Boolean
    Private FlagMiddleMoveX As Boolean
    Private FlagMiddleMoveY As Boolean
    Private MiddleMouseDownX As Integer
    Private MiddleMouseDownY As Integer
    Private MiddleHshift As Integer
    Private MiddleVshift As Integer
    ''' <summary>
    ''' Both fields start empty, with no cursor and a zero-size rectangle. Any code that uses them
    ''' has to handle that empty state.
    ''' </summary>
    Private NoMove2DCursor As Cursor = Nothing
    Private NoMoveRectangle As Rectangle = System.Drawing.Rectangle.Empty
    Public emFlagPanoramaSaveDone As Boolean

    ''' <summary>
    ''' InitializeComponent has to be the first call, because every WithEvents control field is
    ''' Nothing until it runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs even if disposing the
        ' components container throws.
        Try
            ' The components are released only on an explicit Dispose call (disposing = True).
            ' During finalization, other managed objects may already have been collected and must
            ' not be touched. The null check covers forms that never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same disposing flag is passed on, so the base Form applies the same
            ' explicit-versus-finalizer distinction to its own resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
