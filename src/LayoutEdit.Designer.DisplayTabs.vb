' Declares the controls the layout editing form holds for its display settings: labels, combo
' boxes, group boxes, radio buttons, picture boxes, buttons, a list view, a tooltip and a tab
' control with two pages. Every field is declared WithEvents, so any method with a Handles clause
' for one of them is wired to whichever instance that field currently holds. Each field stays
' Nothing until an instance is assigned.
Namespace FreePhotomasterPro.NET
Partial Class LayoutEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public fields can be read and replaced from outside the assembly, while the Friend ones in
    ''' this list are visible only inside it.
    ''' </summary>
    Public WithEvents Label61 As System.Windows.Forms.Label
    Public WithEvents Label62 As System.Windows.Forms.Label
    Public WithEvents Label63 As System.Windows.Forms.Label
    Public WithEvents Label64 As System.Windows.Forms.Label
    ''' <summary>
    ''' Assigning a new instance to a WithEvents field detaches Handles-bound handlers from the old
    ''' control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents FFontColor As FreePhotomasterPro.NET.ComboBoxEx
    Public WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Public WithEvents FAlignV As System.Windows.Forms.ComboBox
    Public WithEvents FAlignH As System.Windows.Forms.ComboBox
    Public WithEvents Label65 As System.Windows.Forms.Label
    Public WithEvents Label66 As System.Windows.Forms.Label
    Public WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelFStyleColor As System.Windows.Forms.Panel
    Public WithEvents FStyle2 As System.Windows.Forms.ComboBox
    Public WithEvents FStyle1 As System.Windows.Forms.ComboBox
    Friend WithEvents FStyleColor As FreePhotomasterPro.NET.ComboBoxEx
    ''' <summary>
    ''' The TabControl shows TabPage6 and TabPage7 as tabs only once they are added to its TabPages
    ''' collection; declaring them here does not do that.
    ''' </summary>
    Friend WithEvents SSTab2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents Frame14 As System.Windows.Forms.GroupBox
    Public WithEvents Option13 As System.Windows.Forms.RadioButton
    Public WithEvents Option12 As System.Windows.Forms.RadioButton
    Public WithEvents Option11 As System.Windows.Forms.RadioButton
    Public WithEvents Option10 As System.Windows.Forms.RadioButton
    Public WithEvents Frame15 As System.Windows.Forms.GroupBox
    Public WithEvents OptUserInput As System.Windows.Forms.RadioButton
    Public WithEvents OptShowMultiSelect As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' A single ToolTip component can supply tip text for any number of controls through its
    ''' SetToolTip method.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents PanelColor As System.Windows.Forms.Panel
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents KStyle2 As System.Windows.Forms.ComboBox
    Public WithEvents btnPicInfoFormat2 As System.Windows.Forms.Button
    Public WithEvents btnPicInfoFormat1 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents btnShowOrder As System.Windows.Forms.Button
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents chkTitleAutoSize As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckAutoRotate As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents PicHeaderLogo As System.Windows.Forms.PictureBox
    Public WithEvents Label69 As System.Windows.Forms.Label
    Public WithEvents Label67 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox reports its choice through SelectedIndex, which is -1 while nothing is selected.
    ''' </summary>
    Public WithEvents ComboHeaderLogoHeight As System.Windows.Forms.ComboBox
End Class
End Namespace
