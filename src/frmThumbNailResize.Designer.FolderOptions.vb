' Declares the controls of a partial Windows Forms class as fields: labels, group boxes, radio
' buttons, check boxes, buttons, a picture box, a text box, a combo box, tabs and a status strip.
' There is no logic here. Every field is WithEvents, so methods of the class can bind to the
' controls' events with Handles clauses. Each field stays Nothing until code of the class creates
' and assigns its control.
Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailResize
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend access makes these controls visible throughout the assembly but not outside it.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFolderPath As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The numeric suffix is only part of the name, and these are separate fields rather than an
    ''' array, so code must test each option by name.
    ''' </summary>
    Friend WithEvents OptTargetFolder0 As System.Windows.Forms.RadioButton
    Friend WithEvents OptTargetFolder1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblTargetPicNum As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckSubFolder As System.Windows.Forms.CheckBox
    Friend WithEvents lblMaxMinFileSize As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnPicList As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDiskSpace As System.Windows.Forms.Label
    ''' <summary>
    ''' These are declared in the order 1, 0, 2, but field order has no effect on on-screen position
    ''' or tab order, which come from control properties.
    ''' </summary>
    Friend WithEvents OptSaveFolder1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptSaveFolder0 As System.Windows.Forms.RadioButton
    Friend WithEvents OptSaveFolder2 As System.Windows.Forms.RadioButton
    Friend WithEvents btnSaveFolderRef As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents OptSaveName1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptSaveName0 As System.Windows.Forms.RadioButton
    Friend WithEvents txtFix As System.Windows.Forms.TextBox
    Friend WithEvents ComboFix As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblDestSize As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblSrcSize As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is Public rather than Friend, so code outside the assembly can reach this button;
    ''' narrowing its access would break any such caller.
    ''' </summary>
    Public WithEvents btnCalc As System.Windows.Forms.Button
    Public WithEvents btnResizeVerify As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CheckPanorama As System.Windows.Forms.CheckBox
    Friend WithEvents btnPanoramaRef As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkLockAspectRatio0 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Eight size options are declared, numbered 00 to 06 and 09, with no 07 or 08. Like Frame1,
    ''' they are Public and reachable from outside the assembly.
    ''' </summary>
    Public WithEvents OptSize09 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize06 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize05 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize04 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize03 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize02 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize01 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize00 As System.Windows.Forms.RadioButton
End Class
End Namespace
