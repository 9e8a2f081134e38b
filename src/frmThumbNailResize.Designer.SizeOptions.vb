' Declares the control fields of the frmThumbNailResize form, a partial class derived from Form:
' option buttons, labels, group boxes, a text box, a combo box, check boxes, buttons and a panel
' holding a progress bar. Every field is WithEvents, so any method of the class whose Handles
' clause names one is attached to that control's events when the field is assigned and detached
' when it is reassigned. Each field stays Nothing until assigned.
Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailResize
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Radio buttons that share one parent container form a group under the default AutoCheck
    ''' setting, so checking one clears the others. The container each one sits in therefore decides
    ''' which options exclude each other.
    ''' </summary>
    Public WithEvents OptSize07 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize010 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize08 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Friend fields are reachable only inside this assembly, while Public ones can be reached from
    ''' other assemblies too. Narrowing a Public field can break callers outside.
    ''' </summary>
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtSaveFileSize0 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents OptFileSize02 As System.Windows.Forms.RadioButton
    Public WithEvents OptFileSize01 As System.Windows.Forms.RadioButton
    Public WithEvents OptFileSize00 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboSaveQuality0 As System.Windows.Forms.ComboBox
    Friend WithEvents btnSizeRef0 As System.Windows.Forms.Button
    Public WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents OptFileSize12 As System.Windows.Forms.RadioButton
    Public WithEvents OptFileSize11 As System.Windows.Forms.RadioButton
    Public WithEvents OptFileSize10 As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSizeRef1 As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents OptSize110 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize18 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize17 As System.Windows.Forms.RadioButton
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents chkLockAspectRatio1 As System.Windows.Forms.CheckBox
    Public WithEvents OptSize19 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize16 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize15 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize14 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize13 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize12 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize11 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize10 As System.Windows.Forms.RadioButton
    Friend WithEvents Label26 As System.Windows.Forms.Label
    ''' <summary>
    ''' Renaming a WithEvents field requires renaming every Handles clause that names it, or the
    ''' build fails.
    ''' </summary>
    Public WithEvents btnResizeComfirm As System.Windows.Forms.Button
    Public WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents panelSearching As System.Windows.Forms.Panel
    Public WithEvents btnAbort As System.Windows.Forms.Button
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Unlike the radio buttons, these check boxes are independent, so any combination of them can
    ''' be checked at once, including none.
    ''' </summary>
    Friend WithEvents CheckJPG As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBMP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckPNG As System.Windows.Forms.CheckBox
    Friend WithEvents CheckTIF As System.Windows.Forms.CheckBox
End Class
End Namespace
