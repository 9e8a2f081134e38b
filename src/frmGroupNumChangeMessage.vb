' Shows a fixed message that the group count cannot change from 15 to 10 while the group order is
' altered; its one button serves as both the accept and the cancel button.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' グループ数を 15 から 10 に変えようとしたとき、グループの表示順が変えてあるので変えられないことを知らせる
''' （Thumbnail.PicTagMenu.vb mnu10Group_Click）。
''' </summary>
Public Class frmGroupNumChangeMessage
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(380, 64)
        Me.lblMessage.Text = "グループの表示順が変更されているため、グループ数を15から10に変更できません。" & vbCrLf & vbCrLf & _
                             "グループの表示順を元の順（グループ1～グループ15）に戻してから、変更してください。"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(316, 88)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'frmGroupNumChangeMessage
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(412, 126)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGroupNumChangeMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "グループ数の変更"
        Me.ResumeLayout(False)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
End Namespace
