' Holds the state of a drawing form's partial class: designer-created toolbar, status and view
' controls, fixed-size arrays of labels and picture boxes for color, brush, line-weight and
' pen-style pickers, and many Boolean flags and saved values that track the current mouse mode
' (move, copy, measurement, rotation, drag selection). Dispose releases the designer's component
' container before the base Form disposal runs. Two thin wrappers pass native icon and GDI handles
' to Win32 release calls and turn their integer results into Booleans.
Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Managed components are released only when Disposing is True, meaning a call from Dispose()
    ''' rather than the finalizer; the Finally block makes the base Form disposal run even if
    ''' releasing components throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                ' components stays Nothing when the designer created no component that needs the
                ' container, so it is checked before use.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets event handlers bind to them through Handles clauses.
    ''' </summary>
    Friend WithEvents オブジェクトを選択ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 下線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 文字太さToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents グループ化ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents グループ解除ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImageListLineWeight As System.Windows.Forms.ImageList
    Friend WithEvents ImageListPenStyle As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnRealSize As System.Windows.Forms.Button
    Friend WithEvents mnuChangeToWhiteColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像白色変換ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PicView As System.Windows.Forms.PictureBox
    Friend WithEvents btnAbort As System.Windows.Forms.Button

#End Region
    ''' <summary>
    ''' Declared directly against user32.dll; it takes a pointer to an icon-info structure, and each
    ''' icon handle it returns stays allocated until it is passed to DestroyIcon.
    ''' </summary>
    Private Declare Function CreateIconIndirect Lib "user32.dll" (ByVal iconInfo As IntPtr) As IntPtr
    ''' <summary>
    ''' The native call returns nonzero on success, so CBool maps success to True and failure to
    ''' False.
    ''' </summary>
    Private Function DestroyIcon(ByVal handle As IntPtr) As Boolean
        Return CBool(User32.DestroyIcon(handle))
    End Function
    ''' <summary>
    ''' Public, unlike the icon wrapper, so code outside this form can also free GDI handles such as
    ''' bitmaps or brushes through it; nonzero from the native call becomes True.
    ''' </summary>
    Public Function DeleteObject(ByVal hObject As IntPtr) As Boolean
        Return CBool(Gdi32.DeleteObject(hObject))
    End Function
    Private OrgWidth As Integer
    Private OrgHeight As Integer
    ''' <summary>
    ''' A class-level Dim defaults to Private access.
    ''' </summary>
    Dim emCommentInfoFontSetting As CommentInfoFontSetting
    '---PicBrushの設定
    Dim LabelColor(39) As Label
    Dim lblBrush(39) As Label
    Dim lblName(9) As Label
    Dim LineWeight(9) As PictureBox
    Dim PenStyle(3) As PictureBox
    Public FlagText As Boolean
    Private FlagObjectMove As Boolean
    Private FlagObjectMoveReady As Boolean
    Private FlagObjectCopy As Boolean
    Private FlagObjectCopyReady As Boolean
    Private FlagCombo As Boolean
    Private BrushSelect As EnumBrushSelect
    Private FlagPanelBrushShow As Boolean
    Private OldPenStyle As Integer
    Private FlagScroll As Boolean
    Private PanelBrushColorIndex As Integer
    Private PicLineColorIndex As Integer      '---PicLine
    Private PicLineWeightIndex As Integer
    Private PicLineStyle As mObjectCommon.cPenStyle
    Private PicFontColorIndex As Integer      '---PicFont
    Private SelectedLabelColorRect As Rectangle
    Private SelectedPanelBrushColorRect As Rectangle
    Private FlagVerifyPolyLineCurve As Boolean            'Ver1.2.6.3 面積計算検証用
    Private FlagMeasureDrawMode As Boolean
    Private FlagMeasurePointFCompleted As Boolean         'PointFデータ完成フラグ
    ''' <summary>
    ''' The array has no bounds here and stays Nothing until it is sized with ReDim, so code reading
    ''' it before then must handle the Nothing case.
    ''' </summary>
    Private MeasurePointF() As PointF                     'PointFフリーフォーム用
    Private MeasureHeightF As PointF
    Public MeasurePointNum As Integer
    Public emDiagonalTheta As Single         'Ver1.2.5.6 注記機能をもつ指示線機能
    Public emSubLineTheta As Single
    '---寸法補助線クリックオブジェクトノード移動
    Private emMeasurePointF0 As PointF
    Private emMeasurePointF1 As PointF
    ''' <summary>
    ''' Stays Nothing until an array of groups is assigned.
    ''' </summary>
    Private emUnGroupObjectArray() As cGroup
    Private PageScale As Single
    'Ver3.0.3.6(#222) Ver3.0.5.5(#232) Ver3.0.5.6(#233) ver3.4.6.1（#426)
    Private FlagPanelFontColorShow As Boolean
    Private FlagDragUpSelectDrawStart As Boolean 'マウスダウン直後でのフラグ
    Private FlagDragUpSelectDraw As Boolean
    Private DragUpRect As cAPIFunctions.RECTEx
    Private FlagMenuWhereFrom As MenuWhereFrom
    '---オブジェクトのドラッグの設定
    Private dragBox As Rectangle
    Private PenCursor As Cursor
    ''' <summary>
    ''' Holds a native cursor handle; IntPtr.Zero is its default before any handle is stored.
    ''' </summary>
    Private curPtr As IntPtr
    Private OldX As Single
    Private OldY As Single
    Private emMeasureTool As EnumMeasureTool
    Private BorderLinelppt() As Point
    Private g_Graphics As Graphics
    Private g_pHDC As Integer
    Private FlagAddPointToPolygon As Boolean 'ポイント追加モード
    '---選択文字列の開始、終了位置取得
    Public emSelectedStart As Integer
    Public emSelectedEnd As Integer
    Private FlagTextBoxFocused As Boolean
    Private FlagFormShown As Boolean
    Public emBKBoardClipPicObject As cClipPic
    Public emFlagMeasureSubLineAngleMode As Boolean
    Private FlagEllipseDraw As Boolean
    Private OldEllipseRotation As Single
    Private OldRectRotation As Single
    Private OldPolygonRotation As Single
    Private FlagRotateEllipse As Boolean  'True:回転実行
    Private FlagRotateRect As Boolean
    Private FlagRotatePolygon As Boolean
    Private EllipseCenterPT As PointF
    Private RectCenterPT As PointF
    Private PolygonCenterPT As PointF
    Private PicViewSizeF As SizeF
    Private InValidSizeF As SizeF
    Private emIndex As Integer            '---Indexは綴じる位置格納 
    Private emFlagCancel As Boolean       '---キャンセルフラグセット
    '---User attached friend const value
    Const PicViewBT As Single = 200
    ''' <summary>
    ''' Public so code outside this form can compare values against the same constant.
    ''' </summary>
    Public Const InValidSetting As Integer = -1000
    Const PenMouseMoveColor As Integer = &HC0C0C0
    '---Poleの半径を4とする
    Const PoleRadius As Integer = 4
End Class
End Namespace
