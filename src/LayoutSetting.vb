' Declares the designer half of a Windows Forms dialog: its disposal, its constructor, and fields
' the rest of the partial class shares. These include four groups of six picture boxes and labels,
' pairs of radio buttons, and three arrays of the same 4 by 6 by 10 shape. The constructor runs
' InitializeComponent first, so the controls exist before other form code touches them.
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cFileFolder


Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class LayoutSetting
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures the base form still releases its own resources even if disposing the
        ' container throws.
        Try
            ' Components are freed only on an explicit Dispose, not on the finalizer path where
            ' disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ComboPicSizeUnit As System.Windows.Forms.ComboBox

    Dim FlagOption As Boolean
    Dim FlagCombo As Boolean
    Dim FlagTab As Boolean 'タブが開かれた時に1回だけSheet読込を行う
    Dim FlagfrmShown As Boolean = False
    Public TabIndicate As Integer


    ''' <summary>
    ''' VB bounds are upper indices, so this holds ten entries, 0 through 9.
    ''' </summary>
    Dim emNumberInfomation(9) As NumberInformation
    ''' <summary>
    ''' Matches emLayoutName and FlagStyle in shape, so one index triple addresses corresponding
    ''' entries in all three.
    ''' </summary>
    Dim emStyle(3, 5, 9) As StyleInfo
    Dim emLayoutName(3, 5, 9) As String
    Dim emFileExtention As Integer
    Dim emPictureDateFormat As Integer
    Dim emFlagDatePrefix As Boolean
    Dim emstrDatePrefix As String
    Dim emPicNumFormat As Integer
    Dim emstrPicNumFormatLeft As String
    Dim emstrPicNumFormatRight As String
    Dim emPicStartNum As Integer
    Dim emFlagCommentAlign As Boolean
    Dim emPageNum As Integer

    Dim OldtmFlagPaperSize As Integer

    Public emFlagPaperSize As Integer
    Public emTYFlag As Integer
    Public emFlagSelectedPaper As Integer

    Public emSelectedTabNum As Integer
    Public emSelectedPicSheetNum As Integer
    Public emFlagTYArray As Boolean

    Dim FlagStyle(3, 5, 9) As Boolean

    Dim curTop1 As Integer
    Dim curTop2 As Integer
    Dim curTop3 As Integer
    Dim curTop4 As Integer

    ''' <summary>
    ''' Six boxes each, indices 0 to 5, the same count as the middle dimension of the style arrays.
    ''' </summary>
    Dim PicSheet1(5) As PictureBox
    Dim PicSheet2(5) As PictureBox
    Dim PicSheet3(5) As PictureBox
    Dim PicSheet4(5) As PictureBox

    Dim StyleName1(5) As Label
    Dim StyleName2(5) As Label
    Dim StyleName3(5) As Label
    Dim StyleName4(5) As Label

    Dim OptTY(1) As RadioButton
    Dim Option2(1) As RadioButton
    Dim Option3(1) As RadioButton

    Public emFlagPicAutoRotation As Boolean

    Const strMessage As String = "「フリー版」ではスタイルを変更できません。" + _
                "すべての機能を利用するには、弊社ホームページにて製品版(有料)をお買い求めください。"

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
End Namespace
