' A fixed dialog that offers to open the viewer's download page. Load presets
' cDrawPicture.m_ReturnDialog to Cancel, and only the open button changes it to OK. The open
' button also starts the home page address through Process.Start and then closes the form.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 「画像ビューアのダウンロード」（Thumbnail.PicTagMenu.vb:462）：アルバムデータを受け取った人が見るためのビューアの
''' 案内。「ダウンロードページを開く」で作者のホームページ（Thumbnail.ButtonControl.vb の「ホームページにGO」と同じ
''' アドレス）を開く。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Public Class frmPhotomasterViewerDownLoad
    Inherits System.Windows.Forms.Form

    Private Const HomePageAddress As String = "http://www.vendor.example/"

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
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(390, 80)
        Me.lblMessage.Text = "フォトマスターのアルバムデータを、フォトマスターをお持ちでない方が見るための画像ビューアを" & _
            "無料でダウンロードできます。" & vbCrLf & vbCrLf & _
            "「ダウンロードページを開く」ボタンを押すと、ホームページを開きます。"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(176, 104)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(142, 26)
        Me.btnOK.Text = "ダウンロードページを開く"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(324, 104)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "閉じる"
        '
        'frmPhotomasterViewerDownLoad
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(422, 142)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPhotomasterViewerDownLoad"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "画像ビューアのダウンロード"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPhotomasterViewerDownLoad_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cancel is set first, so closing with Esc, the title bar or the close button reports
        ' Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Any exception from starting the process is swallowed, so OK is still reported and
            ' the form still closes when no page could be opened.
            Dim p As New System.Diagnostics.Process
            p.StartInfo.FileName = HomePageAddress
            p.Start()
        Catch
        End Try
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
End Namespace
