' Declares part of a Windows form: its Dispose override releases the component container, and it
' declares WithEvents controls, a context menu, per-row control arrays, and the integer indices
' and Boolean flags the form keeps as state. The constructor only calls InitializeComponent.
Imports FreePhotomasterPro.NET.cPublicVar

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCover
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only when disposing is True, which means an explicit Dispose
        ' call rather than finalization; the Nothing check covers a form whose container was never
        ' created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not the container existed, so the form's own resources are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PicPreview As System.Windows.Forms.PictureBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents mnuGroupName As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuGroupNameChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupNamePreview As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' In VB, (9) means indices 0 through 9, so each of these three arrays has ten slots, all
    ''' Nothing until assigned.
    ''' </summary>
    Private Check(9) As CheckBox
    Private ComboItem(9) As ReadOnlyComboBox
    Private txtContent(9) As TextBox

    Private FlagfrmShown As Boolean = False

    ''' <summary>
    ''' FlagTab(3) holds four flags, indices 0 to 3, each False by default.
    ''' </summary>
    Private FlagTab(3) As Boolean

    Private FlagTab1 As Boolean
    Private FlagCombo As Boolean

    Private emCoverTitleCandidates() As String
    Public emCoverItemCandidates() As String

    Private emTitleIndex As Integer
    ''' <summary>
    ''' This array also has ten slots, matching the ten-slot control arrays.
    ''' </summary>
    Private emItemIndex(9) As Integer

    Private OuterlineIndex As Integer
    Private OuterlineBoldIndex As Integer
    Private TitleFontNameIndex As Integer
    Private TitleFontSizeIndex As Integer
    Private TitleFontBoldIndex As Integer
    Private TitleUnderlineIndex As Integer
    Private ItemFontNameIndex As Integer
    Private ItemFontSizeIndex As Integer
    Private ItemFontBoldIndex As Integer
    Private ItemAlignIndex As Integer
    Private ItemWidthIndex As Integer
    Private ItemUnderlineIndex As Integer
    Private ContentsFontNameIndex As Integer
    Private ContentsFontSizeIndex As Integer
    Private ContentsFontBoldIndex As Integer
    Private ContentsAlignIndex As Integer
    Private ContentsWidthIndex As Integer
    Private ContentsUnderlineIndex As Integer

    Private OldFlagCoverPrintOrientation As Integer

    Private emGroupTitleFormatSetting As GroupTitle
    Private FlagGroupTitleTab As Boolean
    Public emSelectedGroupName As String
    Public emSelectedIndex As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
