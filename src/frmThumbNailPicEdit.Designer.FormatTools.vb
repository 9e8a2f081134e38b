' Declares toolbar controls of this form as Friend WithEvents fields, so handlers written with
' Handles clauses in any part of the partial class attach to whatever control each field holds at
' the time. Assigning a new control to a field moves those handlers from the old control to the
' new one. No field is given an instance here, so each is Nothing until assigned, and using a
' member or expecting an event before then fails.
Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of these declarations has no effect on layout; the order of a strip's Items
    ''' collection decides where each button and separator shows. Separators only divide groups and
    ''' raise no commands.
    ''' </summary>
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents クリップボードToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 範囲設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 任意形範囲設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 投げ縄ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 範囲枠取り消しToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 画像のトリミングToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents カンバスサイズToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 拡大ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 縮小ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 全体表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' ToolStrip2 is the only strip declared in this part; a field's 2 suffix does not place it on
    ''' this strip, only being added to its Items does.
    ''' </summary>
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents 左寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左右中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 上詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 上下中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 下詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Each of these hosts a standard ComboBox whose text is editable unless DropDownStyle is set
    ''' to DropDownList. Code reading a size from ComboFontSize2 must therefore cope with text that
    ''' does not parse as a number.
    ''' </summary>
    Friend WithEvents ComboFontName2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ComboFontSize2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 下線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 文字太さToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Each split button has a button part that raises ButtonClick and an arrow part that opens its
    ''' DropDown items, so the two need separate handling.
    ''' </summary>
    Friend WithEvents 塗りつぶしの色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 線の色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents フォントの色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 線のスタイルToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 線の太さToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 大括弧ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 中括弧ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左大括弧ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 直線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 矢印ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 長方形ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 楕円ToolStripButton2 As System.Windows.Forms.ToolStripButton
End Class
End Namespace
