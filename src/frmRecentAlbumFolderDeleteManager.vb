Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 「最近使ったアルバムデータ」の整理：すべて消すか、見つからないアルバムデータだけを消すかを
''' cPublicVar.m_RecentAlbumFolderDeleteKind に残す（キャンセルは MM_None）。消すのは呼び出し側
''' （Thumbnail.PicAlignment.vb btnRecentAlbumFolderClean_Click）。
''' </summary>
Public Class frmRecentAlbumFolderDeleteManager
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents OptNotExist As System.Windows.Forms.RadioButton
    Friend WithEvents OptAll As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.OptNotExist = New System.Windows.Forms.RadioButton()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 14)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(360, 18)
        Me.lblMessage.Text = "「最近使ったアルバムデータ」の一覧から削除する項目を選んでください。"
        '
        'OptNotExist
        '
        Me.OptNotExist.Checked = True
        Me.OptNotExist.Location = New System.Drawing.Point(26, 40)
        Me.OptNotExist.Name = "OptNotExist"
        Me.OptNotExist.Size = New System.Drawing.Size(350, 20)
        Me.OptNotExist.Text = "見つからないアルバムデータだけを削除する"
        '
        'OptAll
        '
        Me.OptAll.Location = New System.Drawing.Point(26, 64)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.Size = New System.Drawing.Size(350, 20)
        Me.OptAll.Text = "すべての項目を削除する"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(206, 96)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "削除"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(294, 96)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmRecentAlbumFolderDeleteManager
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 134)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.OptNotExist)
        Me.Controls.Add(Me.OptAll)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecentAlbumFolderDeleteManager"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "最近使ったアルバムデータの整理"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmRecentAlbumFolderDeleteManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cPublicVar.m_RecentAlbumFolderDeleteKind = cPublicVar.EnumRecentAlbumFolderDeleteKind.MM_None
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If OptAll.Checked Then
            cPublicVar.m_RecentAlbumFolderDeleteKind = cPublicVar.EnumRecentAlbumFolderDeleteKind.MM_ALLRecentAlbumFolder
        Else
            cPublicVar.m_RecentAlbumFolderDeleteKind = cPublicVar.EnumRecentAlbumFolderDeleteKind.MM_NotExistRecentAlbumFolder
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cPublicVar.m_RecentAlbumFolderDeleteKind = cPublicVar.EnumRecentAlbumFolderDeleteKind.MM_None
        Me.Close()
    End Sub

End Class
End Namespace
