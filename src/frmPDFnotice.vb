' Warns before printing to a PDF printer. Load copies the stored show-notice flag into the
' checkbox and sets the shared result to Cancel. Both buttons write the checkbox back to that flag
' before closing, so the choice is saved whether the user prints or cancels. Closing from the
' title bar saves nothing and leaves Cancel as the result.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' PDF に出力するプリンタで印刷するときの注意（保存先を聞かれること、時間がかかること）。「今後表示しない」で
''' cPrinterSetting.m_FlagAdobeNoticeShow を False にする。結果は cDrawPicture.m_ReturnDialog（キャンセルで印刷しない）。
''' </summary>
Friend Class frmPDFnotice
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
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Size = New System.Drawing.Size(400, 72)
        Me.lblMessage.Text = "PDF を作成するプリンタに印刷します。" & vbCrLf & _
            "印刷を始めると PDF ファイルの保存先を聞かれます。写真の多いアルバムでは作成に時間がかかることがあります。"
        Me.chkNotShow.Location = New System.Drawing.Point(16, 94)
        Me.chkNotShow.Size = New System.Drawing.Size(240, 22)
        Me.chkNotShow.Text = "今後この注意を表示しない"
        Me.btnOK.Location = New System.Drawing.Point(208, 124)
        Me.btnOK.Size = New System.Drawing.Size(100, 26)
        Me.btnOK.Text = "印刷する"
        Me.btnCancel.Location = New System.Drawing.Point(316, 124)
        Me.btnCancel.Size = New System.Drawing.Size(100, 26)
        Me.btnCancel.Text = "キャンセル"
        Me.ClientSize = New System.Drawing.Size(432, 164)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMessage, Me.chkNotShow, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmPDFnotice"
        Me.Text = "PDF の作成"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPDFnotice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The checkbox is the inverse of the flag: a stored True shows the box unchecked.
        chkNotShow.Checked = Not cPrinterSetting.m_FlagAdobeNoticeShow
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        cPrinterSetting.m_FlagAdobeNoticeShow = Not chkNotShow.Checked
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The flag is also saved on cancel, so a user can turn the notice off without printing.
        cPrinterSetting.m_FlagAdobeNoticeShow = Not chkNotShow.Checked
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
