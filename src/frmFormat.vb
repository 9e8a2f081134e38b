' Declares the designer half of a Windows Forms dialog: tab and group controls, arrays of labels
' and radio buttons, and fields for font sizes, color indices and flags that the rest of the form
' shares. The constructor builds the controls through InitializeComponent, and Dispose releases
' the components container before the base form's cleanup.
Imports FreePhotoPro.Common.MyGlobal
Imports FreePhotomasterPro.NET.FrmProgress
Imports FreePhotoPro.PublicModule
Imports Microsoft.WindowsAPICodePack.Dialogs

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFormat
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class handle these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents SSTab3 As System.Windows.Forms.TabControl
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkFooterAutoSize As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkHeaderAutoSize As System.Windows.Forms.CheckBox

	Dim _tabPageManager As TabPageManager
	
	''' <summary>
	''' A Visual Basic array bound is the highest index, so LabelColor(39) holds 40 labels (0 to
	''' 39), OptGyokan two, and Q and FlagTab five each.
	''' </summary>
	Dim LabelColor(39) As Label
	Dim OptGyokan(1) As RadioButton
	Dim Q(4) As Int32
	''' <summary>
	''' FlagTab1 starts True, while the other Boolean fields start False by default.
	''' </summary>
	Dim FlagTab1 As Boolean = True
	Dim FlagCombo As Boolean

	Dim FlagTab(4) As Boolean

	Dim emHeaderFontSize As Int32
	Dim emTitleFontSize As Int32
	Dim emCommentFontSize As Int32
	Dim emFooterFontSize As Int32
	
	Dim emPageNum As Int32
	Dim FlagPanelColorShow As Boolean

	Dim ColorKind As EnumColorKind
	Dim PStyleColorIndex As Int32
	Dim TStyleColorIndex As Int32
	Dim TFontColorIndex As Int32
	Dim CStyleColorIndex As Int32
	Dim CFontColorIndex As Int32
	Dim HStyleColorIndex As Int32
	Dim HFontColorIndex As Int32
	Dim FStyleColorIndex As Int32
	Dim FFontColorIndex As Int32
	Dim MStyleColorIndex As Int32
	''' <summary>
	''' Starts as Rectangle.Empty, with zero position and size.
	''' </summary>
	Dim SelectedLabelColorRect As Rectangle = Rectangle.Empty
	Dim emTitleH As Int32
	Dim emCommentH As Int32
	
	Dim FlagfrmShown As Boolean
	
	Dim HeaderLogohBitmap As Integer
	Dim FooterLogohBitmap As Integer
	
	Public emLogoFilePath As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose call, not from the finalizer, and
        ' only if it exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the Form frees its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
