Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
''' <summary>
''' ライセンスの登録（体験版の情報 frmInfo の「ライセンス登録」）：お買い上げのときに知らされたパスワードを
''' 入れる。パスワードの確かめ方は起動時のパスワード画面（frmPassword）と同じで、プログラムのパスワード
''' （cPassword.m_strPassWord）と一致したときだけ、登録（HKEY_CURRENT_USER の cPassword.m_PassWordKeyName の
''' m_PasswordValueName）して cPublicVar.m_FlagPassWord を True にする。一致しなければ何も登録しない。
''' </summary>
Public Class frmRegLicense
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents TextPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.TextPassword = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 14)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(360, 34)
        Me.lblMessage.Text = "ライセンスのパスワードを入力してください。" & vbCrLf & "（お買い上げの際にお知らせしたパスワードです。）"
        '
        'TextPassword
        '
        Me.TextPassword.Location = New System.Drawing.Point(18, 54)
        Me.TextPassword.Name = "TextPassword"
        Me.TextPassword.Size = New System.Drawing.Size(358, 19)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(206, 86)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "登録"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(294, 86)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmRegLicense
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 124)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.TextPassword)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegLicense"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ライセンス登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmRegLicense_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        TextPassword.Text = String.Empty
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' 前後の空白と、末尾の改行（貼り付けで付くもの）は無視する（frmPassword と同じ）。
        Dim strInput As String = cPassword.GetTrimmedSubPassWord(Trim(TextPassword.Text))

        If strInput <> String.Empty AndAlso String.Equals(strInput, cPassword.m_strPassWord) Then
            Dim RegK As RegistryKey = Registry.CurrentUser.OpenSubKey(cPassword.m_PassWordKeyName, True)
            If RegK Is Nothing Then RegK = Registry.CurrentUser.CreateSubKey(cPassword.m_PassWordKeyName)
            RegK.SetValue(cPassword.m_PasswordValueName, strInput)
            RegK.Close()
            cPublicVar.m_FlagPassWord = True
            MessageBox.Show("正しいパスワードです。機能制限を解除します。お買い上げありがとうこざいました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("パスワードが違います。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextPassword.Text = String.Empty
            TextPassword.Select()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
