' Asks whether to register the current rename settings as the default or to load the saved
' default. The answer goes back through a shared field on frmThumbNailRename; this form saves and
' reads nothing itself.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' ファイル名の一括リネームの「既定登録/読込」：現在のリネーム設定を既定として登録するか、
''' 登録してある既定の設定を読み込むかを選ぶ。選択は frmThumbNailRename.emFlagRegRead
''' （MM_Reg／MM_Read、閉じただけなら MM_None）。
''' </summary>
Friend Class frmReNameSettingRegRead
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnReg As System.Windows.Forms.Button
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnReg = New System.Windows.Forms.Button()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 14)
        Me.lblMessage.Size = New System.Drawing.Size(360, 44)
        Me.lblMessage.Text = "現在のリネーム設定を既定の設定として登録するか、" & ControlChars.CrLf & _
            "登録してある既定の設定を読み込むかを選んで下さい。"
        '
        'btnReg
        '
        Me.btnReg.Location = New System.Drawing.Point(16, 68)
        Me.btnReg.Size = New System.Drawing.Size(150, 28)
        Me.btnReg.Text = "現在の設定を登録(&R)"
        '
        'btnRead
        '
        Me.btnRead.Location = New System.Drawing.Point(172, 68)
        Me.btnRead.Size = New System.Drawing.Size(150, 28)
        Me.btnRead.Text = "既定の設定を読込(&L)"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(292, 108)
        Me.btnCancel.Size = New System.Drawing.Size(84, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmReNameSettingRegRead
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 146)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnReg)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "既定登録/読込"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmReNameSettingRegRead_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ボタン以外で閉じたときは何もしない
        frmThumbNailRename.emFlagRegRead = frmThumbNailRename.EnumRegRead.MM_None
    End Sub

    ''' <summary>
    ''' The choice is written before Close, so the field already holds it when the form closes.
    ''' </summary>
    Private Sub btnReg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReg.Click
        frmThumbNailRename.emFlagRegRead = frmThumbNailRename.EnumRegRead.MM_Reg
        Me.Close()
    End Sub

    Private Sub btnRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRead.Click
        frmThumbNailRename.emFlagRegRead = frmThumbNailRename.EnumRegRead.MM_Read
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets MM_None again, matching what Load set, so both Cancel and Esc report no action.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        frmThumbNailRename.emFlagRegRead = frmThumbNailRename.EnumRegRead.MM_None
        Me.Close()
    End Sub

End Class
End Namespace
