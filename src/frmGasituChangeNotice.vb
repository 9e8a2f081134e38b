' The check box starts as the inverse of cPublicVar.m_FlagGasituChangeNoticeShow. Both buttons
' write its inverse back to that flag before setting m_ReturnDialog and closing, and Load presets
' Cancel.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Notice shown by the photo detail editor before it moves to another photo while the image of
''' the present one has been adjusted: the adjusted image is written over the photo when moving.
''' OK moves on, Cancel stays; the answer is left in m_ReturnDialog. The check box turns the
''' notice off (m_FlagGasituChangeNoticeShow, kept with the settings).
''' </summary>
Friend Class frmGasituChangeNotice
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents chkNotShow As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.chkNotShow = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(360, 52)
        Me.lblMessage.Text = "この写真は画質調整されています。" & vbCrLf & _
            "他の写真へ移動すると、調整後の画像で写真を上書き保存します。よろしいですか？"
        '
        'chkNotShow
        '
        Me.chkNotShow.AutoSize = True
        Me.chkNotShow.Location = New System.Drawing.Point(18, 76)
        Me.chkNotShow.Name = "chkNotShow"
        Me.chkNotShow.Text = "今後このメッセージを表示しない"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(212, 104)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(298, 104)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmGasituChangeNotice
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 142)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.chkNotShow)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGasituChangeNotice"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "画質調整した写真の保存"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmGasituChangeNotice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' The flag means "show", so the "don't show" box is its inverse.
        chkNotShow.Checked = Not cPublicVar.m_FlagGasituChangeNoticeShow
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The setting is saved on OK and on Cancel alike. Closing by the title bar leaves it
        ' unchanged.
        cPublicVar.m_FlagGasituChangeNoticeShow = Not chkNotShow.Checked
        m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' A ticked box turns the notice off even when the move is cancelled.
        cPublicVar.m_FlagGasituChangeNoticeShow = Not chkNotShow.Checked
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
