' A fixed help dialog about resizing panorama images separately. Its close button carries
' DialogResult.Cancel and calls cAlbum1.DoOpacity(Me) before Close.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' フォルダ内画像の一括リサイズで、パノラマ(合成)写真を通常の写真と別の条件でリサイズする設定の説明（frmThumbNailResize の Help）。
''' </summary>
Friend Class frmPanoramaRef
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(16, 14)
        Me.lblTitle.Text = "パノラマ(合成)写真は別設定にする"
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(18, 44)
        Me.lblMessage.Size = New System.Drawing.Size(540, 160)
        Me.lblMessage.Text = "複数の写真をつなぎ合わせたパノラマ(合成)写真は、通常の写真より横(または縦)に長いため、" & ControlChars.CrLf & _
            "通常の写真と同じサイズを指定すると、細長く小さな画像になってしまいます。" & ControlChars.CrLf & _
            "" & ControlChars.CrLf & _
            "このチェックを入れると「②リサイズ設定(パノラマ合成写真)」のタブが表示され、" & ControlChars.CrLf & _
            "パノラマ(合成)写真だけを別のサイズ・保存品質でリサイズできます。" & ControlChars.CrLf & _
            "" & ControlChars.CrLf & _
            "縦横とも300ピクセル以上で、縦横比が一般的な写真(4:3、3:2、16:9、5:4、1:1、2:1)や" & ControlChars.CrLf & _
            "画面の大きさと異なる画像を、パノラマ(合成)写真として扱います。"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(470, 216)
        Me.btnClose.Size = New System.Drawing.Size(90, 26)
        Me.btnClose.Text = "閉じる"
        '
        'frmPanoramaRef
        '
        Me.AcceptButton = Me.btnClose
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(576, 254)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "パノラマ(合成)写真の別設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

End Class
End Namespace
