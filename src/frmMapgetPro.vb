' Reports the user's choice through the shared field cDrawPicture.m_ReturnDialog: loading sets
' Cancel, so closing by the window frame leaves Cancel, and only the OK button sets OK.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Shown by mGPSThumbNail.BootMapgetPro when the map application Mapget Pro is not installed.
''' OK (after installing it) lets the caller look for it again; OK or Cancel goes to
''' cDrawPicture.m_ReturnDialog.
''' </summary>
Friend Class frmMapgetPro
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 14)
        Me.lblMessage.Size = New System.Drawing.Size(350, 76)
        Me.lblMessage.Text = "写真を地図上に表示するには「Mapget Pro」が必要ですが、このパソコンにはインストールされていません。" & _
                             vbCrLf & vbCrLf & "「Mapget Pro」をインストールしてから「OK」ボタンを押して下さい。"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(190, 100)
        Me.btnOK.Size = New System.Drawing.Size(84, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(282, 100)
        Me.btnCancel.Size = New System.Drawing.Size(84, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmMapgetPro
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(382, 140)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mapget Pro"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Resetting here keeps an OK from an earlier showing from carrying over.
    ''' </summary>
    Private Sub frmMapgetPro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' btnOK has no DialogResult of its own, so the shared field carries the answer.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
