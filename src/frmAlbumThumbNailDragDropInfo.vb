' Asks whether a dragged photo goes before or after the photo it was dropped on. The dialog starts
' from the stored choice in cPublicVar.m_FlagDragDropPos and writes it back only on OK. Load sets
' m_ReturnDialog to Cancel, and only btnOK_Click changes it to OK. The paint handlers pass the
' buttons and group box to cAlbum1 routines, which draw on top of the standard painting.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムの写真をドラッグ＆ドロップで移動するとき、ドロップ先の写真の前に入れるか後ろに
''' 入れるかを聞く（移動位置の設定が「確認する」のとき）。
''' 選択は m_FlagDragDropPos（True：前へ、False：後ろへ）、結果は m_ReturnDialog で返す。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAlbumThumbNailDragDropInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispose frees this only when it is not Nothing; InitializeComponent here never assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptForward As System.Windows.Forms.RadioButton
    Friend WithEvents OptBackward As System.Windows.Forms.RadioButton
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.OptForward = New System.Windows.Forms.RadioButton
        Me.OptBackward = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "写真をドロップした位置のどちらに移動しますか?"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.OptForward)
        Me.Frame1.Controls.Add(Me.OptBackward)
        Me.Frame1.Location = New System.Drawing.Point(16, 36)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(274, 70)
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "移動位置"
        '
        'OptForward
        '
        Me.OptForward.AutoSize = True
        Me.OptForward.Checked = True
        Me.OptForward.Location = New System.Drawing.Point(16, 20)
        Me.OptForward.Name = "OptForward"
        Me.OptForward.TabIndex = 0
        Me.OptForward.TabStop = True
        Me.OptForward.Text = "ドロップした写真の前へ移動する"
        '
        'OptBackward
        '
        Me.OptBackward.AutoSize = True
        Me.OptBackward.Location = New System.Drawing.Point(16, 42)
        Me.OptBackward.Name = "OptBackward"
        Me.OptBackward.TabIndex = 1
        Me.OptBackward.Text = "ドロップした写真の後ろへ移動する"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(144, 118)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(220, 118)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmAlbumThumbNailDragDropInfo
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(306, 160)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlbumThumbNailDragDropInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "写真の移動"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmAlbumThumbNailDragDropInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '前回の選択を表示する
        If cPublicVar.m_FlagDragDropPos Then
            ' Checking one option unchecks the other in the same group, so this overrides the
            ' designer's default of OptForward.
            OptForward.Checked = True
        Else
            OptBackward.Checked = True
        End If
        ' Set after the options, so closing by the title bar also reports Cancel.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' True means "before the dropped-on photo" and False means "after"; the choice is kept for
        ' the next time the dialog opens.
        cPublicVar.m_FlagDragDropPos = OptForward.Checked
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        ' The button texts begin with spaces; btnOKDrawIcon then draws on the button after its
        ' normal paint.
        cAlbum1.btnOKDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub

    Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        ' Drawing of the group box frame is handed to cAlbum1.GroupBoxDraw3DStyle on every paint.
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
End Class
End Namespace
