' Coordinates running copies of the program through one registry key under HKEY_CURRENT_USER,
' whose string values "InstanceN" (a process id) and "AlbumN" (an album path) share a number N.
' ReturnInstanceNo claims N on first use and caches it; the album routines call it, so their first
' call also claims the number. A number counts as taken only while its process runs, so entries of
' ended processes are reused, ignored or deleted. Each routine that opens the key closes it in
' Finally and swallows errors, so a registry failure looks like nothing registered. The last three
' routines do not use this key.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 起動中のプログラム（インスタンス）ごとの番号と、各インスタンスが表示中のアルバムデータを
    ''' レジストリ（HKEY_CURRENT_USER）に登録する。同じアルバムを二つのインスタンスで開くこと、
    ''' 表示中のアルバムのフォルダを消すことを防ぐために使う。
    ''' </summary>
    Module cRegisterAlbum

        ''' <summary>
        ''' -1 means no number has been claimed yet; once set it is kept for the life of the
        ''' process, since no routine here resets it.
        ''' </summary>
        Private emInstanceNo As Integer = -1

        Private Function GetRegKeyPath() As String
            Return "Software\" & My.Application.Info.AssemblyName & "\RegAlbumData"
        End Function

        Private Function OpenRegKey() As RegistryKey
            Try
                ' CreateSubKey opens the key writable and creates it if missing; any exception
                ' gives Nothing, which every caller checks first.
                Return Registry.CurrentUser.CreateSubKey(GetRegKeyPath())
            Catch
                Return Nothing
            End Try
        End Function

        Private Function IsProcessAlive(ByVal pid As Integer) As Boolean
            Try
                ' GetProcessById throws when no process has that id, and the Catch turns that into
                ' False.
                Dim p As Process = Process.GetProcessById(pid)
                Return Not p.HasExited
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' ほかに起動中のインスタンスがなければ、インスタンス番号の登録をすべて消す。
        ''' 終了したインスタンスが残した登録も消す。
        ''' </summary>
        Public Sub ResetInstanceNo()
            Dim key As RegistryKey = OpenRegKey()
            If key Is Nothing Then Exit Sub
            Try
                ' GetValueNames returns an array of names, so deleting values inside the loop is
                ' allowed; Val gives 0 for a non-numeric value.
                For Each strName As String In key.GetValueNames()
                    If strName.StartsWith("Instance") Then
                        Dim pid As Integer = CInt(Val(key.GetValue(strName, "0")))
                        If pid = Process.GetCurrentProcess().Id Then Continue For
                        If Not IsProcessAlive(pid) Then
                            key.DeleteValue(strName, False)
                            ' Substring(8) drops "Instance" (8 characters), so "Instance3" gives
                            ' "3" and "Album3" is removed with it; False keeps a missing value
                            ' from throwing.
                            key.DeleteValue("Album" & strName.Substring(8), False)
                        End If
                    End If
                Next
            Catch
            Finally
                key.Close()
            End Try
        End Sub

        ''' <summary>
        ''' このインスタンスの番号（0 から、空いている最小の番号）を返す。初回に番号を登録する。
        ''' </summary>
        Public Function ReturnInstanceNo() As Integer
            If emInstanceNo >= 0 Then Return emInstanceNo
            Dim key As RegistryKey = OpenRegKey()
            ' Without the key the number is 0 and nothing is written, so every copy that cannot
            ' open the key shares number 0.
            If key Is Nothing Then
                emInstanceNo = 0
                Return emInstanceNo
            End If
            Try
                ' Takes the lowest number whose InstanceN is missing or names an ended process:
                ' with Instance0 running and Instance1 ended, i stops at 1 and Instance1 is
                ' overwritten with this process's id.
                Dim i As Integer = 0
                Do
                    Dim v As Object = key.GetValue("Instance" & i.ToString())
                    If v Is Nothing OrElse Not IsProcessAlive(CInt(Val(v))) Then Exit Do
                    i = i + 1
                Loop
                key.SetValue("Instance" & i.ToString(), Process.GetCurrentProcess().Id.ToString())
                emInstanceNo = i
            Catch
                ' The cache is set to 0 here too, so later calls return 0 without retrying.
                emInstanceNo = 0
            Finally
                key.Close()
            End Try
            Return emInstanceNo
        End Function

        ''' <summary>
        ''' このインスタンスが表示中のアルバムデータのパスを登録する。
        ''' </summary>
        Public Sub RegAlbumDataName(ByVal strAlbumPath As String)
            Dim key As RegistryKey = OpenRegKey()
            If key Is Nothing Then Exit Sub
            Try
                ' There is one value per number, so a new path replaces the old one;
                ' ReturnInstanceNo may open the key again while this handle is open.
                key.SetValue("Album" & ReturnInstanceNo().ToString(), strAlbumPath)
            Catch
            Finally
                key.Close()
            End Try
        End Sub

        ''' <summary>
        ''' このインスタンスのアルバムデータの登録を消す。
        ''' </summary>
        Public Sub DeleteRegAlbumDataName()
            Dim key As RegistryKey = OpenRegKey()
            If key Is Nothing Then Exit Sub
            Try
                key.DeleteValue("Album" & ReturnInstanceNo().ToString(), False)
            Catch
            Finally
                key.Close()
            End Try
        End Sub

        ''' <summary>
        ''' 起動中でないインスタンスのアルバムデータの登録と、このインスタンスの登録を消す。
        ''' </summary>
        Public Sub DeleteAllRegAlbumDataName()
            Dim key As RegistryKey = OpenRegKey()
            If key Is Nothing Then Exit Sub
            Try
                For Each strName As String In key.GetValueNames()
                    If strName.StartsWith("Album") Then
                        ' Substring(5) drops "Album", so "Album2" gives "2". The entry is removed
                        ' when it is this copy's own, has no InstanceN partner, or its process has
                        ' ended.
                        Dim strNo As String = strName.Substring(5)
                        Dim v As Object = key.GetValue("Instance" & strNo)
                        If strNo = ReturnInstanceNo().ToString() OrElse v Is Nothing OrElse Not IsProcessAlive(CInt(Val(v))) Then
                            key.DeleteValue(strName, False)
                        End If
                    End If
                Next
            Catch
            Finally
                key.Close()
            End Try
        End Sub

        ''' <summary>
        ''' アルバムデータ（またはそれを含むフォルダ）が表示中なら True。
        ''' </summary>
        Public Function IsAlbumDataAlreadyShown(ByVal strPath As String, ByVal FlagOtherInstance As Boolean) As Boolean
            If strPath Is Nothing OrElse strPath = String.Empty Then Return False
            Dim key As RegistryKey = OpenRegKey()
            If key Is Nothing Then Return False
            Try
                ' Trailing separator characters are trimmed so a path given with a closing
                ' separator compares like one without.
                Dim strTarget As String = strPath.TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray())
                For Each strName As String In key.GetValueNames()
                    If Not strName.StartsWith("Album") Then Continue For
                    Dim strNo As String = strName.Substring(5)
                    Dim v As Object = key.GetValue("Instance" & strNo)
                    ' This copy's own entry is always checked; another number counts only while
                    ' its InstanceN names a running process.
                    If strNo <> ReturnInstanceNo().ToString() AndAlso (v Is Nothing OrElse Not IsProcessAlive(CInt(Val(v)))) Then Continue For
                    Dim strShown As String = CStr(key.GetValue(strName, String.Empty))
                    If strShown = String.Empty Then Continue For
                    ' Both tests ignore case: an equal path matches, and so does a target that is
                    ' a parent of the shown path; appending the separator keeps a target "Pic"
                    ' from matching a shown "Pics" folder.
                    If strShown.Equals(strTarget, StringComparison.OrdinalIgnoreCase) Then Return True
                    '表示中のアルバムのフォルダ、またはその親フォルダ
                    If strShown.StartsWith(strTarget & cPublicVar.m_strPathSeparatorChar, StringComparison.OrdinalIgnoreCase) Then Return True
                Next
            Catch
            Finally
                key.Close()
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Picks one text per type and puts the path on a second line; any type not named falls to
        ''' the last text.
        ''' </summary>
        Public Sub ShowAlertMessage(ByVal strPath As String, ByVal MessageType As cDrawPicture.AlertMessageType)
            Dim strMessage As String
            Select Case MessageType
                Case cDrawPicture.AlertMessageType.MM_NotOpen
                    strMessage = "このアルバムデータは既に表示されています。" & vbCrLf & strPath
                Case cDrawPicture.AlertMessageType.MM_NotFileDelete
                    strMessage = "表示中のアルバムデータのファイルは削除できません。" & vbCrLf & strPath
                Case cDrawPicture.AlertMessageType.MM_NotFolderDelete
                    strMessage = "表示中のアルバムデータを含むフォルダは削除できません。" & vbCrLf & strPath
                Case cDrawPicture.AlertMessageType.MM_NotFileNameChange
                    strMessage = "表示中のアルバムデータのファイル名は変更できません。" & vbCrLf & strPath
                Case Else
                    strMessage = "表示中のアルバムデータを含むフォルダ名は変更できません。" & vbCrLf & strPath
            End Select
            MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Sub

        ''' <summary>
        ''' ほかのプログラムのインストール先を、そのレジストリキー（HKEY_CURRENT_USER、次に
        ''' HKEY_LOCAL_MACHINE）の値 "InstallPath"（なければ "Path"、既定の値）から求め、
        ''' 実行ファイルのフルパスを返す。見つからなければ空文字列。
        ''' </summary>
        Public Function GetOtherApplicationInstalledPath(ByVal strSubKey As String, ByVal strExeName As String) As String
            ' The current user is searched first, so a per-user entry wins over a machine-wide
            ' one.
            For Each hive As RegistryKey In New RegistryKey() {Registry.CurrentUser, Registry.LocalMachine}
                Dim key As RegistryKey = Nothing
                Try
                    key = hive.OpenSubKey(strSubKey, False)
                    If key Is Nothing Then Continue For
                    ' A value that is missing, empty or names no existing file moves on to the
                    ' next value, then to the next hive.
                    For Each strValueName As String In New String() {"InstallPath", "Path", String.Empty}
                        Dim v As Object = key.GetValue(strValueName)
                        If v Is Nothing Then Continue For
                        Dim strFolder As String = CStr(v)
                        If strFolder = String.Empty Then Continue For
                        Dim strPath As String
                        ' A value already ending in the exe name is taken as the full path;
                        ' otherwise the name is joined on, so "C:\Tools" and "x.exe" give
                        ' "C:\Tools\x.exe".
                        If strFolder.EndsWith(strExeName, StringComparison.OrdinalIgnoreCase) Then
                            strPath = strFolder
                        Else
                            strPath = System.IO.Path.Combine(strFolder, strExeName)
                        End If
                        If System.IO.File.Exists(strPath) Then Return strPath
                    Next
                Catch
                Finally
                    If key IsNot Nothing Then key.Close()
                End Try
            Next
            Return String.Empty
        End Function

        ''' <summary>
        ''' 64ビットのレジストリの互換性設定（HKEY_LOCAL_MACHINE）に、実行ファイルの高DPI設定
        ''' （PERPROCESSSYSTEMDPIFORCEOFF HIGHDPIAWARE）があれば True。
        ''' </summary>
        Public Function Is64RegDataExist(ByVal strExePath As String) As Boolean
            Dim baseKey As RegistryKey = Nothing
            Dim key As RegistryKey = Nothing
            Try
                ' Registry64 asks for the 64-bit view even when this process runs as 32-bit.
                baseKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
                key = baseKey.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", False)
                If key Is Nothing Then Return False
                For Each strName As String In key.GetValueNames()
                    If strName.ToUpper() = strExePath.ToUpper() Then
                        ' Needs this exact substring, "~ " and single spaces included, so the same
                        ' flags in another order or spacing give False.
                        If CStr(key.GetValue(strName)).Contains("~ PERPROCESSSYSTEMDPIFORCEOFF HIGHDPIAWARE") Then Return True
                    End If
                Next
                Return False
            Catch
                Return False
            Finally
                If key IsNot Nothing Then key.Close()
                If baseKey IsNot Nothing Then baseKey.Close()
            End Try
        End Function

    End Module
End Namespace
