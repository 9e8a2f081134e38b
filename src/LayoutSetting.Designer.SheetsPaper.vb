' Declares the controls of the LayoutSetting form as class-level fields, in one partial piece of a
' form that derives from the Windows Forms Form class. The names fall into numbered families:
' panels BackSheet2 to BackSheet4, picture boxes PicSheet and labels StyleName numbered 20–25,
' 30–35 and 40–45, and a first set of pictures numbered 10–15. There are also orientation
' pictures, radio buttons, a paper combo box, a check box and a tooltip. Every field is
' WithEvents, so methods elsewhere in the class can bind to these controls' events through Handles
' clauses. No control is created or laid out here.
Namespace FreePhotomasterPro.NET
Partial Class LayoutSetting
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' A WithEvents field holds Nothing until it is assigned. Assigning a new control detaches
	''' Handles-bound handlers from the old instance and attaches them to the new one.
	''' </summary>
	Public WithEvents StyleName11 As System.Windows.Forms.Label
	Public WithEvents PicSheet15 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet14 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet13 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet12 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet11 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet10 As System.Windows.Forms.PictureBox
	Public WithEvents TabPage2 As System.Windows.Forms.TabPage
	''' <summary>
	''' Friend fields are visible only inside this assembly, while Public ones are visible to other
	''' assemblies too. Narrowing any of them breaks outside code that refers to it.
	''' </summary>
	Friend WithEvents BackPanel2 As System.Windows.Forms.Panel
	Friend WithEvents HScroll2 As System.Windows.Forms.HScrollBar
	Public WithEvents VScroll2 As System.Windows.Forms.VScrollBar
	Friend WithEvents BackSheet2 As System.Windows.Forms.Panel
	Public WithEvents PicSheet22 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet20 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet21 As System.Windows.Forms.PictureBox
	Public WithEvents StyleName25 As System.Windows.Forms.Label
	Public WithEvents StyleName24 As System.Windows.Forms.Label
	Public WithEvents StyleName23 As System.Windows.Forms.Label
	Public WithEvents StyleName22 As System.Windows.Forms.Label
	Public WithEvents StyleName20 As System.Windows.Forms.Label
	Public WithEvents StyleName21 As System.Windows.Forms.Label
	Public WithEvents PicSheet25 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet24 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet23 As System.Windows.Forms.PictureBox
	''' <summary>
	''' Visual Basic identifiers accept Unicode letters, so every reference and Handles clause must
	''' spell this name exactly.
	''' </summary>
	Public WithEvents レイアウト編集2 As System.Windows.Forms.Button
	Public WithEvents LabelStyle2 As System.Windows.Forms.Label
	Friend WithEvents BackSheet3 As System.Windows.Forms.Panel
	Public WithEvents PicSheet33 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet34 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet35 As System.Windows.Forms.PictureBox
	Public WithEvents StyleName35 As System.Windows.Forms.Label
	Public WithEvents StyleName34 As System.Windows.Forms.Label
	Public WithEvents StyleName33 As System.Windows.Forms.Label
	Public WithEvents StyleName30 As System.Windows.Forms.Label
	Public WithEvents StyleName31 As System.Windows.Forms.Label
	Public WithEvents StyleName32 As System.Windows.Forms.Label
	Public WithEvents PicSheet32 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet31 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet30 As System.Windows.Forms.PictureBox
	Friend WithEvents BackSheet4 As System.Windows.Forms.Panel
	Public WithEvents StyleName43 As System.Windows.Forms.Label
	Public WithEvents StyleName44 As System.Windows.Forms.Label
	Public WithEvents StyleName45 As System.Windows.Forms.Label
	Public WithEvents PicSheet45 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet44 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet43 As System.Windows.Forms.PictureBox
	Public WithEvents StyleName40 As System.Windows.Forms.Label
	Public WithEvents StyleName41 As System.Windows.Forms.Label
	Public WithEvents StyleName42 As System.Windows.Forms.Label
	Public WithEvents PicSheet42 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet41 As System.Windows.Forms.PictureBox
	Public WithEvents PicSheet40 As System.Windows.Forms.PictureBox
	Public WithEvents VSheet As System.Windows.Forms.PictureBox
	Public WithEvents HSheet As System.Windows.Forms.PictureBox
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents Option30 As System.Windows.Forms.RadioButton
	Public WithEvents Option31 As System.Windows.Forms.RadioButton
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents OptTY0 As System.Windows.Forms.RadioButton
    Public WithEvents OptTY1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' The declared type is CustumEnableComboBox, so only an instance of that type or a derived
    ''' type can be assigned here.
    ''' </summary>
    Friend WithEvents ComboPaper As CustumEnableComboBox
    Friend WithEvents lblPaperSize As System.Windows.Forms.Label
    Friend WithEvents lblPaperName As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolTip is a component rather than a control, and each tip text is attached to a control
    ''' through its SetToolTip method.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CheckTCAlternated As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' Declared Public like レイアウト編集2, so code outside the assembly can also reach this button.
    ''' </summary>
    Public WithEvents btnAdapt As System.Windows.Forms.Button
End Class
End Namespace
