' Holds the password constants and the registry location they are stored under. It checks whether
' the measurement feature is accepted by comparing a string value under the current user's key
' with m_strMeasurePassWord. MeasurePasswordEnable uses that check to add an accepted mark to a
' menu caption, and GetTrimmedSubPassWord strips trailing line breaks from entered text.
Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
Module cPassword
    Public Const m_strPassWord As String = "<NO-REGISTRATION-PASSWORD>" 'ネット登録なしパスワード
    Public Const m_strMeasurePassWord As String = "<MEASURE-PASSWORD>" '写真管理基準認証パスワード
    Public Const m_PassWordKeyName As String = "Software\VB and VBA Program Settings\Civil_Works_PhotoMasterNet\Startup"
    Public Const m_MeasureValueName As String = "passphotomasterProMeasure"
    Public Const m_PasswordValueName As String = "passphotomasterPro"

    Public Sub MeasurePasswordEnable(ByVal mnuMeasurePassword As ToolStripMenuItem)
        If IsMeasureAccepted() Then
            mnuMeasurePassword.Text = "災害写真作成支援機能を有効にする 【認証済】"
        Else
            mnuMeasurePassword.Text = "災害写真作成支援機能を有効にする"
        End If
    End Sub

    Public Function GetTrimmedSubPassWord(ByVal strSubPassWord As String) As String
        If strSubPassWord <> String.Empty Then
            ' Removes one CRLF, then one LF, then one CR, in that order: abc followed by two CRLFs
            ' loses the last CRLF, then the LF, then the CR, leaving abc.
            If strSubPassWord.Substring(strSubPassWord.Length - 2, 2) = vbCrLf Then
                strSubPassWord = strSubPassWord.Substring(0, strSubPassWord.Length - 2)
            End If

            If strSubPassWord.Substring(strSubPassWord.Length - 1, 1) = vbLf Then
                strSubPassWord = strSubPassWord.Substring(0, strSubPassWord.Length - 1)
            End If

            If strSubPassWord.Substring(strSubPassWord.Length - 1, 1) = vbCr Then
                strSubPassWord = strSubPassWord.Substring(0, strSubPassWord.Length - 1)
            End If
        End If

        Return strSubPassWord
    End Function

    Public Function IsMeasurePasswordRegged() As Boolean
        Dim RegMyKey As RegistryKey = Registry.CurrentUser.OpenSubKey(m_PassWordKeyName, False)

        If RegMyKey Is Nothing Then Return False

        ' The key is opened read-only. A missing value returns the default なし, which never equals
        ' the constant, and String.Equals compares ordinally and case-sensitively.
        Dim strPassWord As String = CStr(RegMyKey.GetValue(m_MeasureValueName, "なし"))
        RegMyKey.Close()

        If String.Equals(strPassWord, m_strMeasurePassWord) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The measurement functions count as accepted only while the measurement password is
    ''' registered under the user's key (IsMeasurePasswordRegged).
    ''' </summary>
    Public Function IsMeasureAccepted() As Boolean
        Return IsMeasurePasswordRegged()
    End Function
End Module
End Namespace
