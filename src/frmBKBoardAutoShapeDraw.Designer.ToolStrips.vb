' Declares the controls of one part of the form's toolbar area as WithEvents fields: a public text
' box, two ToolStrips, and the buttons, split buttons, combo box, label, separators and picture
' boxes placed around them. Each field stays Nothing until a control is assigned to it. Because
' each field is declared WithEvents, any handler that names it in a Handles clause is detached
' from the old control and attached to the new one whenever the field is reassigned.
Namespace FreePhotomasterPro.NET
Partial Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This is the only field declared Public; all the others are Friend, so only this one can be
    ''' reached from outside the assembly.
    ''' </summary>
    Public WithEvents YokoText As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents 左寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左右中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 上詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 下詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 上下中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The selected or typed entry of the combo box is read through its Text or SelectedItem
    ''' property, so code that uses it should expect either to be empty.
    ''' </summary>
    Friend WithEvents ComboFontName2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents 文字サイズ縮小ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 文字サイズ拡大ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ToolStripSplitButton raises ButtonClick for its main part separately from opening its
    ''' drop-down, so each split button has two distinct actions.
    ''' </summary>
    Friend WithEvents 塗りつぶしの色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 線の色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents フォントの色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents PicBrushButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicLineButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicFontButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents 線の太さToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 線のスタイルToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 直線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 矢印ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 長方形ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 楕円ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 線吹き出しToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents フリーフォーム連続線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents フリーフォーム閉合線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents フリーハンドToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 曲線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 寸法作図ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 横書きテキストボックスToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 縦書きテキストボックスToolStripButton2 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' These two fields use unqualified type names, which compile only because System.Windows.Forms
    ''' is imported for the whole project; the file has no Imports statement of its own.
    ''' </summary>
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents 前面に移動ToolStripButton2 As ToolStripButton
End Class
End Namespace
