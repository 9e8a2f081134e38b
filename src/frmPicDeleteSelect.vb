' Asks whether the Delete key should remove the picture selected in the album pane or the one
' selected in the thumbnail pane. Load enables each choice from the selection state in cPublicVar.
' OK writes the choice to Thumbnail.FlagDeleteSelect and OK to cDrawPicture.m_ReturnDialog, and
' every other way out leaves Cancel.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Delete キーで、アルバム欄の写真とサムネイル欄の写真のどちらを削除するかを尋ねる（Thumbnail.KeyDown.vb）。
''' 選んだ方を Thumbnail.FlagDeleteSelect に、結果を cDrawPicture.m_ReturnDialog に残す。
''' </summary>
Public Class frmPicDeleteSelect
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents OptAlbumPicture As System.Windows.Forms.RadioButton
    Friend WithEvents OptThumbNailPicture As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.OptAlbumPicture = New System.Windows.Forms.RadioButton()
        Me.OptThumbNailPicture = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 14)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(330, 18)
        Me.lblMessage.Text = "どちらの写真を削除しますか？"
        '
        'OptAlbumPicture
        '
        Me.OptAlbumPicture.Checked = True
        Me.OptAlbumPicture.Location = New System.Drawing.Point(26, 40)
        Me.OptAlbumPicture.Name = "OptAlbumPicture"
        Me.OptAlbumPicture.Size = New System.Drawing.Size(320, 20)
        Me.OptAlbumPicture.Text = "アルバム欄で選択している写真（アルバムから外す）"
        '
        'OptThumbNailPicture
        '
        Me.OptThumbNailPicture.Location = New System.Drawing.Point(26, 64)
        Me.OptThumbNailPicture.Name = "OptThumbNailPicture"
        Me.OptThumbNailPicture.Size = New System.Drawing.Size(320, 20)
        Me.OptThumbNailPicture.Text = "サムネイル欄で選択している写真（ファイルを削除）"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(176, 96)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "削除"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(264, 96)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmPicDeleteSelect
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(362, 134)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.OptAlbumPicture)
        Me.Controls.Add(Me.OptThumbNailPicture)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPicDeleteSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "写真の削除"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPicDeleteSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cancel is preset so that the title-bar close also reports Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' アルバム欄で写真を選んでいなければ、サムネイル欄の写真を既定にする。
        OptAlbumPicture.Enabled = cPublicVar.m_FlagPicSelected
        If cPublicVar.m_FlagPicSelected Then
            OptAlbumPicture.Checked = True
        Else
            OptThumbNailPicture.Checked = True
        End If
        ' The thumbnail choice is enabled only when m_SelectedTotalNum is above 0.
        OptThumbNailPicture.Enabled = (cPublicVar.m_SelectedTotalNum > 0)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Any state other than the album option checked maps to the thumbnail choice.
        If OptAlbumPicture.Checked Then
            Thumbnail.FlagDeleteSelect = cPublicVar.EnumDeleteSelect.MM_AlbumPicture
        Else
            Thumbnail.FlagDeleteSelect = cPublicVar.EnumDeleteSelect.MM_ThumbNailPicture
        End If
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Esc also reaches this handler, because btnCancel is the form's CancelButton.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
