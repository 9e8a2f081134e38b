' Holds no state of its own: Load sets a default answer, and each button overwrites it before
' closing.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' ロゴマークが登録されていないことを知らせる。「ロゴを登録する」は Retry（呼び出し側が書式設定をロゴの
''' 登録で開く）、「キャンセル」は Cancel を cDrawPicture.m_ReturnDialog に残す。
''' </summary>
Public Class frmLogoNotice
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnRegist As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnRegist = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(360, 52)
        Me.lblMessage.Text = "ヘッダー・フッターに表示するロゴマークが登録されていません。" & vbCrLf & vbCrLf & "ロゴマークを登録しますか？"
        '
        'btnRegist
        '
        Me.btnRegist.Location = New System.Drawing.Point(186, 78)
        Me.btnRegist.Name = "btnRegist"
        Me.btnRegist.Size = New System.Drawing.Size(102, 26)
        Me.btnRegist.Text = "ロゴを登録する"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(294, 78)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmLogoNotice
        '
        Me.AcceptButton = Me.btnRegist
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 116)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnRegist)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogoNotice"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ロゴマーク"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmLogoNotice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set first so that closing the form without either button still reads as Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnRegist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegist.Click
        ' Enter also lands here, since btnRegist is the AcceptButton.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
