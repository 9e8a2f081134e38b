' Declares, for the LayoutEdit form, the control fields for font, colour, alignment and line-style
' settings, grouped by the name prefixes T, C and M. Every field is WithEvents, so handler methods
' in the partial class can bind to these controls through Handles clauses, and assigning a new
' control to a field moves those bindings to it. Each ComboBoxEx colour field sits next to a Panel
' field of matching name.
Namespace FreePhotomasterPro.NET
Partial Class LayoutEdit
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで必要です。"
    ''' <summary>
    ''' Friend fields such as this panel are reachable only from code in the same assembly, while
    ''' the Public fields can be reached from any assembly that references this one.
    ''' </summary>
    Friend WithEvents PanelTFontColor As System.Windows.Forms.Panel
    Public WithEvents TFontSize As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Typed as ComboBoxEx rather than the standard ComboBox used for the size, name and bold
    ''' selectors around it.
    ''' </summary>
    Friend WithEvents TFontColor As ComboBoxEx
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
    Friend WithEvents TStyleColor As ComboBoxEx
    Public WithEvents TStyle1 As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Picture2 is typed as a Panel, not a PictureBox.
    ''' </summary>
    Public WithEvents Picture2 As System.Windows.Forms.Panel
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelMStyleColor As System.Windows.Forms.Panel
    Public WithEvents MStyle2 As System.Windows.Forms.ComboBox
    Friend WithEvents MStyleColor As ComboBoxEx
    Public WithEvents MStyle1 As System.Windows.Forms.ComboBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelCStyleColor As System.Windows.Forms.Panel
    Public WithEvents CStyle2 As System.Windows.Forms.ComboBox
    Friend WithEvents CStyleColor As ComboBoxEx
    ''' <summary>
    ''' This is the only CheckBox among these fields.
    ''' </summary>
    Public WithEvents chkKeisen As System.Windows.Forms.CheckBox
    Public WithEvents CStyle1 As System.Windows.Forms.ComboBox
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents CAlignH As System.Windows.Forms.ComboBox
    Public WithEvents CAlignV As System.Windows.Forms.ComboBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label100 As System.Windows.Forms.Label
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelCFontColor As System.Windows.Forms.Panel
    ''' <summary>
    ''' This line only declares the field and gives it no items or default size.
    ''' </summary>
    Public WithEvents CFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents CFontColor As ComboBoxEx
#End Region
End Class
End Namespace
