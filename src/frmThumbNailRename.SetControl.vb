' Draws the close button's icon through cAlbum1 and prepares both tab pages, returning the tab
' control to its last selected tab.
Option Explicit On

Imports Microsoft.Office.Interop

Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    Private Sub btnClose_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose.Paint
        'OKボタンにアイコンを描画する
        Call cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)

    End Sub


    Private Sub SetControl()

        SetTabPage1() 'フォームのロードで呼び出し
        ' The second tab is selected while it is set up, then the previous selection is restored.
        TabControl1.SelectedIndex = 1
        SetTabPage2() 'フォームのロードで呼び出し
        TabControl1.SelectedIndex = TabControlLastSelectedIndex
    End Sub

End Class
End Namespace
