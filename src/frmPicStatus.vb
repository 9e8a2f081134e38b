' Progress dialog for photo copy, move, paste and album-save work. Load picks the caption from
' cPublicVar.empicStatusFrom, so the caller must set that value before the form is first shown.
' The abort button only raises the shared cPublicVar.m_FlagBreak flag; the form itself stops
' nothing and stays open.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 写真のコピー・移動・貼り付け・アルバム保存の進み具合。呼び出し側が cPublicVar.empicStatusFrom を設定して
''' Show し、cAlbum1.UpdateStatus(PicStatus, 割合) で帯を描く（UpdateStatus が emPercent に百分率を残す）。
''' 「中止」は cPublicVar.m_FlagBreak を立てる。lblGroupNum は保存中のグループ（n/N グループ）を示す。
''' </summary>
Public Class frmPicStatus
    Inherits System.Windows.Forms.Form

    ''' <summary>最後に描いた百分率（cAlbum1.UpdateStatus が書く）。再描画に使う。</summary>
    Public emPercent As Integer

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents PicStatus As System.Windows.Forms.PictureBox
    Friend WithEvents lblGroupNum As System.Windows.Forms.Label
    Friend WithEvents cmdAbort As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.PicStatus = New System.Windows.Forms.PictureBox()
        Me.lblGroupNum = New System.Windows.Forms.Label()
        Me.cmdAbort = New System.Windows.Forms.Button()
        CType(Me.PicStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(330, 18)
        Me.lblMessage.Text = "しばらくお待ちください。"
        '
        'PicStatus
        '
        Me.PicStatus.BackColor = System.Drawing.Color.White
        Me.PicStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicStatus.Location = New System.Drawing.Point(14, 36)
        Me.PicStatus.Name = "PicStatus"
        Me.PicStatus.Size = New System.Drawing.Size(330, 22)
        Me.PicStatus.TabStop = False
        '
        'lblGroupNum
        '
        Me.lblGroupNum.Location = New System.Drawing.Point(14, 66)
        Me.lblGroupNum.Name = "lblGroupNum"
        Me.lblGroupNum.Size = New System.Drawing.Size(200, 18)
        Me.lblGroupNum.Text = String.Empty
        Me.lblGroupNum.Visible = False
        '
        'cmdAbort
        '
        Me.cmdAbort.Location = New System.Drawing.Point(264, 66)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.Size = New System.Drawing.Size(80, 26)
        Me.cmdAbort.Text = "中止"
        '
        'frmPicStatus
        '
        Me.ClientSize = New System.Drawing.Size(358, 102)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.PicStatus)
        Me.Controls.Add(Me.lblGroupNum)
        Me.Controls.Add(Me.cmdAbort)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPicStatus"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "処理中"
        CType(Me.PicStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPicStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs once per instance, before the form is first shown, so the bar starts from 0
        ' rather than from a previous value.
        emPercent = 0
        ' Any value not listed keeps the current caption, which is "処理中" on a fresh form.
        Select Case cPublicVar.empicStatusFrom
            Case cPublicVar.picStatusFrom.MM_FileCopy : Me.Text = "写真のコピー中"
            Case cPublicVar.picStatusFrom.MM_FileSave : Me.Text = "アルバムデータの保存中"
            Case cPublicVar.picStatusFrom.MM_ThumbnailPicCopy : Me.Text = "写真のコピー中"
            Case cPublicVar.picStatusFrom.MM_ThumbnailPicMove : Me.Text = "写真の移動中"
            Case cPublicVar.picStatusFrom.MM_MultiPicCopy : Me.Text = "写真のコピー中"
            Case cPublicVar.picStatusFrom.MM_MultiPicPaste : Me.Text = "写真の貼り付け中"
        End Select
    End Sub

    Private Sub cmdAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAbort.Click
        ' The form does not close here; ending the work is left to whatever code reads this flag.
        cPublicVar.m_FlagBreak = True
    End Sub

End Class
End Namespace
