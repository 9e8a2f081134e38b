' Declares the child controls of this partial form class as WithEvents fields, so handlers written
' with Handles clauses attach to whatever instance each field holds. Each field is Nothing until
' assigned, so it must be created before a member reads it or expects its events to fire.
Namespace FreePhotomasterPro.NET
Partial Class frmAutoLevelCorrectCompare
    Inherits System.Windows.Forms.Form

''' <summary>
''' Assigning a new control to a WithEvents field detaches Handles-bound handlers from the old
''' control and attaches them to the new one, so swap controls only through the field.
''' </summary>
Friend WithEvents Panel1 As System.Windows.Forms.Panel
Friend WithEvents lblTotalNum As System.Windows.Forms.Label
''' <summary>
''' Public fields such as these buttons can be reached from any code holding the form, while Friend
''' fields are visible only inside this assembly.
''' </summary>
Public WithEvents btnFirst As System.Windows.Forms.Button
Public WithEvents btnLast As System.Windows.Forms.Button
Public WithEvents btnBack As System.Windows.Forms.Button
Public WithEvents btnForward As System.Windows.Forms.Button
Friend WithEvents PictArrow As System.Windows.Forms.PictureBox
Friend WithEvents Label6 As System.Windows.Forms.Label
Friend WithEvents Label5 As System.Windows.Forms.Label
Friend WithEvents Label4 As System.Windows.Forms.Label
Friend WithEvents BackPanel3 As System.Windows.Forms.Panel
Friend WithEvents PictAfter As System.Windows.Forms.PictureBox
Friend WithEvents BackPanel2 As System.Windows.Forms.Panel
Friend WithEvents PictBefore As System.Windows.Forms.PictureBox
Public WithEvents Panel3 As System.Windows.Forms.Panel
Public WithEvents btn縮小 As System.Windows.Forms.Button
Public WithEvents btn拡大 As System.Windows.Forms.Button
Public WithEvents btn全体表示 As System.Windows.Forms.Button
Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
Friend WithEvents Panel2 As System.Windows.Forms.Panel
Friend WithEvents Label1 As System.Windows.Forms.Label
Friend WithEvents btnHistRefresh As System.Windows.Forms.Button
Friend WithEvents btnSmaller As System.Windows.Forms.Button
Friend WithEvents btnBigger As System.Windows.Forms.Button
Friend WithEvents Pict As System.Windows.Forms.PictureBox
''' <summary>
''' A ToolTip is a component, not a control, so it never joins a Controls collection; tips are
''' attached to each control through SetToolTip.
''' </summary>
Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
Friend WithEvents Label2 As System.Windows.Forms.Label
Friend WithEvents PanelMin As System.Windows.Forms.Panel
Friend WithEvents PanelMax As System.Windows.Forms.Panel
''' <summary>
''' A NumericUpDown holds a Decimal Value, and setting it outside Minimum to Maximum throws
''' ArgumentOutOfRangeException.
''' </summary>
Friend WithEvents NumericLowerLevel As System.Windows.Forms.NumericUpDown
Friend WithEvents btnAutoLevelCorrect As System.Windows.Forms.Button
Friend WithEvents NumericUpperLevel As System.Windows.Forms.NumericUpDown
Friend WithEvents Label3 As System.Windows.Forms.Label
Public WithEvents btnOK As System.Windows.Forms.Button
Public WithEvents btnCancel As System.Windows.Forms.Button
Friend WithEvents lblZoomBefore As System.Windows.Forms.Label
Friend WithEvents lblSP As System.Windows.Forms.Label
Friend WithEvents Label7 As System.Windows.Forms.Label
Friend WithEvents lblZoomAfter As System.Windows.Forms.Label
Friend WithEvents lblCorrectKind As System.Windows.Forms.Label
Friend WithEvents lblWP As System.Windows.Forms.Label
Friend WithEvents Label11 As System.Windows.Forms.Label
Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
Friend WithEvents Label9 As System.Windows.Forms.Label
Friend WithEvents BackPanel1 As System.Windows.Forms.Panel
Friend WithEvents PictAll As System.Windows.Forms.PictureBox
Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
End Class
End Namespace
