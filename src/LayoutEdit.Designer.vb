Namespace FreePhotomasterPro.NET
Partial Class LayoutEdit
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで必要です。"
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents TextLayoutName As System.Windows.Forms.TextBox
    Public WithEvents TextYoko As System.Windows.Forms.TextBox
    Public WithEvents TextTate As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents LabelLayoutNo As System.Windows.Forms.Label
    Public WithEvents LabelStyle As System.Windows.Forms.Label
    Public WithEvents LabelPaper As System.Windows.Forms.Label
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents ImageStyle As System.Windows.Forms.PictureBox
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents Frame10 As System.Windows.Forms.GroupBox
    Public WithEvents TextF As System.Windows.Forms.TextBox
    Public WithEvents TextH As System.Windows.Forms.TextBox
    Public WithEvents TextCommentMaxW As System.Windows.Forms.TextBox
    Public WithEvents TextCommentMinW As System.Windows.Forms.TextBox
    Public WithEvents TextCommentH As System.Windows.Forms.TextBox
    Public WithEvents TextTitleH As System.Windows.Forms.TextBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Frame13 As System.Windows.Forms.GroupBox
    Public WithEvents TextPhotoMin As System.Windows.Forms.TextBox
    Public WithEvents TextnRatio As System.Windows.Forms.TextBox
    Public WithEvents Label54 As System.Windows.Forms.Label
    Public WithEvents Label56 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Frame20 As System.Windows.Forms.GroupBox
    Public WithEvents CheckMamezu As System.Windows.Forms.CheckBox
    Public WithEvents CheckTitle As System.Windows.Forms.CheckBox
    Public WithEvents CheckComment As System.Windows.Forms.CheckBox
    Public WithEvents CheckHeader As System.Windows.Forms.CheckBox
    Public WithEvents CheckFooter As System.Windows.Forms.CheckBox
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents Frame11 As System.Windows.Forms.GroupBox
#End Region
End Class
End Namespace
