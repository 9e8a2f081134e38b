' New-version notice. Load writes the new and current version names into the label and the
' downloaded notes into the text box. The install button asks for confirmation, opens the home
' page, raises Thumbnail.FlagInstall and closes; the later button only closes.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 新しいバージョンのお知らせ：ダウンロードした更新情報（Thumbnail.DownLoadedNewVerName と
''' DownLoadedUpDateInfo）を示す。「更新する」はホームページ（Thumbnail.ButtonControl.vb の「ホームページにGO」と同じ
''' アドレス）を開き、更新するためにこのソフトを終わらせる（Thumbnail.FlagInstall = True で、呼び出し側が
''' 保存の確認なしに閉じる）。
''' </summary>
Public Class frmUpDateInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This address is given to Process as a file name, so the shell opens it with the default
    ''' handler.
    ''' </summary>
    Private Const HomePageAddress As String = "http://www.vendor.example/"

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents txtUpDateInfo As System.Windows.Forms.TextBox
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    Friend WithEvents btnLater As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.txtUpDateInfo = New System.Windows.Forms.TextBox()
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.btnLater = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(430, 36)
        '
        'txtUpDateInfo
        '
        Me.txtUpDateInfo.BackColor = System.Drawing.SystemColors.Window
        Me.txtUpDateInfo.Location = New System.Drawing.Point(14, 52)
        Me.txtUpDateInfo.Multiline = True
        Me.txtUpDateInfo.Name = "txtUpDateInfo"
        Me.txtUpDateInfo.ReadOnly = True
        Me.txtUpDateInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUpDateInfo.Size = New System.Drawing.Size(430, 180)
        '
        'btnInstall
        '
        Me.btnInstall.Location = New System.Drawing.Point(216, 242)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(140, 26)
        Me.btnInstall.Text = "更新する（終了します）"
        '
        'btnLater
        '
        Me.btnLater.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnLater.Location = New System.Drawing.Point(362, 242)
        Me.btnLater.Name = "btnLater"
        Me.btnLater.Size = New System.Drawing.Size(82, 26)
        Me.btnLater.Text = "後で"
        '
        'frmUpDateInfo
        '
        Me.CancelButton = Me.btnLater
        Me.ClientSize = New System.Drawing.Size(458, 280)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.txtUpDateInfo)
        Me.Controls.Add(Me.btnInstall)
        Me.Controls.Add(Me.btnLater)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpDateInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新しいバージョンのお知らせ"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmUpDateInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strNew As String = Thumbnail.DownLoadedNewVerName
        ' A missing version name becomes empty, so the Trim call below does not fail on Nothing.
        If strNew Is Nothing Then strNew = String.Empty
        ' The flag is cleared on every load, so it is True after the dialog closes only when the
        ' install was confirmed.
        Thumbnail.FlagInstall = False
        lblMessage.Text = "フリー版フォトマスターII Pro の新しいバージョン（" & strNew.Trim() & "）があります。" & vbCrLf & _
                          "（お使いのバージョン：" & mFileSave.NewVersion & "）"
        txtUpDateInfo.Text = Thumbnail.DownLoadedUpDateInfo
        ' This puts the caret at the top of the notes with nothing selected.
        txtUpDateInfo.SelectionStart = 0
        txtUpDateInfo.SelectionLength = 0
    End Sub

    Private Sub btnInstall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInstall.Click
        If MessageBox.Show("ホームページを開いて、更新のためにフォトマスターを終了します。よろしいですか？" & vbCrLf & _
                           "（作成中のアルバムデータは先に保存してください。）", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Cancel Then
            ' Cancel keeps the dialog open and leaves the flag False.
            Exit Sub
        End If
        ' A failure to start the browser is swallowed; the flag is still set and the form still
        ' closes.
        Try
            Dim p As New System.Diagnostics.Process
            p.StartInfo.FileName = HomePageAddress
            p.Start()
        Catch
        End Try
        Thumbnail.FlagInstall = True
        Me.Close()
    End Sub

    Private Sub btnLater_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLater.Click
        Me.Close()
    End Sub

End Class
End Namespace
