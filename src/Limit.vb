' Shows the free-version notice as a fixed, centred dialog. OK leaves m_FlagPassWord False, closes
' this form and then opens the Thumbnail window; the second button shows frmInfo modally with this
' form as owner.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' The trial notice shown when frmPassword goes on without the password (m_FlagPassWord False):
    ''' the program then runs with the free version's limits. 「OK」 opens the main window;
    ''' 「製品版のお知らせ」 shows frmInfo (the one-year period of the free version).
    ''' </summary>
    Public Class Limit
        Inherits System.Windows.Forms.Form

        Friend WithEvents lblMessage As System.Windows.Forms.Label
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnInfo As System.Windows.Forms.Button

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.lblMessage = New System.Windows.Forms.Label()
            Me.btnOK = New System.Windows.Forms.Button()
            Me.btnInfo = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'lblMessage
            '
            Me.lblMessage.Location = New System.Drawing.Point(16, 16)
            Me.lblMessage.Name = "lblMessage"
            Me.lblMessage.Size = New System.Drawing.Size(348, 64)
            Me.lblMessage.Text = "パスワードが入力されていないため、機能制限付き（フリー版）で起動します。" & _
                                 "機能制限を解除するには、製品版をご購入のうえパスワードを入力して下さい。"
            '
            'btnOK
            '
            Me.btnOK.Location = New System.Drawing.Point(264, 92)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(100, 28)
            Me.btnOK.Text = "OK"
            Me.btnOK.UseVisualStyleBackColor = True
            '
            'btnInfo
            '
            Me.btnInfo.Location = New System.Drawing.Point(16, 92)
            Me.btnInfo.Name = "btnInfo"
            Me.btnInfo.Size = New System.Drawing.Size(140, 28)
            Me.btnInfo.Text = "製品版のお知らせ"
            Me.btnInfo.UseVisualStyleBackColor = True
            '
            'Limit
            '
            Me.AcceptButton = Me.btnOK
            Me.ClientSize = New System.Drawing.Size(380, 134)
            Me.Controls.Add(Me.lblMessage)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.btnInfo)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "Limit"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "フリー版フォトマスターII Pro"
            Me.ResumeLayout(False)
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            ' Trial: the save and resize limits stay on (m_FlagPassWord stays False).
            cPublicVar.m_FlagPassWord = False
            DoOpacity(Me)
            Me.Close()
            ' DoEvents lets the messages from closing this form run before Thumbnail.Show is
            ' called.
            System.Windows.Forms.Application.DoEvents()
            Thumbnail.Show()
        End Sub

        Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInfo.Click
            frmInfo.ShowDialog(Me)
        End Sub
    End Class
End Namespace
