' Holds the part of frmObjectFormat that owns the form's component container, its Dispose override
' and the WithEvents fields for the dialog's labels, check boxes, group boxes, combo boxes, image
' lists, tab pages, tooltip and cancel button. Because the fields are WithEvents, Handles clauses
' in the other partial files of the class can attach to them, and FormatSetting reads and writes
' many of them while it fills each tab. Dispose releases the container first and then hands off to
' the base Form.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
' The controls that InitializeComponent (frmObjectFormat.Designer.vb) creates and that no other file
' declares, with the container, the Dispose and the designer's constructor.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmObjectFormat
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container is released only on explicit disposal; when Disposing is False the managed
        ' objects it holds may already have been finalized, so only the base call runs.
        If Disposing Then
            ' components stays Nothing unless InitializeComponent assigns it, so the check keeps
            ' Dispose from throwing NullReferenceException on a form with no container.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths and comes last, so the form's own handle and child
        ' controls are released after the container's components.
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new instance to one of these fields moves any Handles-bound
    ''' event handlers onto the new instance and off the old one.
    ''' </summary>
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents Frame17 As System.Windows.Forms.GroupBox
    Public WithEvents Frame18 As System.Windows.Forms.GroupBox
    Public WithEvents Frame21 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The two image lists are Friend, reachable within the assembly only, while most of the labels
    ''' and combo boxes are Public.
    ''' </summary>
    Friend WithEvents ImageListArrowHeaderStyle As System.Windows.Forms.ImageList
    Friend WithEvents ImageListPenStyle As System.Windows.Forms.ImageList
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents Label42 As System.Windows.Forms.Label
    Public WithEvents Label43 As System.Windows.Forms.Label
    Public WithEvents Label44 As System.Windows.Forms.Label
    Public WithEvents Label45 As System.Windows.Forms.Label
    Public WithEvents Label46 As System.Windows.Forms.Label
    Public WithEvents Label47 As System.Windows.Forms.Label
    Public WithEvents Label48 As System.Windows.Forms.Label
    Public WithEvents Label49 As System.Windows.Forms.Label
    Public WithEvents Label50 As System.Windows.Forms.Label
    Public WithEvents Label51 As System.Windows.Forms.Label
    Public WithEvents Label52 As System.Windows.Forms.Label
    Public WithEvents Label53 As System.Windows.Forms.Label
    Public WithEvents Label54 As System.Windows.Forms.Label
    Public WithEvents Label55 As System.Windows.Forms.Label
    Public WithEvents Label56 As System.Windows.Forms.Label
    Public WithEvents Label57 As System.Windows.Forms.Label
    Public WithEvents Label58 As System.Windows.Forms.Label
    Public WithEvents Label59 As System.Windows.Forms.Label
    Public WithEvents Label60 As System.Windows.Forms.Label
    Public WithEvents Label63 As System.Windows.Forms.Label
    Public WithEvents Label64 As System.Windows.Forms.Label
    Public WithEvents Label65 As System.Windows.Forms.Label
    Public WithEvents Label66 As System.Windows.Forms.Label
    Public WithEvents Label67 As System.Windows.Forms.Label
    Public WithEvents Label68 As System.Windows.Forms.Label
    Public WithEvents Label69 As System.Windows.Forms.Label
    Public WithEvents Label70 As System.Windows.Forms.Label
    Public WithEvents Label71 As System.Windows.Forms.Label
    Public WithEvents Label72 As System.Windows.Forms.Label
    Public WithEvents Label73 As System.Windows.Forms.Label
    Public WithEvents Label74 As System.Windows.Forms.Label
    Public WithEvents Label75 As System.Windows.Forms.Label
    Public WithEvents Label76 As System.Windows.Forms.Label
    ''' <summary>
    ''' Line1 to Line6 are declared as Label, so whatever they show comes from the Label properties
    ''' set on them.
    ''' </summary>
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents Line2 As System.Windows.Forms.Label
    Public WithEvents Line3 As System.Windows.Forms.Label
    Public WithEvents Line4 As System.Windows.Forms.Label
    Public WithEvents Line5 As System.Windows.Forms.Label
    Public WithEvents Line6 As System.Windows.Forms.Label
    ''' <summary>
    ''' FormatSetting rebuilds the items of ObjAlignH, ObjAlignV, ObjFontBold and ObjULine in a
    ''' fixed order, and the stored setting indexes are positions in that order.
    ''' </summary>
    Public WithEvents ObjAlignH As System.Windows.Forms.ComboBox
    Public WithEvents ObjAlignV As System.Windows.Forms.ComboBox
    Public WithEvents ObjBeginArrowHeadSize As System.Windows.Forms.ComboBox
    Public WithEvents ObjEndArrowHeadSize As System.Windows.Forms.ComboBox
    Public WithEvents ObjFontBold As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' ObjFontColor is a ComboBoxEx rather than a standard ComboBox, and FormatSetting sizes
    ''' PanelFontColor from its Left, Top, Width and Height, so moving or resizing it moves the
    ''' colour panel too.
    ''' </summary>
    Friend WithEvents ObjFontColor As FreePhotomasterPro.NET.ComboBoxEx
    Public WithEvents ObjFontName As System.Windows.Forms.ComboBox
    Public WithEvents ObjFontSize As System.Windows.Forms.ComboBox
    Public WithEvents ObjULine As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' FormatSetting shows chkAutoSize checked in gray for a mixed selection and hides it when the
    ''' setting does not apply.
    ''' </summary>
    Friend WithEvents chkAutoSize As System.Windows.Forms.CheckBox
    Public WithEvents lblNoBrush As System.Windows.Forms.Label
    ''' <summary>
    ''' FormatSetting enables lblOrgWidth and lblOrgHeight only for a single clip picture, where
    ''' they show the picture's own size; other shapes disable them, and several objects clear them.
    ''' </summary>
    Public WithEvents lblOrgHeight As System.Windows.Forms.Label
    Public WithEvents lblOrgWidth As System.Windows.Forms.Label
End Class
End Namespace
