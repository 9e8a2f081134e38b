' Declares the control fields that the frmFormat form holds for its footer and font settings:
' buttons, combo boxes, labels, group boxes, radio buttons, picture boxes and panels. Each one is
' declared WithEvents, so methods in any part of this partial class can bind to its events with a
' Handles clause.
Namespace FreePhotomasterPro.NET
Partial Class frmFormat
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで必要です。"

    ''' <summary>
    ''' Public fields can be read or replaced from outside the assembly; assigning a new control to
    ''' a WithEvents field moves its Handles bindings to that new object.
    ''' </summary>
    Public WithEvents btnCancel As Button
    Public WithEvents btnOK As Button
    Public WithEvents 元に戻す As Button
    ''' <summary>
    ''' Friend fields are reachable only from code in this assembly.
    ''' </summary>
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TabPage5 As TabPage
    Public WithEvents ComboFHeight As ComboBox
    Public WithEvents Label72 As Label
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents PicFooterLogo As PictureBox
    Public WithEvents Label73 As Label
    Public WithEvents Label74 As Label
    Public WithEvents ComboFooterLogoHeight As ComboBox
    Public WithEvents Label75 As Label
    Friend WithEvents GroupBox14 As GroupBox
    Public WithEvents ComboFooterLogoAlignV As ComboBox
    Public WithEvents Label76 As Label
    Public WithEvents ComboFooterLogoAlignH As ComboBox
    Public WithEvents Label77 As Label
    Friend WithEvents GroupBox15 As GroupBox
    Friend WithEvents OptFooterLogoNotShow As RadioButton
    Friend WithEvents OptFooterLogoShow As RadioButton
    Friend WithEvents btnFooterLogoReg As Button
    Public WithEvents lblFooterLogoRegged As Label
    Friend WithEvents PictureBox6 As PictureBox
    Public WithEvents FLabel As Label
    Public WithEvents Label21 As Label
    Public WithEvents Frame12 As GroupBox
    Friend WithEvents PictureBox4 As PictureBox
    Public WithEvents Picture4 As Panel
    Public WithEvents Frame20 As GroupBox
    Public WithEvents FULine As ComboBox
    Public WithEvents Frame15 As GroupBox
    Friend WithEvents PanelFFontColor As Panel
    Public WithEvents FFontName As ComboBox
    Public WithEvents FFontBold As ComboBox
    Public WithEvents FFontSize As ComboBox
    Public WithEvents Label19 As Label
    Public WithEvents Label18 As Label
    Public WithEvents Label17 As Label
    Public WithEvents Label16 As Label
    ''' <summary>
    ''' Unlike the neighbouring font combo boxes, this field is typed ComboBoxEx rather than
    ''' ComboBox, and it is Friend rather than Public.
    ''' </summary>
    Friend WithEvents FFontColor As ComboBoxEx
    Public WithEvents Frame14 As GroupBox
    Public WithEvents FAlignV As ComboBox
    Public WithEvents FAlignH As ComboBox
    Public WithEvents Label15 As Label

#End Region

End Class
End Namespace
