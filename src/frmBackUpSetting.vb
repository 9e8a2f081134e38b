' Extends the inherited backup settings dialog with one checkbox that chooses easy or full backup.
' It reads the shared cPublicVar.m_BackUpMethod when the form loads and writes it back when OK is
' clicked.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムデータの自動バックアップの設定（ステータスバー・メニューから）。自動バックアップのする・しない と
''' 間隔は、同じ設定の画面 frmSetBackUp がそのまま受け持つ。この画面はそれに、その画面の「バックグラウンドで
''' 処理する」（簡易バックアップ：表示中のグループを作業中に保存する／しないときは完全バックアップ：
''' アルバム全体をバックアップフォルダに保存する）を cPublicVar.m_BackUpMethod として加える。
''' 呼び出し側が閉じた後にタイマーとステータスバーを設定し直す。
''' </summary>
Public Class frmBackUpSetting
    Inherits frmSetBackUp

    Public Sub New()
        MyBase.New()
        Me.Name = "frmBackUpSetting"
    End Sub

    Private Sub frmBackUpSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckBox1.Checked = (cPublicVar.m_BackUpMethod = cPublicVar.EnumBackUpMethod.MM_EasyBackUp)
    End Sub

    Private Sub frmBackUpSetting_btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' An unchecked box stores full backup, so OK overwrites the earlier value even if the box
        ' was never touched.
        If CheckBox1.Checked Then
            cPublicVar.m_BackUpMethod = cPublicVar.EnumBackUpMethod.MM_EasyBackUp
        Else
            cPublicVar.m_BackUpMethod = cPublicVar.EnumBackUpMethod.MM_FullBackUp
        End If
    End Sub

End Class
End Namespace
