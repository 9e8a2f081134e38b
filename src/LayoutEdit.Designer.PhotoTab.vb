' Declares, within the LayoutEdit form class, the control fields for a tabbed layout editor: text
' boxes, labels, combo boxes, panels, group boxes, a check box, OK and Cancel buttons and a status
' strip. Each field is Nothing until a control is assigned to it, so code that reads one before
' then gets a null reference. Declaring every field WithEvents lets methods of the class handle
' their events through Handles clauses.
Namespace FreePhotomasterPro.NET
Partial Class LayoutEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public fields let code outside this class reach these controls directly.
    ''' </summary>
    Public WithEvents TextPPH As System.Windows.Forms.TextBox
    Public WithEvents TextPPV As System.Windows.Forms.TextBox
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Frame12 As System.Windows.Forms.GroupBox
    Public WithEvents TextPCH As System.Windows.Forms.TextBox
    Public WithEvents TextPCV As System.Windows.Forms.TextBox
    Public WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Frame30 As System.Windows.Forms.GroupBox
    Public WithEvents TextFPV As System.Windows.Forms.TextBox
    Public WithEvents Label57 As System.Windows.Forms.Label
    Public WithEvents Label60 As System.Windows.Forms.Label
    Public WithEvents Frame29 As System.Windows.Forms.GroupBox
    Public WithEvents TextHPV As System.Windows.Forms.TextBox
    Public WithEvents Label53 As System.Windows.Forms.Label
    Public WithEvents Label55 As System.Windows.Forms.Label
    Public WithEvents Frame25 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Assigning a new control to any WithEvents field moves its Handles-based handlers off the old
    ''' control and onto the new one.
    ''' </summary>
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' Friend limits these fields to code in the same assembly, unlike the Public controls around
    ''' them.
    ''' </summary>
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents SSTab3 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Frame37 As System.Windows.Forms.GroupBox
    Public WithEvents Picture5 As System.Windows.Forms.Panel
    Public WithEvents Frame40 As System.Windows.Forms.GroupBox
    Public WithEvents PFontSize As System.Windows.Forms.ComboBox
    Public WithEvents PFontName As System.Windows.Forms.ComboBox
    Public WithEvents Label68 As System.Windows.Forms.Label
    Public WithEvents Label70 As System.Windows.Forms.Label
    Public WithEvents Frame36 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelPStyleColor As System.Windows.Forms.Panel
    Public WithEvents PStyle2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Typed as ComboBoxEx from this namespace, not the standard ComboBox, so any control assigned
    ''' here must be of that type.
    ''' </summary>
    Friend WithEvents PStyleColor As FreePhotomasterPro.NET.ComboBoxEx
    Public WithEvents PStyle1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' chkYohaku is the only check box among these fields.
    ''' </summary>
    Public WithEvents chkYohaku As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Frame16 As System.Windows.Forms.GroupBox
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents Frame21 As System.Windows.Forms.GroupBox
    Public WithEvents TULine As System.Windows.Forms.ComboBox
    Public WithEvents Frame17 As System.Windows.Forms.GroupBox


End Class
End Namespace
