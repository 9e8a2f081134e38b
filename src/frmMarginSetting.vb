' Loads four whole-millimetre spin boxes from the per-paper margin arrays in cPublicVar, at the
' index LayoutSetting.emFlagSelectedPaper, and on OK writes them back to that same index. The
' result goes into the shared cDrawPicture.m_ReturnDialog, not the form's DialogResult, so callers
' read that field after the dialog closes. cAlbum1 paints the group box and both buttons.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' レイアウト設定（LayoutSetting）で選んでいる用紙の余白（Lmargin / Rmargin / Umargin / Dmargin、
''' mm）を設定する。結果は m_ReturnDialog（OK / Cancel）で返す。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMarginSetting
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UpDownUMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownDMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownLMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownRMargin As System.Windows.Forms.NumericUpDown
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is never assigned in this class, so the Nothing check is what lets
            ' Dispose pass; the base Dispose runs in Finally either way.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out one row in Frame1: caption at x 16, spin box at x 80, "mm" at x 146, with both
    ''' labels 3 px lower than the box. Callers step y by 26 and give tab indexes 0–3, so OK (4) and
    ''' Cancel (5) follow the boxes.
    ''' </summary>
    Private Sub AddMarginRow(ByVal lbl As Label, ByVal text As String, ByVal ud As NumericUpDown, ByVal lblUnit As Label, ByVal y As Integer, ByVal tabIndex As Integer)
        lbl.AutoSize = True
        lbl.Location = New System.Drawing.Point(16, y + 3)
        lbl.Text = text
        ud.Location = New System.Drawing.Point(80, y)
        ud.Size = New System.Drawing.Size(60, 19)
        ud.Minimum = 0
        ud.Maximum = 99
        ud.TabIndex = tabIndex
        lblUnit.AutoSize = True
        lblUnit.Location = New System.Drawing.Point(146, y + 3)
        lblUnit.Text = "mm"
        Me.Frame1.Controls.Add(lbl)
        Me.Frame1.Controls.Add(ud)
        Me.Frame1.Controls.Add(lblUnit)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.UpDownUMargin = New System.Windows.Forms.NumericUpDown
        Me.UpDownDMargin = New System.Windows.Forms.NumericUpDown
        Me.UpDownLMargin = New System.Windows.Forms.NumericUpDown
        Me.UpDownRMargin = New System.Windows.Forms.NumericUpDown
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Location = New System.Drawing.Point(16, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(196, 132)
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "余白"
        AddMarginRow(Me.Label1, "上：", Me.UpDownUMargin, Me.Label5, 22, 0)
        AddMarginRow(Me.Label2, "下：", Me.UpDownDMargin, Me.Label6, 48, 1)
        AddMarginRow(Me.Label3, "左：", Me.UpDownLMargin, Me.Label7, 74, 2)
        AddMarginRow(Me.Label4, "右：", Me.UpDownRMargin, Me.Label8, 100, 3)
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(66, 156)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(142, 156)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmMarginSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(228, 198)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMarginSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "余白設定"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Rounds a stored margin and clamps it into the box's range, because assigning a NumericUpDown
    ''' a Value outside Minimum..Maximum throws. For 0..99: 12.6 gives 13, 150 gives 99 and -3 gives
    ''' 0. Math.Round rounds halves to even, so 2.5 gives 2.
    ''' </summary>
    Private Shared Function ToUpDownValue(ByVal ud As NumericUpDown, ByVal value As Single) As Decimal
        Return Math.Max(ud.Minimum, Math.Min(ud.Maximum, CDec(Math.Round(value))))
    End Function

    Private Sub frmMarginSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim n As Integer = LayoutSetting.emFlagSelectedPaper
        UpDownUMargin.Value = ToUpDownValue(UpDownUMargin, cPublicVar.Umargin(n))
        UpDownDMargin.Value = ToUpDownValue(UpDownDMargin, cPublicVar.Dmargin(n))
        UpDownLMargin.Value = ToUpDownValue(UpDownLMargin, cPublicVar.Lmargin(n))
        UpDownRMargin.Value = ToUpDownValue(UpDownRMargin, cPublicVar.Rmargin(n))
        ' Cancel is the default, so closing the window any way other than OK, such as the
        ' title-bar close box, reports Cancel.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim n As Integer = LayoutSetting.emFlagSelectedPaper
        DlgTakeTypedNumbers(UpDownUMargin, UpDownDMargin, UpDownLMargin, UpDownRMargin)
        ' Only index n is written, so the margins of other papers are left as they were.
        cPublicVar.Umargin(n) = CSng(UpDownUMargin.Value)
        cPublicVar.Dmargin(n) = CSng(UpDownDMargin.Value)
        cPublicVar.Lmargin(n) = CSng(UpDownLMargin.Value)
        cPublicVar.Rmargin(n) = CSng(UpDownRMargin.Value)
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        ' btnOK has no DialogResult, so the form is closed here and the answer travels only
        ' through m_ReturnDialog.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The Escape key also ends up here, because btnCancel is the form's CancelButton.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub

    Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
End Class
End Namespace
