' Declares the controls of the LayoutSetting form as WithEvents fields: a tab control with tab
' pages, numbered groups of panel, horizontal and vertical scroll bar, label and button, and group
' boxes holding radio buttons, a check box, a picture box, buttons and many labels. The fields
' only hold references and nothing here creates or places a control, so each stays Nothing until
' assigned. Because every field is WithEvents, any method naming one in a Handles clause is
' attached to whatever control the field currently refers to, and assigning a new control moves
' that handler to it.
Namespace FreePhotomasterPro.NET
Partial Class LayoutSetting
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Public fields can be read or replaced by any code holding the form, and replacing one
    ''' re-attaches its Handles-clause handlers to the new control.
    ''' </summary>
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Friend fields like BackPanel1, HScroll1 and VScroll1 are reachable only from code in the
    ''' same assembly.
    ''' </summary>
    Friend WithEvents BackPanel1 As System.Windows.Forms.Panel
    Friend WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Friend WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Public WithEvents LabelStyle1 As System.Windows.Forms.Label
    Public WithEvents レイアウト編集1 As System.Windows.Forms.Button
    Public WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents レイアウト編集3 As System.Windows.Forms.Button
    Public WithEvents LabelStyle3 As System.Windows.Forms.Label
    Friend WithEvents BackPanel3 As System.Windows.Forms.Panel
    Friend WithEvents HScroll3 As System.Windows.Forms.HScrollBar
    Public WithEvents VScroll3 As System.Windows.Forms.VScrollBar
    Public WithEvents TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents レイアウト編集4 As System.Windows.Forms.Button
    Public WithEvents LabelStyle4 As System.Windows.Forms.Label
    Friend WithEvents BackPanel4 As System.Windows.Forms.Panel
    Friend WithEvents HScroll4 As System.Windows.Forms.HScrollBar
    Public WithEvents VScroll4 As System.Windows.Forms.VScrollBar
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' If Option21 and Option20 share one container, Windows Forms lets only one of them be checked
    ''' at a time.
    ''' </summary>
    Public WithEvents Option21 As System.Windows.Forms.RadioButton
    Public WithEvents Option20 As System.Windows.Forms.RadioButton
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents 既定に戻す As System.Windows.Forms.Button
    Public WithEvents 保存 As System.Windows.Forms.Button
    Public WithEvents 読込 As System.Windows.Forms.Button
    Public WithEvents 登録 As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents LabelFileName As System.Windows.Forms.Label
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents LabelFooter As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents LabelHeader As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents LabelComment As System.Windows.Forms.Label
    Public WithEvents LabelTitle As System.Windows.Forms.Label
    Public WithEvents LabelPic As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents CheckPageNumber As System.Windows.Forms.CheckBox
    Public WithEvents 余白設定 As System.Windows.Forms.Button
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents LabelDMargin As System.Windows.Forms.Label
    Public WithEvents LabelUMargin As System.Windows.Forms.Label
    Public WithEvents LabelRMargin As System.Windows.Forms.Label
    Public WithEvents LabelLMargin As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents LabelPicSize As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' BackSheet1 is Friend, unlike the Public labels around it.
    ''' </summary>
    Friend WithEvents BackSheet1 As System.Windows.Forms.Panel
    Public WithEvents StyleName15 As System.Windows.Forms.Label
    Public WithEvents StyleName14 As System.Windows.Forms.Label
    Public WithEvents StyleName13 As System.Windows.Forms.Label
    Public WithEvents StyleName12 As System.Windows.Forms.Label
    ''' <summary>
    ''' The StyleName labels are separate fields rather than an array, so code that works on them by
    ''' number must name each field.
    ''' </summary>
    Public WithEvents StyleName10 As System.Windows.Forms.Label
#End Region 
End Class
End Namespace
