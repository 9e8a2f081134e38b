' Declares, inside the partial frmFormat form class, the fields for a set of Windows Forms
' controls: labels, group boxes, combo boxes, panels, picture boxes, two radio buttons, a button
' and a tab page. Each field is WithEvents, so methods of the class can bind to its events with
' Handles clauses, and assigning a new control to a field moves those bindings to the new control.
Namespace FreePhotomasterPro.NET
Partial Class frmFormat
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Public fields can be reached from any assembly that sees the form, while the Friend ones can
	''' be reached only from this assembly.
	''' </summary>
	Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Frame13 As System.Windows.Forms.GroupBox
	Friend WithEvents PanelFStyleColor As System.Windows.Forms.Panel
    Public WithEvents FStyle2 As System.Windows.Forms.ComboBox
	Public WithEvents FStyle1 As System.Windows.Forms.ComboBox
	''' <summary>
	''' Unlike FStyle1 and FStyle2, this field is typed ComboBoxEx rather than the standard
	''' ComboBox.
	''' </summary>
	Friend WithEvents FStyleColor As ComboBoxEx
	''' <summary>
	''' A TabPage shows only after it is added to a TabControl's TabPages collection.
	''' </summary>
	Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents ComboHHeight As System.Windows.Forms.ComboBox
    Public WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents PicHeaderLogo As System.Windows.Forms.PictureBox
    Public WithEvents Label69 As System.Windows.Forms.Label
    Public WithEvents Label67 As System.Windows.Forms.Label
    Public WithEvents ComboHeaderLogoHeight As System.Windows.Forms.ComboBox
	Public WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Public WithEvents ComboHeaderLogoAlignV As System.Windows.Forms.ComboBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents ComboHeaderLogoAlignH As System.Windows.Forms.ComboBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Radio buttons in one container with default AutoCheck clear each other when one is checked.
    ''' </summary>
    Friend WithEvents OptHeaderLogoNotShow As System.Windows.Forms.RadioButton
    Friend WithEvents OptHeaderLogoShow As System.Windows.Forms.RadioButton
    Friend WithEvents btnHeaderLogoReg As System.Windows.Forms.Button
    Public WithEvents lblHeaderLogoRegged As System.Windows.Forms.Label
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Public WithEvents HLabel As System.Windows.Forms.Label
    Public WithEvents Hmm As System.Windows.Forms.Label
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Despite its name, Picture3 is a Panel, not a PictureBox, so it has BackgroundImage but no
    ''' Image property.
    ''' </summary>
    Public WithEvents Picture3 As System.Windows.Forms.Panel
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelHStyleColor As System.Windows.Forms.Panel
    Public WithEvents HStyle1 As System.Windows.Forms.ComboBox
    Public WithEvents HStyle2 As System.Windows.Forms.ComboBox
    Friend WithEvents HStyleColor As ComboBoxEx
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents HAlignH As System.Windows.Forms.ComboBox
    Public WithEvents HAlignV As System.Windows.Forms.ComboBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Frame9 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Like PanelFStyleColor and PanelHStyleColor, this is a Friend Panel.
    ''' </summary>
    Friend WithEvents PanelHFontColor As System.Windows.Forms.Panel
End Class
End Namespace
