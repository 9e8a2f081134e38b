' Declares the controls and the per-instance state of a form that compares a picture before and
' after an automatic level correction, and supplies its constructor and its disposal. Construction
' builds the controls through InitializeComponent before anything else touches them. Disposal
' releases the shared components container first and then always hands off to the base form, even
' if that release fails. Most scroll, drag and size fields come in matching Before and After sets
' of identical types, so each of the two picture views keeps its own copy of the same state.
Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAutoLevelCorrectCompare
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any handler declared with Handles on these two radio buttons follow the
    ''' field, so assigning a new control to the field moves the handler to it.
    ''' </summary>
    Friend WithEvents OptOnlyPicToCorrect As System.Windows.Forms.RadioButton
    Friend WithEvents OptAllPic As System.Windows.Forms.RadioButton
    Friend WithEvents lblBlackUnderExposureCorrect As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblBothCorrect As System.Windows.Forms.Label
    Friend WithEvents lblWhiteOverExposureCorrect As System.Windows.Forms.Label
    Friend WithEvents lblTotalCorrectNum As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCorrectPicNum As System.Windows.Forms.Label
    Friend WithEvents txtPicNum As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Both timers are WithEvents fields, so their Tick handlers are bound through the fields
    ''' rather than through AddHandler.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CheckShowKinji As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblrh As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents btnNoCorrect As System.Windows.Forms.Button
    Friend WithEvents btnVerify As System.Windows.Forms.Button
    Friend WithEvents lblTotalPicNum As System.Windows.Forms.Label

    ''' <summary>
    ''' Starts as False because Boolean fields default to False, so a check on it reads False until
    ''' the form code sets it.
    ''' </summary>
    Private FlagfrmAutoLevelCorrectCompareOnceLoad As Boolean
    Private frmAutoLevelCorrectCompareLeft As Integer, frmAutoLevelCorrectCompareTop As Integer, frmAutoLevelCorrectCompareWidth As Integer, frmAutoLevelCorrectCompareHeight As Integer
    Private frmAutoLevelCorrectCompareWindowState As System.Windows.Forms.FormWindowState
    Private OldScaleWidth As Integer, OldScaleHeight As Integer
    Private OldWindowState As FormWindowState
    ''' <summary>
    ''' The explicit False initializer matches the Boolean default, so no drag state is active when
    ''' the form is created.
    ''' </summary>
    Private FlagMouseDown As Boolean = False
    Private MouseDownX As Single
    Private hBitmapCorrectBefore As Integer, hBitmapCorrectAfter As Integer
    Private FlagFormShown As Boolean
    Private XLen As Single
    Private YLen As Single
    Private Xorg As Single
    Private Yorg As Single
    Private HistScale As Single
    Private FlagBreak As Boolean
    Private FlagText As Boolean
    Private HScrollValueBefore As Single, VScrollvalueBefore As Single
    Private HMaxValueBefore As Integer, VMaxValueBefore As Integer
    Private OldVScrollValueBefore As Single, OldHScrollValueBefore As Single
    'ピクチャーボックスのスクロールバーの値（Before)
    Private bWBefore As Integer, bHBefore As Integer
    Private MaxPictWBefore As Integer, MaxPictHBefore As Integer
    Private PictWBefore As Integer, PictHBefore As Integer
    Private PicLeftBefore As Integer, PicTopBefore As Integer
    Private PicWidthBefore As Integer, PicHeightBefore As Integer
    Private FlagPicMoveXBefore As Boolean, FlagPicMoveYBefore As Boolean
    Private FlagMiddleMoveXBefore As Boolean, FlagMiddleMoveYBefore As Boolean
    Private MiddleHshiftBefore As Integer, MiddleVshiftBefore As Integer
    Private MiddleMouseDownXBefore As Integer, MiddleMouseDownYBefore As Integer
    Private OldXBefore As Single, OldYBefore As Single
    Private FlagPictBeforeHasFocus As Boolean = False
    'ピクチャーボックスのスクロールバーの値（After)
    Private HScrollValueAfter As Single, VScrollvalueAfter As Single
    Private HMaxValueAfter As Integer, VMaxValueAfter As Integer
    Private OldVScrollValueAfter As Single, OldHScrollValueAfter As Single
    Private bWAfter As Integer, bHAfter As Integer
    Private MaxPictWAfter As Integer, MaxPictHAfter As Integer
    Private PictWAfter As Integer, PictHAfter As Integer
    Private PicLeftAfter As Integer, PicTopAfter As Integer
    Private PicWidthAfter As Integer, PicHeightAfter As Integer
    Private FlagPicMoveXAfter As Boolean, FlagPicMoveYAfter As Boolean
    Private FlagMiddleMoveXAfter As Boolean, FlagMiddleMoveYAfter As Boolean
    Private MiddleHshiftAfter As Integer, MiddleVshiftAfter As Integer
    Private MiddleMouseDownXAfter As Integer, MiddleMouseDownYAfter As Integer
    Private OldXAfter As Single, OldYAfter As Single
    Private FlagPictAfterHasFocus As Boolean = False
    ''' <summary>
    ''' Nothing and Rectangle.Empty mark the Before view as having no cursor or rectangle stored
    ''' yet, so code reading these fields must test for those values first.
    ''' </summary>
    Private NoMove2DCursorBefore As Cursor = Nothing
    Private NoMoveRectangleBefore As Rectangle = Rectangle.Empty
    ''' <summary>
    ''' The After pair mirrors the Before pair above and starts empty in the same way.
    ''' </summary>
    Private NoMove2DCursorAfter As Cursor = Nothing
    Private NoMoveRectangleAfter As Rectangle = Rectangle.Empty
    Private RedRect As Rectangle
    ''' <summary>
    ''' No red rectangle drag is active at creation.
    ''' </summary>
    Private FlagRedRectMove As Boolean = False
    Private OldX As Single, OldY As Single
    Private ChangeSizeRate As Single
    Private Index As Integer
    Private Nmin As Integer, Nmax As Integer
    Private FlagPaint As Boolean
    Private FlagShowKinji As Boolean
    ''' <summary>
    ''' LightGreen is only the starting value, and the field is not constant, so code can change it
    ''' later.
    ''' </summary>
    Private KinjiColor As Color = Color.LightGreen
    Private emrh As Integer, emKh As Single, emCh As Integer
    Private emReservehBitmap As Integer
    Private emOldWP As Integer, emOldSP As Integer
    Private emOldrh As Integer
    ''' <summary>
    ''' New Single(3) {} makes four zero-filled elements, indices 0 through 3, one per declared
    ''' ToolStripStatusLabel1 to ToolStripStatusLabel4.
    ''' </summary>
    Private OrgStatusStripItemWidth As Single() = New Single(3) {}
    ''' <summary>
    ''' Both bounds are compile-time string constants, so they can be assigned to text properties
    ''' without conversion.
    ''' </summary>
    Private Const strMinValue As String = "0"
    Private Const strMaxValue As String = "255"

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field above stays
    ''' Nothing until it has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block guarantees that MyBase.Dispose runs even when releasing the components
        ' container throws.
        Try
            ' disposing is False on the finalizer path, where managed objects must not be touched,
            ' and components stays Nothing when the form holds no container-owned components, so
            ' both checks are needed before calling Dispose on it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same disposing flag is passed through so the base form applies the same managed
            ' versus finalizer distinction.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
