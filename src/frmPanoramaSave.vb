' Windows Form partial class holding the panorama save dialog's controls, its disposal logic and
' the state it works with. The fields track scroll offsets, picture geometry and scaling, trimming
' modes (rectangle, polygon and lasso), save settings and working folder names. The constructor
' builds the controls through InitializeComponent before any of this state is used. Field
' initializers, including the parent folder path, run before the constructor body.
Option Strict Off
Option Explicit On
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Threading
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Runtime.CompilerServices


Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPanoramaSave
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is still disposed even if disposing the
        ' component container throws.
        Try
            ' Components are released only on an explicit Dispose call, not on the finalizer path.
            ' The container can be Nothing when no components were added, so it is checked first.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckOpenFolder As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CheckCopyOrgPics As System.Windows.Forms.CheckBox
    Friend WithEvents PanelWaitingMessage As System.Windows.Forms.Panel
    Friend WithEvents txtFolderName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

    ''' <summary>
    ''' Shared, so every instance of this form sees and changes one value.
    ''' </summary>
    Private Shared FlagfrmPanoramaSaveOnceLoad As Boolean
    ''' <summary>
    ''' Built by plain concatenation, so the shared temp parent path must already end with a path
    ''' separator. The result ends with a separator, which lets a file or subfolder name be appended
    ''' directly.
    ''' </summary>
    Private emstrParentFolderPath As String = cPublicVar.m_AlbumTempDataParentFolderPath & _
                                              "Panorama" & cPublicVar.m_strPathSeparatorChar & _
                                              "PanoramaSave" & cPublicVar.m_strPathSeparatorChar
    Private hBitmap As Integer
    Private HScrollValue As Single
    Private VScrollvalue As Single
    Private HMaxValue As Integer
    Private VMaxValue As Integer
    ''' <summary>
    ''' Together with OldHScrollValue, this saves the scroll position at the start of a scroll, so
    ''' the movement can be measured against it.
    ''' </summary>
    Private OldVScrollValue As Single       'ｽｸﾛｰﾙ開始時の座標待避
    Private OldHScrollValue As Single       'ｽｸﾛｰﾙ開始時の座標待避
    Private MaxPictW As Integer
    Private MaxPictH As Integer
    Private PictW As Integer
    Private PictH As Integer
    Private PicLeft As Integer
    Private PicTop As Integer
    Private PicWidth As Integer
    Private PicHeight As Integer
    Private ChangeSizeRate As Single        'ｽｸﾘｰﾝに表示する関係上縮小されているが、
    'その縮小されている画像と元画像とのｻｲｽﾞ比
    Private Index As Integer
    Private Nmin As Integer
    Private FlagPicMoveX As Boolean
    Private FlagPicMoveY As Boolean
    Private OldX As Single
    Private OldY As Single
    Private Nmax As Integer
    Private bW As Integer
    Private bH As Integer
    Private bitCount As Integer
    Private FlagScroll As Boolean
    Private FlagFormShown As Boolean

#Region "トリミング関連"
    Private FlagTrimPolygonDrawStart As Boolean
    Private FlagTrimPolygonMoveReady As Boolean
    Private FlagTrimPolygonMove As Boolean
    Private FlagTrimPolygonDraw As Boolean
    ''' <summary>
    ''' This flag and the other two Public Shown flags can be read and set from outside the form,
    ''' unlike the private trim flags around them.
    ''' </summary>
    Public FlagTrimPolygonShown As Boolean
    Private TrimPolygonHandlePos As mRectObject.EnumRectHandlePos
    Private FlagTrimDrawStart As Boolean
    Private FlagTrimMoveReady As Boolean
    Private FlagTrimMove As Boolean
    Private FlagTrimDraw As Boolean
    Public FlagTrimShown As Boolean
    Private FlagTrimLassoDrawStart As Boolean
    Private FlagTrimLassoMoveReady As Boolean
    Private FlagTrimLassoMove As Boolean
    Private FlagTrimLassoDraw As Boolean
    Public FlagTrimLassoShown As Boolean
    Private FlagEdgeTrimMove As Boolean
    Private TrimRectHandlePos As mRectObject.EnumRectHandlePos           '枠ハンドルの位置
    Private TrimMoveRect As cAPIFunctions.RECTEx
    Private emFlagEdgeTrimMode As Boolean
    Private emEdgeTrimKind As EnumTrimKind
    ''' <summary>
    ''' Keeps the last key value so that later mouse handling can check which modifier or key is
    ''' held.
    ''' </summary>
    Private emKeyValues As System.Windows.Forms.Keys
    Private FlagAddPointToPolygon As Boolean    '多角形範囲選択で、点を増やす動作を行っている
    Private emUnDoCommandName As String             'Redo時のコマンド実行メソッド名
    Private BorderLinelppt() As Point     '選択範囲の境界線座標

#End Region

#Region "追加変数"
    Private ReservedhBitmap As Integer
    Private emResizedFileSizeType As cPublicVar.EnumResizedFileSizeType
    Private emSaveQuality As Integer
    Private emSaveFileSize As Single
    Private emFlagOpenFolderAfterSave As Boolean
    Public emFlagAngleMode As Boolean
    Public AnglePointF1() As PointF
    Public AnglePointF2() As PointF
#End Region

#Region "フォルダ関係"
    ''' <summary>
    ''' Like the next three folder names, this holds only a name plus a trailing separator and no
    ''' parent path. It has to be joined to a base path before use.
    ''' </summary>
    Private PreFolderName As String = "PreFolder" & cPublicVar.m_strPathSeparatorChar                  '描画直前（直前のレイヤーのすべてと描画を展開開始するレイヤーの描画）を展開するフォルダ名
    Private PosFolderName As String = "PosFolder" & cPublicVar.m_strPathSeparatorChar   '描画済みのレイヤーすべてを展開するフォルダ名
    Private ThisShowFolderName As String = "ThisShowFolder" & cPublicVar.m_strPathSeparatorChar  '現在表示している画像を格納するフォルダ名
    Private OrgFolderName As String = "OrgFolder" & cPublicVar.m_strPathSeparatorChar       '作業直前を格納するフォルダ名
    ''' <summary>
    ''' A constant bare file name, so each save of the displayed panorama image reuses, and can
    ''' overwrite, the same file in its folder.
    ''' </summary>
    Private Const PanoramaThisShowFileName As String = "tempPanoramaFile.jpg"      'パノラマ作成中に、表示する画面を示す
#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents controls exist before any handler
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
