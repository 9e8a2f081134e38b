' Lets the user pick which groups are shown. One check box is created for each entry of
' cPublicVar.m_FlagGroupListShow when the form is built. On Load each box is labelled from
' m_RegWordGroupName and ticked from the flags, and OK copies the ticks back into the same flags.
' The outcome is passed through cDrawPicture.m_ReturnDialog rather than the form's DialogResult,
' so the caller reads that field after the dialog closes.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' 登録単語のグループ（A～F）のうち、一覧とメニューに表示するものを選ぶ
''' （m_FlagGroupListShow）。グループ名は m_RegWordGroupName。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGroupListShow
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

    'グループごとの表示チェック（m_FlagGroupListShow と同じ添字）
    Public CheckGroup() As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' InitializeComponent reads m_FlagGroupListShow to size CheckGroup, so the flags array must
    ''' exist before the form is constructed; for 6 groups the frame is 28 + 6 × 24 = 172 pixels
    ''' high and the buttons sit 12 pixels below it.
    ''' </summary>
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
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "表示するグループにチェックを付けて下さい。"
        '
        'CheckGroup (グループの数だけ)
        '
        ReDim CheckGroup(cDrawPicture.GetUbound(cPublicVar.m_FlagGroupListShow, 0))
        For i As Integer = 0 To CheckGroup.Length - 1
            CheckGroup(i) = New System.Windows.Forms.CheckBox
            CheckGroup(i).AutoSize = True
            CheckGroup(i).Location = New System.Drawing.Point(16, 20 + i * 24)
            CheckGroup(i).Name = "CheckGroup" & i.ToString
            CheckGroup(i).TabIndex = i
            Me.Frame1.Controls.Add(CheckGroup(i))
        Next
        '
        'Frame1
        '
        Me.Frame1.Location = New System.Drawing.Point(16, 34)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(240, 28 + CheckGroup.Length * 24)
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "グループ"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(110, Me.Frame1.Bottom + 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(186, Me.Frame1.Bottom + 12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmGroupListShow
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(272, Me.btnOK.Bottom + 12)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGroupListShow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "表示グループの設定"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmGroupListShow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 0 To CheckGroup.Length - 1
            CheckGroup(i).Text = cPublicVar.m_RegWordGroupName(i)
            CheckGroup(i).Checked = cPublicVar.m_FlagGroupListShow(i)
        Next
        ' Preset to Cancel so that closing the form any way other than OK reports Cancel.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        For i As Integer = 0 To CheckGroup.Length - 1
            ' The flags are written only here, so Cancel or closing the window leaves them
            ' unchanged.
            cPublicVar.m_FlagGroupListShow(i) = CheckGroup(i).Checked
        Next
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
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
