' Builds a fixed-size help dialog entirely in code. It holds one read-only, vertically scrolling,
' multi-line text box with the usage text and a single close button. The dialog only displays
' information and sets no result for its caller.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' おまかせ自動レベル補正の使い方の説明。
''' </summary>
Friend Class frmAutoLevelCorrectHelp
    Inherits System.Windows.Forms.Form

    Private WithEvents btnClose As Button

    ''' <summary>
    ''' Controls are placed with hard-coded pixel bounds that fit the 480 by 300 client size set at
    ''' the end, so changing one means rechecking the others.
    ''' </summary>
    Public Sub New()
        Me.Text = "おまかせ自動レベル補正の使い方"
        Dim txt As New TextBox()
        txt.Multiline = True
        txt.ReadOnly = True
        txt.ScrollBars = ScrollBars.Vertical
        txt.Text = "■おまかせ自動レベル補正" & vbCrLf & _
            "写真の明るさの分布（ヒストグラム）を解析し、黒潰れ（暗すぎる部分）や白とび（明るすぎる部分）がある写真を見つけて、" & _
            "明るさの範囲を広げる補正（レベル補正）と、中間の明るさを整える補正（ガンマ補正）を行います。" & vbCrLf & vbCrLf & _
            "■手順" & vbCrLf & _
            "1. 補正の方法（簡易補正・標準補正）と対象の写真を選び、解析します。" & vbCrLf & _
            "2. 補正が必要と判定された写真が一覧に表示されます。一覧で写真を選ぶと、補正前と補正後の画像を見比べられます。" & _
            "画像をダブルクリックすると大きく表示します。" & vbCrLf & _
            "3. 補正しない写真は「補正しない」にできます。" & vbCrLf & _
            "4. 「補正実行」で、一覧の写真を補正します。" & vbCrLf & vbCrLf & _
            "■解析の条件" & vbCrLf & _
            "「解析条件の変更」で、補正が必要と判定する明るさの範囲や、ガンマ補正を行うかどうかを変えられます。" & _
            "条件を変えると写真を解析し直します。"
        txt.SetBounds(12, 12, 456, 240)
        btnClose = New Button() : btnClose.Text = "閉じる" : btnClose.SetBounds(388, 262, 80, 26)
        Me.Controls.AddRange(New Control() {txt, btnClose})
        ' The close button is both AcceptButton and CancelButton, so Enter and Esc also close the
        ' dialog.
        Me.AcceptButton = btnClose
        Me.CancelButton = btnClose
        Me.ClientSize = New Size(480, 300)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace
