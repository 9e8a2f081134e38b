' Declares, in one part of the partial form class frmFormat, the control fields of a Windows Forms
' designer region for two tab pages, each holding group boxes of combo boxes, labels, panels and
' picture boxes. Every field is declared WithEvents, so any handler bound through a Handles clause
' follows whichever control instance is currently assigned to the field. No fields are assigned
' here; the declarations only reserve names and types. The mix of Public and Friend access decides
' whether code outside the assembly can reach each control.
Namespace FreePhotomasterPro.NET
Partial Class frmFormat
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents CULine As System.Windows.Forms.ComboBox
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents Frame16 As System.Windows.Forms.GroupBox
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Public WithEvents Picture1 As System.Windows.Forms.Panel
	Public WithEvents Frame21 As System.Windows.Forms.GroupBox
	Public WithEvents TULine As System.Windows.Forms.ComboBox
	Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
	Friend WithEvents chkTitleAutoSize As System.Windows.Forms.CheckBox
	Public WithEvents Frame17 As System.Windows.Forms.GroupBox
	Friend WithEvents PanelTFontColor As System.Windows.Forms.Panel
	Public WithEvents TFontSize As System.Windows.Forms.ComboBox
	''' <summary>
	''' TFontColor uses the ComboBoxEx type from this namespace instead of the standard ComboBox, as
	''' TStyleColor and PStyleColor do, so their behaviour follows that type.
	''' </summary>
	Friend WithEvents TFontColor As FreePhotomasterPro.NET.ComboBoxEx
	Public WithEvents TFontName As System.Windows.Forms.ComboBox
	Public WithEvents TFontBold As System.Windows.Forms.ComboBox
	Public WithEvents Label47 As System.Windows.Forms.Label
	Public WithEvents Label48 As System.Windows.Forms.Label
	Public WithEvents Label49 As System.Windows.Forms.Label
	Public WithEvents Label50 As System.Windows.Forms.Label
	Public WithEvents Frame18 As System.Windows.Forms.GroupBox
	Public WithEvents TAlignV As System.Windows.Forms.ComboBox
	Public WithEvents TAlignH As System.Windows.Forms.ComboBox
	Public WithEvents Label51 As System.Windows.Forms.Label
	Public WithEvents Label52 As System.Windows.Forms.Label
	Public WithEvents Frame19 As System.Windows.Forms.GroupBox
	Friend WithEvents PanelTStyleColor As System.Windows.Forms.Panel
	Public WithEvents TStyle2 As System.Windows.Forms.ComboBox
	Friend WithEvents TStyleColor As FreePhotomasterPro.NET.ComboBoxEx
	Public WithEvents TStyle1 As System.Windows.Forms.ComboBox
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents Frame37 As System.Windows.Forms.GroupBox
	Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
	Public WithEvents Picture5 As System.Windows.Forms.Panel
	Public WithEvents PanelColor As System.Windows.Forms.Panel
	Public WithEvents Frame40 As System.Windows.Forms.GroupBox
	Public WithEvents PFontSize As System.Windows.Forms.ComboBox
	Public WithEvents PFontName As System.Windows.Forms.ComboBox
	Public WithEvents Label68 As System.Windows.Forms.Label
	Public WithEvents Label70 As System.Windows.Forms.Label
	Public WithEvents Frame36 As System.Windows.Forms.GroupBox
	Friend WithEvents PanelPStyleColor As System.Windows.Forms.Panel
	Public WithEvents PStyle2 As System.Windows.Forms.ComboBox
	''' <summary>
	''' PStyleColor is Friend, so unlike the Public PStyle2 it cannot be reached from outside the
	''' assembly.
	''' </summary>
	Friend WithEvents PStyleColor As FreePhotomasterPro.NET.ComboBoxEx
#End Region 
End Class
End Namespace
