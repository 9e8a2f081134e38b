' About box. Load shows mFileSave.NewVersion without a leading "Pro", picks the licence text from
' cPublicVar.m_FlagPassWord, and shows an icon. OK is both the accept and the cancel button, so
' Enter and Esc both close it.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' バージョン情報：ソフトの名前、バージョン（mFileSave.NewVersion）と、体験版か製品版か（m_FlagPassWord）。
''' </summary>
Public Class frmVersion
    Inherits System.Windows.Forms.Form

    Friend WithEvents PicIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblLicense As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.PicIcon = New System.Windows.Forms.PictureBox()
        Me.lblProductName = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblLicense = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        CType(Me.PicIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicIcon
        '
        Me.PicIcon.Location = New System.Drawing.Point(16, 16)
        Me.PicIcon.Name = "PicIcon"
        Me.PicIcon.Size = New System.Drawing.Size(48, 48)
        Me.PicIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicIcon.TabStop = False
        '
        'lblProductName
        '
        Me.lblProductName.Font = New System.Drawing.Font(Me.Font.FontFamily, 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblProductName.Location = New System.Drawing.Point(76, 16)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(280, 22)
        Me.lblProductName.Text = "フリー版フォトマスターII Pro"
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(78, 42)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(278, 18)
        '
        'lblLicense
        '
        Me.lblLicense.Location = New System.Drawing.Point(78, 64)
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.Size = New System.Drawing.Size(278, 18)
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(276, 94)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'frmVersion
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(372, 132)
        Me.Controls.Add(Me.PicIcon)
        Me.Controls.Add(Me.lblProductName)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblLicense)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVersion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "バージョン情報"
        CType(Me.PicIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmVersion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' NewVersion は "ProVer3.06.35" の形。"Ver3.06.35" として示す。
        Dim strVersion As String = mFileSave.NewVersion
        ' Substring(3) drops exactly three characters, and only when the string starts with Pro;
        ' any other string is shown unchanged.
        If strVersion.StartsWith("Pro") Then strVersion = strVersion.Substring(3)
        lblVersion.Text = "バージョン：" & strVersion
        If cPublicVar.m_FlagPassWord Then
            lblLicense.Text = "製品版（機能制限解除済み）"
        Else
            lblLicense.Text = "体験版"
        End If
        ' The system application icon is set first as a fallback, and Thumbnail.Icon replaces it
        ' when set. A failure in either conversion leaves whatever image was already assigned.
        Try
            PicIcon.Image = System.Drawing.SystemIcons.Application.ToBitmap()
            If Thumbnail.Icon IsNot Nothing Then PicIcon.Image = Thumbnail.Icon.ToBitmap()
        Catch
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
End Namespace
