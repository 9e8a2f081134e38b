' Declares, as part of the LayoutEdit form, the fields for two tab pages and the group boxes,
' combo boxes, labels and panels grouped by their H, F and C name prefixes; each is declared
' WithEvents so event handlers elsewhere in the class can bind to it with Handles clauses, and
' every field is Nothing until it is assigned.
Namespace FreePhotomasterPro.NET
Partial Class LayoutEdit
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields moves the Handles-bound
    ''' handlers from the old control to the new one, so swapping a control at run time keeps its
    ''' handlers working.
    ''' </summary>
    Public WithEvents CFontBold As System.Windows.Forms.ComboBox
    Public WithEvents CFontName As System.Windows.Forms.ComboBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents CULine As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Friend limits this field to the assembly, while the Public fields can be reached by any code
    ''' that holds a reference to the form.
    ''' </summary>
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents Picture3 As System.Windows.Forms.Panel
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelHStyleColor As System.Windows.Forms.Panel
    Public WithEvents HStyle1 As System.Windows.Forms.ComboBox
    Public WithEvents HStyle2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' This field uses the project's ComboBoxEx type, not the standard ComboBox, so any handler
    ''' written for it must match the events that type exposes.
    ''' </summary>
    Friend WithEvents HStyleColor As FreePhotomasterPro.NET.ComboBoxEx
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents HAlignH As System.Windows.Forms.ComboBox
    Public WithEvents HAlignV As System.Windows.Forms.ComboBox
    Public WithEvents Label42 As System.Windows.Forms.Label
    Public WithEvents Label43 As System.Windows.Forms.Label
    Public WithEvents Frame9 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelHFontColor As System.Windows.Forms.Panel
    Public WithEvents HFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents HFontColor As FreePhotomasterPro.NET.ComboBoxEx
    Public WithEvents HFontBold As System.Windows.Forms.ComboBox
    Public WithEvents HFontName As System.Windows.Forms.ComboBox
    Public WithEvents Label44 As System.Windows.Forms.Label
    Public WithEvents Label45 As System.Windows.Forms.Label
    Public WithEvents Label46 As System.Windows.Forms.Label
    Public WithEvents Label58 As System.Windows.Forms.Label
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents HULine As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' TabPage5 holds the F-prefixed group boxes and controls declared below.
    ''' </summary>
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents Picture4 As System.Windows.Forms.Panel
    Public WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents FULine As System.Windows.Forms.ComboBox
    Public WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelFFontColor As System.Windows.Forms.Panel
    Public WithEvents FFontName As System.Windows.Forms.ComboBox
    Public WithEvents FFontBold As System.Windows.Forms.ComboBox
    Public WithEvents FFontSize As System.Windows.Forms.ComboBox
#End Region 
End Class
End Namespace
