' Load presets cDrawPicture.m_ReturnDialog to Cancel, so any close other than through OK reports
' Cancel. OK, which Enter also triggers, tries to open the download page and then reports OK. The
' caller reads the result from that shared field, not from the form.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Shown by cDrawPicture.BootZipCompress when the zip compressor ZipCompress is not installed. OK
''' opens the download page; OK or Cancel goes to cDrawPicture.m_ReturnDialog.
''' </summary>
Friend Class frmZipCompress
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Process.Start is given this address, so the shell opens it with the default browser.
    ''' </summary>
    Private Const ZipCompressDownloadPage As String = "http://downloads.example/freetool/zipcompress/"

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
        'frmZipCompress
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
        Me.Text = "ZipCompress"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmZipCompress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        lblMessage.Text = "写真をZIPファイルに圧縮するには「ZipCompress」が必要ですが、このパソコンにはインストールされていません。" & _
                          vbCrLf & vbCrLf & "「OK」ボタンを押すとダウンロードのページを開きます。"
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' A failed launch is shown to the user in a message box, but it still counts as OK.
            System.Diagnostics.Process.Start(ZipCompressDownloadPage)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
