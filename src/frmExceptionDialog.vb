' Shows the exception stored in Thumbnail.m_Exception as text the user can copy, in a dialog that
' stays on top and appears in the taskbar. Load builds the text from that shared value, so it must
' be set before the form is shown. The form's own code neither saves data nor exits.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 処理されなかった例外の知らせ（Thumbnail.ErrorBackup.vb）：アルバムデータを自動で保存して終了することと、
''' 例外の内容（Thumbnail.m_Exception の Message / Source / StackTrace）を示す。
''' </summary>
Public Class frmExceptionDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents txtDetail As System.Windows.Forms.TextBox
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.txtDetail = New System.Windows.Forms.TextBox()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(450, 50)
        Me.lblMessage.Text = "予期しないエラーが発生したため、フォトマスターII Pro(フリー版)を終了します。" & vbCrLf & _
                             "作成中のアルバムデータは自動で保存します。次回起動時に表示される画面に従って復元して下さい。"
        '
        'txtDetail
        '
        Me.txtDetail.BackColor = System.Drawing.SystemColors.Window
        Me.txtDetail.Location = New System.Drawing.Point(14, 66)
        Me.txtDetail.Multiline = True
        Me.txtDetail.Name = "txtDetail"
        Me.txtDetail.ReadOnly = True
        Me.txtDetail.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDetail.Size = New System.Drawing.Size(450, 170)
        Me.txtDetail.WordWrap = False
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(14, 246)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(150, 26)
        Me.btnCopy.Text = "クリップボードにコピー"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(384, 246)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'frmExceptionDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(478, 284)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.txtDetail)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExceptionDialog"
        Me.ShowInTaskbar = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "フリー版フォトマスターII Pro　エラー"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmExceptionDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim info As Thumbnail.ExeptionMessage = Thumbnail.m_Exception
        txtDetail.Text = "エラー内容：" & info.Message & vbCrLf & _
                         "発生元：" & info.Source & vbCrLf & vbCrLf & _
                         info.StackTrace
        ' Puts the caret at the start with nothing selected, so the box opens at its first line.
        txtDetail.SelectionStart = 0
        txtDetail.SelectionLength = 0
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Clipboard calls can fail while another process holds the clipboard; any such error is
        ' ignored and nothing is copied.
        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(txtDetail.Text)
        Catch
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
End Namespace
