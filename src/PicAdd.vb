' Declares the controls and private fields of a Windows Forms dialog. The constructor builds the
' controls through InitializeComponent. Dispose releases the component container before the base
' form cleans up.
#Region "オプション"
Option Strict On
Option Explicit On 
#End Region

Imports FreePhotomasterPro.NET.Const_renamed
Imports FreePhotomasterPro.NET.FormatHelper
Imports FreePhotomasterPro.NET.FileOpenSave
Imports FreePhotomasterPro.NET.FileOpenSaveDB
Imports FreePhotomasterPro.NET.File_Renamed
Imports FreePhotomasterPro.NET.FileHelper
Imports FreePhotomasterPro.NET.FileChk
Imports FreePhotomasterPro.NET.PrintUtil
Imports FreePhotomasterPro.NET.LIB
Imports FreePhotomasterPro.NET.CommonTool
Imports FreePhotomasterPro.NET.AxReportHelper
Imports FreePhotomasterPro.NET.General_Renamed
Imports FreePhotomasterPro.NET.Logic_Renamed
Imports FreePhotomasterPro.NET.EasyPrint
Imports FreePhotomasterPro.NET.StringHelper
Imports FreePhotomasterPro.NET.SQLiteDB
Imports FreePhotomasterPro.NET.DBCommon
Imports FreePhotomasterPro.NET.DBAlbum

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class PicAdd
	Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' ToolTip1 is declared without WithEvents, so no Handles clause can attach to its events,
	''' unlike the controls below it.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents chkLayoutChange As System.Windows.Forms.CheckBox
	Public WithEvents CheckTitleShowSelect As System.Windows.Forms.CheckBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnAdd As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents ComboResizeChange As System.Windows.Forms.ComboBox
	Friend WithEvents lblStore As System.Windows.Forms.Label
	Friend WithEvents lblSize As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
#End Region

#Region "member variables"
    Private SelectedOptionButton As Integer
    Private strSrcFile As String
    Private strDestFile As String
    ''' <summary>
    ''' Option1(5) holds six RadioButton slots, indexed 0 through 5, and each slot is Nothing until
    ''' something assigns it.
    ''' </summary>
    Private Option1(5) As RadioButton
    Private FlagFormShown As Boolean
    ''' <summary>
    ''' Both constants keep three leading spaces as part of their text.
    ''' </summary>
    Private Const strNext As String = "   次へ"
    Private Const strAdd As String = "   写真を追加"
#End Region

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		' The base Form constructor must run before any controls are created.
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call, so only then are the managed
		' components released. On the False path only the base cleanup runs.
		If Disposing Then
			' The container can be Nothing, and this check keeps Dispose from throwing a
			' NullReferenceException.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base call runs on both paths, after the form's own components are released.
		MyBase.Dispose(Disposing)
	End Sub

End Class
End Namespace
