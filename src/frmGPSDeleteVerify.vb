' The dialog starts from the choice stored in cGPS.m_GPSDeleteTarget. It writes the choice back
' and sets cDrawPicture.m_ReturnDialog to OK only when the delete button is pressed, so any other
' way of closing leaves Cancel.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Asks before position data is deleted (cGPS.DeleteGPSData): from the photo alone or from every
''' JPEG photo in its folder. The choice goes to m_GPSDeleteTarget; OK or Cancel to
''' m_ReturnDialog.
''' </summary>
Friend Class frmGPSDeleteVerify
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents OptThisPic As System.Windows.Forms.RadioButton
    Friend WithEvents OptThisFolder As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.OptThisPic = New System.Windows.Forms.RadioButton()
        Me.OptThisFolder = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 14)
        Me.lblMessage.Size = New System.Drawing.Size(330, 30)
        Me.lblMessage.Text = "写真の位置情報（GPS情報）を削除します。削除した位置情報は元に戻せません。"
        '
        'OptThisPic
        '
        Me.OptThisPic.AutoSize = True
        Me.OptThisPic.Checked = True
        Me.OptThisPic.Location = New System.Drawing.Point(28, 52)
        Me.OptThisPic.Text = "この写真の位置情報を削除する"
        '
        'OptThisFolder
        '
        Me.OptThisFolder.AutoSize = True
        Me.OptThisFolder.Location = New System.Drawing.Point(28, 78)
        Me.OptThisFolder.Text = "同じフォルダ内のすべての写真の位置情報を削除する"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(170, 114)
        Me.btnOK.Size = New System.Drawing.Size(84, 26)
        Me.btnOK.Text = "削除"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(262, 114)
        Me.btnCancel.Size = New System.Drawing.Size(84, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmGPSDeleteVerify
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(362, 154)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.OptThisPic)
        Me.Controls.Add(Me.OptThisFolder)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "位置情報の削除"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmGPSDeleteVerify_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Closing the window any other way than with the delete button counts as Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' The scope chosen last time is selected again.
        If cGPS.m_GPSDeleteTarget = cGPS.EnumGPSDeleteTarget.MM_ThisFolder Then
            OptThisFolder.Checked = True
        Else
            OptThisPic.Checked = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The stored scope changes only here, so Cancel keeps the earlier choice.
        If OptThisFolder.Checked Then
            cGPS.m_GPSDeleteTarget = cGPS.EnumGPSDeleteTarget.MM_ThisFolder
        Else
            cGPS.m_GPSDeleteTarget = cGPS.EnumGPSDeleteTarget.MM_ThisPic
        End If
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
