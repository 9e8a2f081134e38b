' Shows how many photos the earlier selection dialog counted and asks whether to go on, reporting
' the answer through the shared cDrawPicture.m_ReturnDialog rather than the form's own
' DialogResult. Load resets that field to Cancel before anything else, so closing the window any
' way other than the start button leaves Cancel, and only btnOK_Click writes OK. The counts and
' the photo kind come from mGPSThumbNail, so they must be filled before this form loads.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 撮影位置図の自動作成の確認：frmMakeGPSThumbNail で選んだ写真の枚数を示し、地図ソフト（Mapget Pro）を
''' 起動してよいか尋ねる。結果は cDrawPicture.m_ReturnDialog（OK で呼び出し側が BootMapgetPro を呼ぶ）。
''' </summary>
Public Class frmMakeBootGPSThumbNail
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
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(360, 76)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(206, 98)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "起動"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(294, 98)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmMakeBootGPSThumbNail
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 136)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMakeBootGPSThumbNail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "撮影位置図の自動作成"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmMakeBootGPSThumbNail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strNum As String
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' The wording follows the stored kind: for GPS-only it leads with the GPS count out of the
        ' total, e.g. 12 of 40; for any other kind it leads with the total and gives the GPS count
        ' in brackets.
        If mGPSThumbNail.m_BootGPSPicKind = mGPSThumbNail.EnumGPSPicKind.MM_OnlyGPSPic Then
            strNum = "GPS情報のある写真 " & mGPSThumbNail.m_TotalBootGPSPicNum.ToString() & "枚（全 " & mGPSThumbNail.m_TotalBootPicNum.ToString() & "枚中）"
        Else
            strNum = "写真 " & mGPSThumbNail.m_TotalBootPicNum.ToString() & "枚（うちGPS情報のある写真 " & mGPSThumbNail.m_TotalBootGPSPicNum.ToString() & "枚）"
        End If
        lblMessage.Text = strNum & "を「Mapget Pro」に渡して、撮影位置図を作成します。" & vbCrLf & vbCrLf & _
                          "「起動」ボタンを押すと「Mapget Pro」を起動します。"
    End Sub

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
