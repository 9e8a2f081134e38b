' Asks on exit whether unsaved album data should be saved and reports the choice through the
' shared cDrawPicture.m_ReturnDialog. Load presets Cancel, and each button overwrites that value
' before closing, so any other way of closing counts as Cancel.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 終了するときに、保存していないアルバムデータを保存するか尋ねる（Thumbnail の FormClosing）。
''' 「保存する」は OK、「保存しない」は No、「キャンセル」は Cancel を cDrawPicture.m_ReturnDialog に残す。
''' </summary>
Public Class frmLastDoSave
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnNotSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnNotSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(356, 48)
        Me.lblMessage.Text = "作成中のアルバムデータが保存されていません。" & vbCrLf & "終了する前に保存しますか？"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(112, 76)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(84, 26)
        Me.btnSave.Text = "保存する"
        '
        'btnNotSave
        '
        Me.btnNotSave.Location = New System.Drawing.Point(200, 76)
        Me.btnNotSave.Name = "btnNotSave"
        Me.btnNotSave.Size = New System.Drawing.Size(84, 26)
        Me.btnNotSave.Text = "保存しない"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(288, 76)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmLastDoSave
        '
        Me.AcceptButton = Me.btnSave
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(388, 114)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnNotSave)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLastDoSave"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "フリー版フォトマスターII Pro"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmLastDoSave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resets on every load, so a value left in m_ReturnDialog by an earlier dialog cannot
        ' stand in for this answer.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Saving is reported as OK, not Yes, so the caller has to test for OK.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnNotSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNotSave.Click
        ' Not saving is No, which the caller can tell apart from Cancel, the choice that keeps the
        ' application open.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
