' Shows one bitmap full-window in a zoomed picture box on a black background. It reloads the
' picture from its owner each time it becomes visible. The owner's picture-kind setting picks the
' after- or before-correction handle, and the title shows which one. Esc, a double-click or the
' window's close box ends it, and the Image it made is disposed on close and before each reload.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
''' <summary>
''' おまかせ自動レベル補正: 一覧で選んだ写真の補正前（hBitmapCorrectBefore）か補正後
''' （hBitmapCorrectAfter）を、開いた画面（frmAutoLevelCorrect）の emPicKind に従って大きく表示する。
''' </summary>
Friend Class frmAutoLevelCorrectPreview
    Inherits System.Windows.Forms.Form

    Private WithEvents picView As PictureBox

    Public Sub New()
        Me.Text = "プレビュー"
        picView = New PictureBox()
        picView.Dock = DockStyle.Fill
        picView.BackColor = Color.Black
        picView.SizeMode = PictureBoxSizeMode.Zoom
        Me.Controls.Add(picView)
        Me.ClientSize = New Size(800, 600)
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        ' KeyPreview lets the form receive Esc in KeyDown even while the picture box has focus.
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' Runs on every show, so a reused instance always displays the owner's current handle.
    ''' Disposing the old Image first releases the bitmap from the previous show.
    ''' </summary>
    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        If picView.Image IsNot Nothing Then
            picView.Image.Dispose()
            picView.Image = Nothing
        End If
        Dim h As Integer = 0
        ' If the owner is missing or is not frmAutoLevelCorrect, h stays 0 and the box stays
        ' empty.
        Dim frm As frmAutoLevelCorrect = TryCast(Me.Owner, frmAutoLevelCorrect)
        If frm IsNot Nothing Then
            If frm.emPicKind = frmAutoLevelCorrect.EnumPicKind.MM_AfterCorrect Then
                h = frm.hBitmapCorrectAfter
                Me.Text = "プレビュー（補正後）"
            Else
                h = frm.hBitmapCorrectBefore
                Me.Text = "プレビュー（補正前）"
            End If
        End If
        ' A zero handle means nothing to show, so GetBitmapImage is called only for a nonzero one.
        If h <> 0 Then picView.Image = cDrawPicture.GetBitmapImage(h)
    End Sub

    Private Sub frm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub picView_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles picView.DoubleClick
        Me.Close()
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If picView.Image IsNot Nothing Then
            picView.Image.Dispose()
            picView.Image = Nothing
        End If
    End Sub

End Class
End Namespace
