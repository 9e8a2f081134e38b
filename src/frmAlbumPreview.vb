' Previews the first page of the chosen album data in a fixed dialog. Load clears the two name
' labels. Shown then calls cAlbumAddPreview.AlbumPreview, sets FlagShown and repaints PicView,
' whose Paint handler draws through cAlbumAddPreview.DrawAlbumPreview. FormClosed calls
' DeletehAlbumPreviewBitmap, releasing the preview bitmap when the window closes.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムデータ欄で選んだアルバムデータの1ページ目を、開かずに縮小表示する（cAlbumAddPreview.AlbumPreview が
''' 読み込んで lblAlbumDataName / lblLayoutName を書き、m_hAlbumPreviewBitmap を作る。PicView に
''' cAlbumAddPreview.DrawAlbumPreview で描く）。
''' </summary>
Public Class frmAlbumPreview
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblAlbumDataCaption As System.Windows.Forms.Label
    Friend WithEvents lblAlbumDataName As System.Windows.Forms.Label
    Friend WithEvents lblLayoutCaption As System.Windows.Forms.Label
    Friend WithEvents lblLayoutName As System.Windows.Forms.Label
    Friend WithEvents PicView As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

    ''' <summary>
    ''' False until Shown has finished its load attempt, so paints that arrive earlier draw nothing.
    ''' It is set True even when the load threw.
    ''' </summary>
    Private FlagShown As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblAlbumDataCaption = New System.Windows.Forms.Label()
        Me.lblAlbumDataName = New System.Windows.Forms.Label()
        Me.lblLayoutCaption = New System.Windows.Forms.Label()
        Me.lblLayoutName = New System.Windows.Forms.Label()
        Me.PicView = New System.Windows.Forms.PictureBox()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.PicView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblAlbumDataCaption
        '
        Me.lblAlbumDataCaption.Location = New System.Drawing.Point(12, 12)
        Me.lblAlbumDataCaption.Name = "lblAlbumDataCaption"
        Me.lblAlbumDataCaption.Size = New System.Drawing.Size(90, 18)
        Me.lblAlbumDataCaption.Text = "アルバムデータ："
        '
        'lblAlbumDataName
        '
        Me.lblAlbumDataName.AutoEllipsis = True
        Me.lblAlbumDataName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAlbumDataName.Location = New System.Drawing.Point(104, 10)
        Me.lblAlbumDataName.Name = "lblAlbumDataName"
        Me.lblAlbumDataName.Size = New System.Drawing.Size(300, 20)
        '
        'lblLayoutCaption
        '
        Me.lblLayoutCaption.Location = New System.Drawing.Point(12, 38)
        Me.lblLayoutCaption.Name = "lblLayoutCaption"
        Me.lblLayoutCaption.Size = New System.Drawing.Size(90, 18)
        Me.lblLayoutCaption.Text = "レイアウト："
        '
        'lblLayoutName
        '
        Me.lblLayoutName.AutoEllipsis = True
        Me.lblLayoutName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLayoutName.Location = New System.Drawing.Point(104, 36)
        Me.lblLayoutName.Name = "lblLayoutName"
        Me.lblLayoutName.Size = New System.Drawing.Size(300, 20)
        '
        'PicView
        '
        Me.PicView.BackColor = System.Drawing.Color.White
        Me.PicView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicView.Location = New System.Drawing.Point(66, 66)
        Me.PicView.Name = "PicView"
        Me.PicView.Size = New System.Drawing.Size(283, 400)
        Me.PicView.TabStop = False
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(324, 476)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.Text = "閉じる"
        '
        'frmAlbumPreview
        '
        Me.AcceptButton = Me.btnClose
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(416, 512)
        Me.Controls.Add(Me.lblAlbumDataCaption)
        Me.Controls.Add(Me.lblAlbumDataName)
        Me.Controls.Add(Me.lblLayoutCaption)
        Me.Controls.Add(Me.lblLayoutName)
        Me.Controls.Add(Me.PicView)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlbumPreview"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "アルバムデータのプレビュー"
        CType(Me.PicView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmAlbumPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FlagShown = False
        lblAlbumDataName.Text = String.Empty
        lblLayoutName.Text = String.Empty
    End Sub

    Private Sub frmAlbumPreview_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Paints the form before the load blocks the UI thread, so the window is not blank while
        ' the wait cursor shows.
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            ' 選んだアルバムデータを読み、1ページ目の縮小画像を作る。
            cAlbumAddPreview.AlbumPreview()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        FlagShown = True
        ' Forces the first paint that draws, now that FlagShown is True.
        PicView.Refresh()
    End Sub

    Private Sub PicView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicView.Paint
        If FlagShown = False Then Exit Sub
        Try
            ' Exceptions while drawing are caught and ignored, leaving whatever PicView already
            ' shows.
            cAlbumAddPreview.DrawAlbumPreview(PicView, e.Graphics)
        Catch
        End Try
    End Sub

    Private Sub frmAlbumPreview_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        cAlbumAddPreview.DeletehAlbumPreviewBitmap()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace
