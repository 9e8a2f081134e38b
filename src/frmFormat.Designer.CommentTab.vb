' Declares the WithEvents control fields that make up part of the frmFormat form, for other
' members of the class to read, fill and handle. Because every field is WithEvents, a method in
' the class can bind to its events with a Handles clause, and assigning a new control to a field
' moves those bindings to it.
Namespace FreePhotomasterPro.NET
Partial Class frmFormat
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで必要です。"
	Public WithEvents HFontSize As System.Windows.Forms.ComboBox
	''' <summary>
	''' HFontColor is declared Friend with type ComboBoxEx, while its sibling combo boxes are Public
	''' System.Windows.Forms.ComboBox, so it is visible only inside this assembly.
	''' </summary>
	Friend WithEvents HFontColor As ComboBoxEx
	Public WithEvents HFontBold As System.Windows.Forms.ComboBox
	Public WithEvents HFontName As System.Windows.Forms.ComboBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Frame10 As System.Windows.Forms.GroupBox
	Public WithEvents HULine As System.Windows.Forms.ComboBox
	''' <summary>
	''' TabPage3 is Friend while most neighbouring group boxes are Public.
	''' </summary>
	Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
	Public WithEvents Picture2 As System.Windows.Forms.Panel
	Public WithEvents Frame11 As System.Windows.Forms.GroupBox
	Friend WithEvents PanelMStyleColor As System.Windows.Forms.Panel
	Public WithEvents MStyle2 As System.Windows.Forms.ComboBox
	Friend WithEvents MStyleColor As ComboBoxEx
	Public WithEvents MStyle1 As System.Windows.Forms.ComboBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents KStyle2 As System.Windows.Forms.ComboBox
	Friend WithEvents PanelCStyleColor As System.Windows.Forms.Panel
	Public WithEvents CStyle2 As System.Windows.Forms.ComboBox
	Friend WithEvents CStyleColor As ComboBoxEx
	''' <summary>
	''' In Windows Forms, radio buttons that share a parent container act as one exclusive choice,
	''' so these two radio buttons pair up only if they are placed in the same container.
	''' </summary>
	Public WithEvents OptGyokan1 As System.Windows.Forms.RadioButton
	Public WithEvents OptGyokan0 As System.Windows.Forms.RadioButton
	Public WithEvents chkKeisen As System.Windows.Forms.CheckBox
	Public WithEvents CStyle1 As System.Windows.Forms.ComboBox
	Public WithEvents Label20 As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents CAlignH As System.Windows.Forms.ComboBox
	Public WithEvents CAlignV As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Friend WithEvents PanelCFontColor As System.Windows.Forms.Panel
	''' <summary>
	''' CFontSize, CFontColor, CFontBold and CFontName repeat the HFont field set, with the same
	''' types and access.
	''' </summary>
	Public WithEvents CFontSize As System.Windows.Forms.ComboBox
	Friend WithEvents CFontColor As ComboBoxEx
	Public WithEvents CFontBold As System.Windows.Forms.ComboBox
	Public WithEvents CFontName As System.Windows.Forms.ComboBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
#End Region
End Class
End Namespace
