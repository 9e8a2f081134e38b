' A fixed help window, built wholly in the constructor, with a read-only scrolling text box of
' instructions for joining two photos by marking two matching points in each. The single button is
' both AcceptButton and CancelButton, so Enter, Esc and a click all close it.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' パノラマ写真作成の操作説明。
''' </summary>
Friend Class frmPanoramaHelp
    Inherits System.Windows.Forms.Form

    Private WithEvents btnClose As Button

    Public Sub New()
        Me.Text = "パノラマ写真作成の操作説明"
        Dim txt As New TextBox()
        txt.Multiline = True
        txt.ReadOnly = True
        txt.ScrollBars = ScrollBars.Vertical
        ' Lines are split with vbCrLf, the break a multiline TextBox shows as a new line.
        txt.Text = "■パノラマ写真の作成（２点指定）" & vbCrLf & _
            "重なる部分のある２枚の写真をつなぎ合わせて、１枚のパノラマ写真を作ります。" & vbCrLf & vbCrLf & _
            "1. 「開く」でつなぎ合わせる写真を選び、並べる順に並べます。" & vbCrLf & _
            "2. 「次へ」で、左右の写真を表示します。" & vbCrLf & _
            "3. ２枚の写真の重なる部分で、同じ場所を表す点（接合点）を、それぞれの写真に２点ずつ同じ順番でクリックして指定します。" & _
            "２点は、なるべく離れた位置を指定して下さい。指定した点はドラッグで動かせます。" & vbCrLf & _
            "4. 「プレビュー」で、つなぎ合わせた結果を確認します。右の写真は、接合点を結ぶ線の向きが左の写真と同じになるように回転して合成されます。" & vbCrLf & _
            "5. 「合成写真を保存」で、つなぎ合わせた写真を保存します。３枚以上の写真は、続けて次の写真をつなぎ合わせます。" & vbCrLf & vbCrLf & _
            "■画面の操作" & vbCrLf & _
            "マウスホイールで写真の拡大・縮小、ドラッグで表示位置の移動ができます。"
        txt.SetBounds(12, 12, 456, 240)
        ' The button's right edge at 468 lines up with the text box's right edge (12 + 456).
        btnClose = New Button() : btnClose.Text = "閉じる" : btnClose.SetBounds(388, 262, 80, 26)
        Me.Controls.AddRange(New Control() {txt, btnClose})
        Me.AcceptButton = btnClose
        Me.CancelButton = btnClose
        Me.ClientSize = New Size(480, 300)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        ' CenterParent applies when the form is shown with an owner.
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace
