' Declares part of a Windows Forms dialog for editing page layout. It holds designer controls that
' show or hide a header logo and a footer logo, register logo images and toggle auto-size. It also
' holds private fields for the dialog's working settings, such as flags, font sizes, date and
' picture-number formats, the paper choice and color indices. Only declarations appear here, so
' every field keeps its language default (False, 0 or Nothing) until another member of the class
' assigns it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports FreePhotomasterPro.NET.CommonModule
Imports FreePhotomasterPro.NET.CommonConst
Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class LayoutEdit
	Inherits System.Windows.Forms.Form

	' Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' WithEvents lets handlers in the class attach to these controls through Handles clauses, and
	''' assigning a different control to one of these fields moves its handlers to the new control.
	''' </summary>
	Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
	Friend WithEvents OptHeaderLogoNotShow As System.Windows.Forms.RadioButton
	Friend WithEvents OptHeaderLogoShow As System.Windows.Forms.RadioButton
	Friend WithEvents btnHeaderLogoReg As System.Windows.Forms.Button
	Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
	Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
	Friend WithEvents PicFooterLogo As System.Windows.Forms.PictureBox
	Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
	Friend WithEvents OptFooterLogoNotShow As System.Windows.Forms.RadioButton
	Friend WithEvents OptFooterLogoShow As System.Windows.Forms.RadioButton
	Friend WithEvents btnFooterLogoReg As System.Windows.Forms.Button
	Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
	Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
	Friend WithEvents chkHeaderAutoSize As System.Windows.Forms.CheckBox
	Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
	Friend WithEvents chkFooterAutoSize As System.Windows.Forms.CheckBox

	Private emFlagHeader As Boolean
	Private emFlagFooter As Boolean
	Private emFlagTitle As Boolean
	Private emFlagComment As Boolean
	Private emFlagMamezuShow As Boolean

	Private FlagCombo As Boolean
	Private FlagTab1 As Boolean
	Private FlagTab3 As Boolean
	Private FlagAllStyle As Boolean

	''' <summary>
	''' These are Public, unlike most of the surrounding state, so code outside the form can read or
	''' set them directly.
	''' </summary>
	Public TabNum As Integer
	Public SheetNum As Integer

	Private FlagCheck As Boolean

	Private emHeaderFontSize As Integer
	Private emTitleFontSize As Integer
	Private emCommentFontSize As Integer
	Private emFooterFontSize As Integer

	'P4-5ファイル名称
	Private emFileExtention As Integer

	'P7-20画像情報
	Private emPictureDateFormat As Integer
	Private emFlagDatePrefix As Boolean
	''' <summary>
	''' This starts as Nothing, and both date-format fields start at their defaults until something
	''' assigns them.
	''' </summary>
	Private emstrDatePrefix As String

	Private emPicNumFormat As Integer
	Private emstrPicNumFormatLeft As String
	Private emstrPicNumFormatRight As String

	Private emPicStartNum As Integer

	Private emFlagPaperSize As Integer
	Private emTYFlag As Integer
	Public emFlagSelectedPaper As Integer

	Private FlagPanelColorShow As Boolean
	Private FlagfrmShown As Boolean

	Private tmCommentShowMultiSelect As Integer
	Private tmMultiSelect As Integer

	Private ListViewMouseDownIndex As Integer

	Private ColorKind As EnumColorKind

	''' <summary>
	''' There is one color index per styled element, and each one stays at 0 until it is assigned.
	''' </summary>
	Private PStyleColorIndex As Integer
	Private TStyleColorIndex As Integer
	Private TFontColorIndex As Integer
	Private CStyleColorIndex As Integer
	Private CFontColorIndex As Integer
	Private HStyleColorIndex As Integer
	Private HFontColorIndex As Integer
	Private FStyleColorIndex As Integer
	Private FFontColorIndex As Integer
	Private MStyleColorIndex As Integer

	Private HeaderLogohBitmap As Integer
	Private FooterLogohBitmap As Integer

	Private FlagItemCheck As Boolean

	''' <summary>
	''' This is a Public String, so code outside the form sees Nothing here until something sets it.
	''' </summary>
	Public emLogoFilePath As String

End Class
End Namespace
