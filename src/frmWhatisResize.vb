' Help dialog with a title and a fixed explanatory message.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' フォルダ内画像の一括リサイズの説明（frmThumbNailResize の「リサイズとは？」）。
''' </summary>
Friend Class frmWhatisResize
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
        Me.lblTitle.Text = "リサイズとは？"
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(18, 44)
        Me.lblMessage.Size = New System.Drawing.Size(540, 190)
        Me.lblMessage.Text = "リサイズとは、画像の大きさ(縦×横のピクセル数)を小さくしたり、JPEG画像の保存品質を" & ControlChars.CrLf & _
            "下げたりして、画像ファイルの容量を減らすことです。" & ControlChars.CrLf & _
            "" & ControlChars.CrLf & _
            "・デジタルカメラの写真は、そのままではメールやアルバムデータには大きすぎることがあります。" & ControlChars.CrLf & _
            "・リサイズすると、メールでの送付やホームページへの掲載、保存先の空き容量の節約に役立ちます。" & ControlChars.CrLf & _
            "・一度小さくした画像を元の大きさに戻すことはできません。元の画像を残したい場合は、" & ControlChars.CrLf & _
            "　保存先を「新設フォルダ」や「保存先指定」にするか、「別名保存」を選んで下さい。" & ControlChars.CrLf & _
            "" & ControlChars.CrLf & _
            "①対象の画像 → ②リサイズ設定 → ③保存先 → ④保存方法の順に設定し、" & ControlChars.CrLf & _
            "「リサイズ設定確認画面へ」で内容を確認してからリサイズを実行します。"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(470, 246)
        Me.btnClose.Size = New System.Drawing.Size(90, 26)
        Me.btnClose.Text = "閉じる"
        '
        'frmWhatisResize
        '
        Me.AcceptButton = Me.btnClose
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(576, 284)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "リサイズとは？"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Enter and Esc both click this button, so DoOpacity runs on those closes too.
        cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

End Class
End Namespace
