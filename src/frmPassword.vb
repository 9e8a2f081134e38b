' Unlocks the program's full functions when the user enters the right password, or lets the user
' continue in trial mode. Unlocking compares the cleaned-up input with a constant. On a match it
' sets m_FlagPassWord, stores the input in the passphotomasterPro registry value and opens
' Thumbnail. On a mismatch it blanks that value. The trial button clears the flag and opens Limit,
' and Enter in the text box triggers the unlock button.
Option Explicit On

Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
Friend Class frmPassword
    Inherits System.Windows.Forms.Form

    '購入者、Password Ｎｏ.２
    Private Const gCONPassWord2 As String = "YOUR-UNLOCK-PASSWORD"

    Private Sub btnUnLock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUnLock.Click
        Dim RegK As RegistryKey
        Dim FlagUnLock As Boolean
        Dim strInput As String

        ' The key is opened writable. If it is missing it is created instead, so RegK is set for
        ' the SetValue calls in both branches.
        RegK = Registry.CurrentUser.OpenSubKey( _
        "Software\VB and VBA Program Settings\Civil_Works_PhotoMasterNet\Startup", True)

        'レジストリが存在しないときは書き込み可能で追加作成する
        If RegK Is Nothing Then
            RegK = Registry.CurrentUser.CreateSubKey( _
            "Software\VB and VBA Program Settings\Civil_Works_PhotoMasterNet\Startup")
        End If

        '入力値をチェック
        FlagUnLock = False
        'Trim後、最後の文字数が2以上の時、最後の文字が半角スぺースの時無視
        strInput = Trim(TextPassword.Text)
        'Trim後、最後の文字が改行コード(0D0A)の時無視
        If strInput.Length >= 2 AndAlso strInput.Substring(strInput.Length - 2, 2) = vbCrLf Then
            ' Trim removes spaces only, so a trailing CRLF, LF or CR is stripped here one at a
            ' time. For example, "abc" & vbCrLf becomes "abc", and the two checks below then find
            ' nothing more to remove.
            strInput = strInput.Substring(0, strInput.Length - 2)
        End If
        'Trim後、最後の文字がLF(0A)の時無視
        If strInput.Length >= 1 AndAlso strInput.Substring(strInput.Length - 1, 1) = vbLf Then
            strInput = strInput.Substring(0, strInput.Length - 1)
        End If
        'Trim後、最後の文字がCR(OD)の時無視
        If strInput.Length >= 1 AndAlso strInput.Substring(strInput.Length - 1, 1) = vbCr Then
            strInput = strInput.Substring(0, strInput.Length - 1)
        End If
        ' The input must match the constant exactly once the steps above are done.
        If strInput = gCONPassWord2 Then FlagUnLock = True
        If FlagUnLock = True Then
            MessageBox.Show("正しいパスワードです。機能制限を解除します。お買い上げありがとうこざいました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            m_FlagPassWord = True
            RegK.SetValue("passphotomasterPro", strInput)
            RegK.Close()

            ' DoOpacity runs before Close. DoEvents then lets the close finish before Thumbnail is
            ' shown.
            DoOpacity(Me)
            Me.Close()
            System.Windows.Forms.Application.DoEvents()
            Thumbnail.Show()
        Else
            'パスワード記入レジストリーをクリア
            RegK.SetValue("passphotomasterPro", String.Empty)
            ' A wrong entry also blanks any value stored earlier, so the registry keeps no
            ' password after a failed attempt.
            RegK.Close()

            '入力間違いの場合
            MessageBox.Show("パスワードが違います。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextPassword.Text = String.Empty
            TextPassword.Select()
        End If

    End Sub

    Private Sub btnTrial_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTrial.Click
        ' Trial mode leaves m_FlagPassWord False, which the save dialog checks to refuse saving.
        m_FlagPassWord = False
        DoOpacity(Me)
        Me.Close()
        Limit.Show()
    End Sub

    Private Sub Picture1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.Click
        Dim Proc As New System.Diagnostics.Process
        Proc.StartInfo.FileName = "http://www.lanraren.example/"
        Proc.Start()
    End Sub
    Private Sub TextPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextPassword.KeyPress
        'Passwordの正否テスト
        Select Case e.KeyChar
            ' Enter is swallowed so it inserts nothing, and it only triggers the unlock button
            ' while that button is enabled.
            Case ControlChars.Cr
                e.Handled = True
                If btnUnLock.Enabled Then btnUnLock.PerformClick()
        End Select
    End Sub

    Private Sub Password_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Form opacity runs from 0 to 1, and values above 1 are treated as fully opaque.
        Opacity = 100
    End Sub
End Class
End Namespace
