' Renames the item that is selected in frmCoverItemEdit.ListItem through a small modal dialog.
' Load places the form at its remembered position or centres it on Owner, shows the current name
' in lblOldItem and copies it into txtItem, and sets m_ReturnDialog to Cancel. btnOK_Click rejects
' an empty or duplicate name, writes the new text into the list row and sets m_ReturnDialog to OK;
' closing by any other path leaves Cancel. FormClosing stores the form position in
' m_frmCoverItemChangeLeft/Top, which the next Load reads back.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' 表紙の項目リスト（frmCoverItemEdit.ListItem）で選択中の項目名を変更する。
''' 結果は m_ReturnDialog（OK / Cancel）で返す。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCoverItemChange
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtItem As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblOldItem As System.Windows.Forms.Label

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
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtItem = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblOldItem = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "変更前："
        '
        'lblOldItem
        '
        Me.lblOldItem.AutoSize = True
        Me.lblOldItem.Location = New System.Drawing.Point(79, 26)
        Me.lblOldItem.Name = "lblOldItem"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "項目名："
        '
        'txtItem
        '
        Me.txtItem.Location = New System.Drawing.Point(79, 68)
        Me.txtItem.Name = "txtItem"
        Me.txtItem.Size = New System.Drawing.Size(177, 19)
        Me.txtItem.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(150, 119)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(224, 119)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmCoverItemChange
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(306, 163)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblOldItem)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtItem)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCoverItemChange"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "項目名の変更"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmCoverItemChange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '位置を復元する（無効なときは呼び出し元の中央）
        If IsLocationValid(m_frmCoverItemChangeLeft, m_frmCoverItemChangeTop, Me) = False Then
            ' Centres on the owner with integer division; for example Owner.Left 100, Owner.Width
            ' 800 and a form Width 320 give Left = 100 + 480 \ 2 = 340. The caller must set Owner,
            ' because these bounds come from it.
            Me.Location = New Point(Owner.Left + (Owner.Width - Me.Width) \ 2, Owner.Top + (Owner.Height - Me.Height) \ 2)
            ' Storing the computed position at once makes it the remembered one even before the
            ' form closes.
            m_frmCoverItemChangeLeft = Me.Left
            m_frmCoverItemChangeTop = Me.Top
        Else
            Me.Location = New Point(m_frmCoverItemChangeLeft, m_frmCoverItemChangeTop)
        End If

        lblOldItem.Text = frmCoverItemEdit.GetSelectedItem()
        txtItem.Text = lblOldItem.Text
        ' Cancel is the default, so closing with the title bar button or Esc reports that nothing
        ' changed.
        m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub frmCoverItemChange_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' This runs in Shown rather than Load so the selection and focus take effect on the
        ' visible form; with all the text selected, typing replaces the old name.
        txtItem.SelectAll()
        txtItem.Select()
    End Sub

    Private Sub frmCoverItemChange_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '位置を記憶
        m_frmCoverItemChangeLeft = Me.Left
        m_frmCoverItemChangeTop = Me.Top
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Index As Integer = frmCoverItemEdit.GetSelectedIndex()

        If txtItem.Text = String.Empty Then
            MessageBox.Show("項目名が設定されていません。", _
                            "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '選択中の項目以外に同じ名前があるときは変更できない
        If frmCoverItemEdit.IsItemUsed(txtItem.Text, Index) Then
            MessageBox.Show("同名項目がリストにあるため登録できません。", _
                            "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' OK is reported even when Index is negative; in that case the list is left as it was.
        m_ReturnDialog = DialogResult.OK
        If Index >= 0 Then
            frmCoverItemEdit.ListItem.Items(Index) = txtItem.Text
            ' Selecting the row again keeps the renamed item selected after its text is replaced.
            frmCoverItemEdit.ListItem.SelectedIndex = Index
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        btnOKDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        btnCancelDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub
End Class
End Namespace
