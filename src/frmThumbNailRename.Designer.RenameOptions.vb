' Declares the rename form's menu items, status labels, panels, filter box, extension options,
' picture boxes and naming options as WithEvents fields; nothing here creates, sizes or places
' them, so each field stays Nothing until a control is assigned to it.
Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets procedures with Handles clauses on these names receive the control's events,
    ''' and assigning a new control to the field moves those handlers from the old control to the
    ''' new one.
    ''' </summary>
    Friend WithEvents 画像表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PanelMessage As System.Windows.Forms.Panel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents 一番上に移動PToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 一つ上に移動UToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 一つ下に移動DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 一番下に移動BToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents フィルターリセットFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFilterReset As System.Windows.Forms.Button
    Friend WithEvents CheckExcludePicReName As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each of the five image types has a check box paired with a combo box, declared here in the
    ''' order GIF, PNG, TIF, BMP, JPG, so adding a type means declaring both fields.
    ''' </summary>
    Friend WithEvents ComboGIFExt As System.Windows.Forms.ComboBox
    Friend WithEvents CheckGIFExt As System.Windows.Forms.CheckBox
    Friend WithEvents ComboPNGExt As System.Windows.Forms.ComboBox
    Friend WithEvents CheckPNGExt As System.Windows.Forms.CheckBox
    Friend WithEvents ComboTIFExt As System.Windows.Forms.ComboBox
    Friend WithEvents CheckTIFExt As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBMPExt As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBMPExt As System.Windows.Forms.CheckBox
    Friend WithEvents ComboJPGExt As System.Windows.Forms.ComboBox
    Friend WithEvents CheckJPGExt As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSameExt As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' These three picture boxes are Public while every other field here is Friend, so code outside
    ''' this assembly can reach them through a form reference, and narrowing them to Friend would
    ''' break that access.
    ''' </summary>
    Public WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents Picture5 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboAddConnectingString As System.Windows.Forms.ComboBox
    Friend WithEvents CheckAddConnectingString As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAddString As System.Windows.Forms.TextBox
    Friend WithEvents ComboAddStringPos As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Windows Forms makes radio buttons exclusive only among buttons that share a parent, and
    ''' these declarations give them no parent.
    ''' </summary>
    Friend WithEvents OptSATUEIBI As System.Windows.Forms.RadioButton
    Friend WithEvents OptLastWriteTime As System.Windows.Forms.RadioButton
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ComboDatePos As System.Windows.Forms.ComboBox
    Friend WithEvents ComboDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
End Namespace
