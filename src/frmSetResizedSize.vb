' Shows fixed advice on picture sizes for each use, in a dialog that closes from its one button.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' リサイズする大きさの目安（frmThumbNailResize・frmEasyResizeSetting の「適正サイズの目安とは?」）。
''' </summary>
Friend Class frmSetResizedSize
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
        Me.lblTitle.Text = "適正サイズの目安とは?"
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(18, 44)
        Me.lblMessage.Size = New System.Drawing.Size(540, 180)
        Me.lblMessage.Text = "用途に応じた画像サイズ(長辺×短辺 pixel)の目安は次のとおりです。" & ControlChars.CrLf & _
            "" & ControlChars.CrLf & _
            "　・メールへの添付、携帯端末での閲覧 ・・・・・・・・・  640×480 ～  800×600" & ControlChars.CrLf & _
            "　・ホームページへの掲載、画面での閲覧 ・・・・・・・・  800×600 ～ 1024×768" & ControlChars.CrLf & _
            "　・工事写真(黒板の文字が読める大きさ) ・・・・・・・ 1280×960 ～ 2048×1536" & ControlChars.CrLf & _
            "　・A4判以上の印刷 ・・・・・・・・・・・・・・・・・ 2048×1536 以上" & ControlChars.CrLf & _
            "" & ControlChars.CrLf & _
            "工事写真は、提出先の要領で定められた有効画素数(100万～300万画素程度)を" & ControlChars.CrLf & _
            "確認のうえ、黒板の文字が判読できる大きさを選んで下さい。" & ControlChars.CrLf & _
            "元の画像より大きなサイズを指定しても、画質はよくなりません。"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(470, 236)
        Me.btnClose.Size = New System.Drawing.Size(90, 26)
        Me.btnClose.Text = "閉じる"
        '
        'frmSetResizedSize
        '
        Me.AcceptButton = Me.btnClose
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(576, 274)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "適正サイズの目安"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Enter and Esc both run this handler, because btnClose is both AcceptButton and
        ' CancelButton.
        cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

End Class
End Namespace
