' Edits the subfolder exclusion settings kept in cPublicVar and reports the outcome through
' cDrawPicture.m_ReturnDialog. Load first presets Cancel and copies the current settings into the
' controls. Only an OK that passes the check writes them back and sets OK, so every other way of
' closing leaves the settings unchanged and the result Cancel.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' フォルダ内画像の一括リサイズ（サブフォルダも対象）の除外設定：名前が指定の文字で始まる
''' サブフォルダをリサイズの対象から外す。cPublicVar.m_FlagExcludeFromResize と
''' m_strExcludePrefix に入れ、m_ReturnDialog に OK、キャンセルは Cancel。
''' </summary>
Friend Class frmExcludeFromResize
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckExclude As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.CheckExclude = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckExclude
        '
        Me.CheckExclude.AutoSize = True
        Me.CheckExclude.Location = New System.Drawing.Point(16, 16)
        Me.CheckExclude.Text = "指定した文字で始まる名前のサブフォルダを除外する"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 48)
        Me.Label1.Text = "フォルダ名の先頭文字："
        '
        'txtPrefix
        '
        Me.txtPrefix.Location = New System.Drawing.Point(160, 44)
        Me.txtPrefix.Size = New System.Drawing.Size(170, 19)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(34, 74)
        Me.Label2.Size = New System.Drawing.Size(300, 30)
        Me.Label2.Text = "(例)「resize」と入力すると「resize_photo」などのフォルダ内の画像はリサイズしません。"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(160, 114)
        Me.btnOK.Size = New System.Drawing.Size(84, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(252, 114)
        Me.btnCancel.Size = New System.Drawing.Size(84, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmExcludeFromResize
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(352, 154)
        Me.Controls.Add(Me.CheckExclude)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPrefix)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "除外設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmExcludeFromResize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        CheckExclude.Checked = cPublicVar.m_FlagExcludeFromResize
        txtPrefix.Text = cPublicVar.m_strExcludePrefix
        ' The enabled state is set here directly because assigning Checked above raises
        ' CheckedChanged only when the value actually changes.
        txtPrefix.Enabled = CheckExclude.Checked
    End Sub

    Private Sub CheckExclude_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckExclude.CheckedChanged
        txtPrefix.Enabled = CheckExclude.Checked
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Turning exclusion on with a blank or whitespace-only prefix is refused, and the dialog
        ' stays open with focus in the box. With exclusion off, any text, even empty, is accepted.
        If CheckExclude.Checked AndAlso txtPrefix.Text.Trim = String.Empty Then
            MessageBox.Show("除外するフォルダ名の先頭文字を入力して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPrefix.Select()
            Exit Sub
        End If
        cPublicVar.m_FlagExcludeFromResize = CheckExclude.Checked
        ' The prefix is stored trimmed, so " resize " is saved as "resize".
        cPublicVar.m_strExcludePrefix = txtPrefix.Text.Trim
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
