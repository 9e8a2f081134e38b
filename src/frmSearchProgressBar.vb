' Shows a moving marquee bar while missing photo files are searched for, and lets the user stop
' the search. The form never ends the search or closes itself; it only writes the shared flag
' cPublicVar.m_FlagBreak.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 見つからない写真ファイルをフォルダの中から探している間の表示。「中止」で探すのをやめる（cPublicVar.m_FlagBreak）。
''' </summary>
Friend Class frmSearchProgressBar
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnAbort As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(16, 14)
        Me.Label1.Size = New System.Drawing.Size(320, 20)
        Me.Label1.Text = "ファイルを検索しています。しばらくお待ちください。"
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 40)
        Me.ProgressBar1.Size = New System.Drawing.Size(320, 18)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.btnAbort.Location = New System.Drawing.Point(236, 68)
        Me.btnAbort.Size = New System.Drawing.Size(100, 26)
        Me.btnAbort.Text = "中止"
        Me.ClientSize = New System.Drawing.Size(352, 106)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.ProgressBar1, Me.btnAbort})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmSearchProgressBar"
        Me.Text = "ファイルの検索"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmSearchProgressBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag is cleared on every load, so an earlier abort does not stop a new search.
        cPublicVar.m_FlagBreak = False
    End Sub

    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        cPublicVar.m_FlagBreak = True
        btnAbort.Enabled = False
    End Sub

End Class
End Namespace
