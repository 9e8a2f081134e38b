' Shows a single error message with an exclamation icon and an OK button that closes the dialog
' through its DialogResult.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>エラーの知らせ：題 cAlbum1.m_strErrorDialogTitle と文 m_strErrorMessage2 を見せる（OK だけ）。</summary>
Friend Class frmErrorMessage
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.picIcon.Location = New System.Drawing.Point(16, 16)
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.lblMessage.Location = New System.Drawing.Point(60, 16)
        Me.lblMessage.Size = New System.Drawing.Size(380, 80)
        Me.btnOK.Location = New System.Drawing.Point(340, 108)
        Me.btnOK.Size = New System.Drawing.Size(100, 26)
        Me.btnOK.Text = "OK"
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AcceptButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(456, 148)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.picIcon, Me.lblMessage, Me.btnOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmErrorMessage"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmErrorMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' In Visual Basic a title that is Nothing also compares equal to String.Empty, so both
        ' fall back to the product name.
        Me.Text = If(cAlbum1.m_strErrorDialogTitle = String.Empty, "フリー版フォトマスターII Pro", cAlbum1.m_strErrorDialogTitle)
        lblMessage.Text = cAlbum1.m_strErrorMessage2
        picIcon.Image = System.Drawing.SystemIcons.Exclamation.ToBitmap()
    End Sub

End Class
End Namespace
