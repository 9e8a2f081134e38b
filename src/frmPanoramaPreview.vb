' Shows the composite image whose path is in frmMakePanorama.PanoramaPreviewstrFilePath, zoomed to
' fit, and remembers the window's placement in cPublicVar between openings. Load restores the
' saved bounds, or centres the window when they are unusable. Each time the form becomes visible
' it reloads the image, and FormClosed saves the placement and frees the image.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' パノラマ写真の確認: frmMakePanorama が作った合成画像（PanoramaPreviewstrFilePath）を窓一杯に
''' 表示する。窓の位置と大きさは m_frmPanoramaPreview* に残す。
''' </summary>
Friend Class frmPanoramaPreview
    Inherits System.Windows.Forms.Form

    Private WithEvents picView As PictureBox
    Private WithEvents btnClose As Button
    Private pnlUnder As Panel

    Public Sub New()
        Me.Text = "パノラマ写真のプレビュー"
        picView = New PictureBox()
        picView.Dock = DockStyle.Fill
        picView.BackColor = Color.White
        picView.SizeMode = PictureBoxSizeMode.Zoom
        pnlUnder = New Panel()
        pnlUnder.Dock = DockStyle.Bottom
        pnlUnder.Height = 40
        btnClose = New Button() : btnClose.Text = "閉じる" : btnClose.SetBounds(0, 7, 80, 26)
        btnClose.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        pnlUnder.Controls.Add(btnClose)
        ' picView is added before pnlUnder, so docking lays out the bottom panel first and the
        ' fill area ends above it.
        Me.Controls.Add(picView)
        Me.Controls.Add(pnlUnder)
        Me.CancelButton = btnClose
        Me.ClientSize = New Size(800, 500)
        Me.ShowInTaskbar = False
        ' Manual placement leaves the position to the SetBounds call in Load.
        Me.StartPosition = FormStartPosition.Manual
        btnClose.Left = pnlUnder.ClientSize.Width - btnClose.Width - 10
    End Sub

    Private Sub frm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Saved bounds are used only if they are larger than 200 by 150 and their top-left corner
        ' lies in some screen's working area. A corner on a monitor that is not present fails this
        ' test, and the window is centred instead.
        If cPublicVar.m_frmPanoramaPreviewWidth > 200 AndAlso cPublicVar.m_frmPanoramaPreviewHeight > 150 AndAlso _
           Screen.AllScreens.Any(Function(s) s.WorkingArea.Contains(cPublicVar.m_frmPanoramaPreviewLeft, cPublicVar.m_frmPanoramaPreviewTop)) Then
            Me.SetBounds(cPublicVar.m_frmPanoramaPreviewLeft, cPublicVar.m_frmPanoramaPreviewTop, _
                         cPublicVar.m_frmPanoramaPreviewWidth, cPublicVar.m_frmPanoramaPreviewHeight)
            ' Maximized is applied after SetBounds, so restoring the window brings back the saved
            ' normal bounds.
            If cPublicVar.m_frmPanoramaPreviewWindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Maximized
        Else
            Dim wa As Rectangle = Screen.PrimaryScreen.WorkingArea
            ' Centres the window in the primary working area. For example, a window 816 wide on a
            ' 1920-wide area gets left (1920 - 816) \ 2 = 552.
            Me.SetBounds(wa.Left + (wa.Width - Me.Width) \ 2, wa.Top + (wa.Height - Me.Height) \ 2, Me.Width, Me.Height)
        End If
    End Sub

    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' The image is reloaded only when the form becomes visible. The previous image is disposed
        ' first, so showing the form again picks up a newer file.
        If Not Me.Visible Then Exit Sub
        If picView.Image IsNot Nothing Then
            picView.Image.Dispose()
            picView.Image = Nothing
        End If
        Dim path As String = frmMakePanorama.PanoramaPreviewstrFilePath
        ' With an empty path or a missing file, the picture stays blank.
        If path <> String.Empty AndAlso IO.File.Exists(path) Then
            ' ファイルを掴んだままにしないよう、読み込んでから複製する
            Using src As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path)))
                ' New Bitmap copies the pixels, so the stream-backed source can be disposed when
                ' the Using block ends.
                picView.Image = New Bitmap(src)
            End Using
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' A minimized window is stored as Normal, so the next opening is never minimized.
        cPublicVar.m_frmPanoramaPreviewWindowState = If(Me.WindowState = FormWindowState.Minimized, FormWindowState.Normal, Me.WindowState)
        ' Bounds are saved only in the Normal state, so closing while maximized keeps the earlier
        ' normal bounds.
        If Me.WindowState = FormWindowState.Normal Then
            cPublicVar.m_frmPanoramaPreviewLeft = Me.Left
            cPublicVar.m_frmPanoramaPreviewTop = Me.Top
            cPublicVar.m_frmPanoramaPreviewWidth = Me.Width
            cPublicVar.m_frmPanoramaPreviewHeight = Me.Height
        End If
        If picView.Image IsNot Nothing Then
            picView.Image.Dispose()
            picView.Image = Nothing
        End If
    End Sub

End Class
End Namespace
