' Declares every control of the style-editing form as a Friend WithEvents field: buttons, group
' boxes, a preview picture box, a tab control with three pages, a text box, labels, numbered
' families of combo boxes and a panel. Because the fields are Friend, code anywhere in the same
' assembly can reach them. Because they are WithEvents, other parts of this partial class can bind
' handlers to them with Handles clauses. No control is created here, so each field stays Nothing
' until something assigns it an instance.
Namespace FreePhotomasterPro.NET
Partial Class frmBKStyleEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With WithEvents, assigning a new instance to a field moves every Handles-bound handler from
    ''' the old control to the new one, and assigning Nothing detaches them. Replacing a control at
    ''' run time therefore keeps its handlers working without extra wiring.
    ''' </summary>
    Friend WithEvents ImageListStyle As System.Windows.Forms.ImageList
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PicPreview As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Handles clauses and other references bind to these field names at compile time. Renaming any
    ''' of the numbered combo fields means updating every clause and reference that uses the old
    ''' name.
    ''' </summary>
    Friend WithEvents ComboItem20 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem10 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboStyle0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboStyle6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboStyle5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboStyle4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboStyle3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboStyle2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboStyle1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem21 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem11 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem22 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem12 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem26 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem16 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem25 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem15 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem24 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem14 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem23 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem13 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtStyleName As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ComboItem1Adjust As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ComboItem2Adjust As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' TabPage1 to TabPage3 are separate fields. A page is shown only after it has been added to
    ''' TabControl1's TabPages collection.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' This combo is typed as ComboBoxEx rather than the standard ComboBox. Any Handles clause on
    ''' it binds to the events that ComboBoxEx exposes, and code that uses its extra members needs
    ''' this declared type.
    ''' </summary>
    Friend WithEvents ComboBKBackColor As FreePhotomasterPro.NET.ComboBoxEx
    Friend WithEvents ComboRatio As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PanelBKBackColor As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
End Class
End Namespace
