' Declares, as fields of the frmCover partial form, the controls of a dialog for setting the
' cover's format. The fields are OK and Cancel buttons, labels, group boxes, two tab controls and
' the combo boxes for outline, orientation, title, item and contents styling. Every field is
' declared WithEvents, so handler methods elsewhere in the class can bind to these controls
' through Handles clauses.
Namespace FreePhotomasterPro.NET
Partial Class frmCover
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because the field is WithEvents, assigning a new Button to it moves any Handles-bound
    ''' handlers onto that new instance. The field holds Nothing until a control is assigned.
    ''' </summary>
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' The labels are declared in descending order, but declaration order has no effect on layout
    ''' or tab order, which come from control properties.
    ''' </summary>
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    ''' <summary>
    ''' The tab controls and their pages are Friend, so code outside the assembly cannot reach them,
    ''' unlike the Public controls.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents 表紙プレビュー As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents 既定に戻す As System.Windows.Forms.Button
    Public WithEvents 既定に登録 As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' SSTab1 is a second TabControl. After it come TabPage3 to TabPage6, and each page is followed
    ''' by combo boxes that share one Cover name prefix.
    ''' </summary>
    Friend WithEvents SSTab1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents CoverOuterline As System.Windows.Forms.ComboBox
    Public WithEvents CoverOuterlineBold As System.Windows.Forms.ComboBox
    Public WithEvents ComboCoverOrientation As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents CoverTitleUnderline As System.Windows.Forms.ComboBox
    Public WithEvents CoverTitleFontName As System.Windows.Forms.ComboBox
    Public WithEvents CoverTitleFontBold As System.Windows.Forms.ComboBox
    Public WithEvents CoverTitleFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    ''' <summary>
    ''' The item settings add alignment, width and underline choices to the font name, size and bold
    ''' choices.
    ''' </summary>
    Public WithEvents CoverItemFontSize As System.Windows.Forms.ComboBox
    Public WithEvents CoverItemFontBold As System.Windows.Forms.ComboBox
    Public WithEvents CoverItemFontName As System.Windows.Forms.ComboBox
    Public WithEvents CoverItemAlign As System.Windows.Forms.ComboBox
    Public WithEvents CoverItemWidth As System.Windows.Forms.ComboBox
    Public WithEvents CoverItemUnderline As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' TabPage6 is followed by no labels, and its contents settings have no underline or width
    ''' combo box.
    ''' </summary>
    Public WithEvents CoverContentsFontSize As System.Windows.Forms.ComboBox
    Public WithEvents CoverContentsFontBold As System.Windows.Forms.ComboBox
    Public WithEvents CoverContentsFontName As System.Windows.Forms.ComboBox
    Public WithEvents CoverContentsAlign As System.Windows.Forms.ComboBox

End Class
End Namespace
