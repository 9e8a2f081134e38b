' Stands in for shell32.dll, shlwapi.dll and mpr.dll as the program calls them: the folder picker
' (SHBrowseForFolder, with its callback and BFFM_SETSELECTION), file operations (SHFileOperation:
' copy, move, delete - asked first unless the caller's flags say not, to the desktop's trash when
' undo is allowed - and rename, over System.IO), paths of item ID lists and special folders,
' ShellExecute, logical string order, file associations and network connections (none here).
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions

Namespace FreePhotomasterPro.NET

    Public NotInheritable Class Shell32Api

        Private Sub New()
        End Sub

        '==================================================================== item ID lists

        ''' <summary>SHGetPathFromIDListA: the path of a PIDL (ShellTree's; kept in an Integer or an IntPtr) into the String buffer. 0 for a virtual folder.</summary>
        Public Shared Function SHGetPathFromIDListA(ByVal pidl As IntPtr, ByRef pszPath As String) As Integer
            Dim path As String = ShellTree.ShellPidl.GetPath(pidl)
            If String.IsNullOrEmpty(path) Then Return 0
            Dim size As Integer = If(pszPath Is Nothing, path.Length + 1, pszPath.Length)
            pszPath = If(path.Length >= size, path.Substring(0, size - 1) & ChrW(0), path & New String(ChrW(0), size - path.Length))
            Return 1
        End Function

        ''' <summary>SHGetSpecialFolderLocation: the PIDL of a special folder (CSIDL). 0 (S_OK) on success.</summary>
        Public Shared Function SHGetSpecialFolderLocation(ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByRef ppidl As IntPtr) As Integer
            ppidl = ShellTree.ShellPidl.Special(nFolder)
            Return If(ppidl = IntPtr.Zero AndAlso nFolder <> 0, &H80004005, 0)
        End Function

        ''' <summary>The same for an Integer (ShellTree's PIDLs lie below 2 GB, so one fits).</summary>
        Public Shared Function SHGetSpecialFolderLocation(ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByRef ppidl As Integer) As Integer
            Dim p As IntPtr
            Dim r As Integer = SHGetSpecialFolderLocation(hwndOwner, nFolder, p)
            ppidl = CInt(p.ToInt64)
            Return r
        End Function

        ''' <summary>CoTaskMemFree / ILFree of a PIDL.</summary>
        Public Shared Sub CoTaskMemFree(ByVal pv As IntPtr)
            ShellTree.ShellPidl.Free(pv)
        End Sub

        '==================================================================== folder picker

        Private Shared ReadOnly browsing As New Dictionary(Of Integer, FolderBrowserDialog)

        ''' <summary>
        ''' SHBrowseForFolderA: a folder dialog with the title; the callback (lpfn) is called with
        ''' BFFM_INITIALIZED (1) and lParam first, so it can preselect a folder. Returns the chosen
        ''' folder's PIDL (ShellTree's, below 2 GB), 0 when cancelled.
        ''' </summary>
        Public Shared Function SHBrowseForFolderA(ByRef bi As Object) As Integer
            Using dlg As New FolderBrowserDialog
                dlg.Description = If(CStr(bi.lpszTitle), "")
                ' Shows the New Folder button unless BIF_NONEWFOLDERBUTTON (&H200) is set, and
                ' ignores every other flag. Windows shows that button only in the new dialog style
                ' (BIF_NEWDIALOGSTYLE &H40).
                dlg.ShowNewFolderButton = (CInt(bi.ulFlags) And &H200) = 0
                Dim h As Integer = GdiHandles.Add(New GdiMemory With {.Data = New Byte() {}})
                SyncLock browsing
                    browsing(h) = dlg
                End SyncLock
                Try
                    Dim cb As [Delegate] = TryCast(bi.lpfn, [Delegate])
                    ' The callback gets BFFM_INITIALIZED once, before the dialog is shown, and
                    ' never gets BFFM_SELCHANGED. Windows sends BFFM_INITIALIZED after the dialog
                    ' window exists and BFFM_SELCHANGED each time the selection changes.
                    If cb IsNot Nothing Then cb.DynamicInvoke(h, 1, 0, CInt(bi.lParam))
                    Dim owner As Control = User32.ControlOf(CInt(bi.hwndOwner))
                    Dim result As DialogResult = If(owner IsNot Nothing, dlg.ShowDialog(owner), dlg.ShowDialog())
                    If result <> DialogResult.OK OrElse String.IsNullOrEmpty(dlg.SelectedPath) Then Return 0
                    ListViews.SetField(bi, "pszDisplayName", Path.GetFileName(dlg.SelectedPath.TrimEnd(Path.DirectorySeparatorChar)))
                    Return CInt(ShellTree.ShellPidl.FromPath(dlg.SelectedPath).ToInt64)
                Finally
                    SyncLock browsing
                        browsing.Remove(h)
                    End SyncLock
                    GdiHandles.Remove(h)
                End Try
            End Using
        End Function

        ''' <summary>BFFM_SETSELECTIONA / W to an open folder dialog: lParam is the path (ANSI text a memory handle names) or, with wParam 0, a PIDL.</summary>
        Friend Shared Function BrowseSetSelection(ByVal hwnd As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Dim dlg As FolderBrowserDialog = Nothing
            SyncLock browsing
                If Not browsing.TryGetValue(hwnd, dlg) Then Return 0
            End SyncLock
            Dim path As String
            If wParam <> 0 Then
                path = ListViews.ReadText(lParam, TiffStructure.AnsiEncoding)
            Else
                path = ShellTree.ShellPidl.GetPath(New IntPtr(lParam))
            End If
            If String.IsNullOrEmpty(path) Then Return 0
            dlg.SelectedPath = path.TrimEnd(ChrW(0))
            Return 1
        End Function

        '==================================================================== file operations

        Private Shared Function Names(ByVal list As String) As List(Of String)
            Dim r As New List(Of String)
            If list Is Nothing Then Return r
            For Each s As String In list.Split(ChrW(0))
                If s <> "" Then r.Add(s)
            Next
            Return r
        End Function

        Private Shared Function Expand(ByVal pattern As String) As List(Of String)
            Dim name As String = Path.GetFileName(pattern)
            If name.IndexOfAny(New Char() {"*"c, "?"c}) < 0 Then Return New List(Of String) From {pattern}
            Dim folder As String = Path.GetDirectoryName(pattern)
            If Not Directory.Exists(folder) Then Return New List(Of String)
            Dim rx As New Regex("^" & Regex.Escape(If(name = "*.*", "*", name)).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)
            Return Directory.GetFileSystemEntries(folder).Where(Function(e) rx.IsMatch(Path.GetFileName(e))).ToList()
        End Function

        Private Shared Sub CopyTree(ByVal src As String, ByVal dst As String, ByVal move As Boolean)
            If Directory.Exists(src) Then
                If move AndAlso Not Directory.Exists(dst) AndAlso String.Equals(Path.GetPathRoot(Path.GetFullPath(src)), Path.GetPathRoot(Path.GetFullPath(dst)), StringComparison.OrdinalIgnoreCase) Then
                    Directory.Move(src, dst)
                    Return
                End If
                Directory.CreateDirectory(dst)
                For Each f As String In Directory.GetFiles(src)
                    CopyTree(f, Path.Combine(dst, Path.GetFileName(f)), move)
                Next
                For Each d As String In Directory.GetDirectories(src)
                    CopyTree(d, Path.Combine(dst, Path.GetFileName(d)), move)
                Next
                If move Then Directory.Delete(src, True)
            Else
                ' An existing file at the destination is replaced without asking, whatever the
                ' flags are. The shell asks before replacing a file unless FOF_NOCONFIRMATION is
                ' set.
                If File.Exists(dst) Then File.Delete(dst)
                If move Then
                    File.Move(src, dst)
                Else
                    File.Copy(src, dst, True)
                End If
            End If
        End Sub

        Private Shared Function FreeName(ByVal target As String) As String
            If Not File.Exists(target) AndAlso Not Directory.Exists(target) Then Return target
            Dim folder As String = Path.GetDirectoryName(target), baseName As String = Path.GetFileNameWithoutExtension(target), ext As String = Path.GetExtension(target)
            Dim i As Integer = 2
            Do
                Dim c As String = Path.Combine(folder, baseName & " (" & i & ")" & ext)
                If Not File.Exists(c) AndAlso Not Directory.Exists(c) Then Return c
                i += 1
            Loop
        End Function

        ''' <summary>The desktop's trash folder (freedesktop.org layout).</summary>
        Private Shared Function TrashFolder() As String
            Dim data As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
            If String.IsNullOrEmpty(data) Then data = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".local", "share")
            Return Path.Combine(data, "Trash")
        End Function

        ''' <summary>Moves a file or folder to the trash, with the .trashinfo note that lets it be restored.</summary>
        Private Shared Sub ToTrash(ByVal item As String)
            Dim trash As String = TrashFolder()
            Dim files As String = Path.Combine(trash, "files"), info As String = Path.Combine(trash, "info")
            Directory.CreateDirectory(files)
            Directory.CreateDirectory(info)
            Dim target As String = FreeName(Path.Combine(files, Path.GetFileName(item.TrimEnd(Path.DirectorySeparatorChar))))
            File.WriteAllText(Path.Combine(info, Path.GetFileName(target) & ".trashinfo"),
                              "[Trash Info]" & vbLf & "Path=" & Uri.EscapeUriString(Path.GetFullPath(item)) & vbLf & "DeletionDate=" & DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss") & vbLf)
            CopyTree(item, target, True)
        End Sub

        ''' <summary>
        ''' SHFileOperationA: FO_MOVE 1, FO_COPY 2, FO_DELETE 3, FO_RENAME 4 on the zero-separated
        ''' names of pFrom (wildcards allowed) into pTo (a folder, or one name per source with
        ''' FOF_MULTIDESTFILES 1); FOF_RENAMEONCOLLISION 8 keeps existing files; FOF_ALLOWUNDO &amp;H40
        ''' sends deleted items to the trash. A delete asks first, as the shell does, unless
        ''' FOF_NOCONFIRMATION &amp;H10 is set; No aborts it (1223). 0 on success.
        ''' </summary>
        Public Shared Function SHFileOperationA(ByRef op As Object) As Integer
            Dim func As Integer = CInt(op.wFunc)
            Dim flags As Integer = CInt(op.fFlags) And &HFFFF
            Dim sources As New List(Of String)
            For Each s As String In Names(CStr(op.pFrom))
                sources.AddRange(Expand(s))
            Next
            Dim targets As List(Of String) = Names(CStr(op.pTo))
            If func = 3 AndAlso (flags And &H10) = 0 AndAlso sources.Count > 0 Then
                Dim isDir As Boolean = Directory.Exists(sources(0))
                Dim what As String = If(sources.Count > 1, "これらの " & sources.Count & " 個の項目", If(isDir, "このフォルダー", "このファイル"))
                Dim title As String = If(sources.Count > 1, "複数項目の削除", If(isDir, "フォルダーの削除", "ファイルの削除"))
                Dim text As String = what & If((flags And &H40) <> 0, "をごみ箱に移動しますか?", "を完全に削除しますか?") & If(sources.Count > 1, "", vbCrLf & vbCrLf & Path.GetFileName(sources(0).TrimEnd(Path.DirectorySeparatorChar)))
                If MessageBox.Show(System.Windows.Forms.Control.FromHandle(New IntPtr(CInt(op.hwnd))), text, title, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
                    ListViews.SetField(op, "fAnyOperationsAborted", 1)
                    Return 1223
                End If
            End If
            Try
                For i As Integer = 0 To sources.Count - 1
                    Dim src As String = sources(i)
                    If Not File.Exists(src) AndAlso Not Directory.Exists(src) Then Return 2
                    Select Case func
                        Case 3
                            If (flags And &H40) <> 0 Then
                                ToTrash(src)
                            ElseIf Directory.Exists(src) Then
                                Directory.Delete(src, True)
                            Else
                                File.Delete(src)
                            End If
                        Case 1, 2, 4
                            If targets.Count = 0 Then Return 2
                            Dim dst As String
                            If func = 4 OrElse ((flags And 1) <> 0 AndAlso i < targets.Count) Then
                                dst = targets(Math.Min(i, targets.Count - 1))
                            ElseIf Directory.Exists(targets(0)) OrElse sources.Count > 1 Then
                                Directory.CreateDirectory(targets(0))
                                dst = Path.Combine(targets(0), Path.GetFileName(src.TrimEnd(Path.DirectorySeparatorChar)))
                            Else
                                dst = targets(0)
                            End If
                            If String.Equals(Path.GetFullPath(src), Path.GetFullPath(dst), StringComparison.Ordinal) Then
                                If func = 2 Then dst = FreeName(dst) Else Continue For
                            End If
                            If (flags And 8) <> 0 Then dst = FreeName(dst)
                            CopyTree(src, dst, func <> 2)
                    End Select
                Next
                ListViews.SetField(op, "fAnyOperationsAborted", 0)
                Return 0
            Catch
                ListViews.SetField(op, "fAnyOperationsAborted", 1)
                Return 1223
            End Try
        End Function

        '==================================================================== ShellExecute

        ''' <summary>ShellExecuteA: starts a file, program or address with the desktop's handler. Above 32 on success.</summary>
        Public Shared Function ShellExecuteA(ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
            If String.IsNullOrEmpty(lpFile) Then Return 2
            Try
                Dim psi As New ProcessStartInfo
                If File.Exists(lpFile) AndAlso lpFile.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
                    psi.FileName = lpFile
                    psi.Arguments = If(lpParameters, "")
                    psi.UseShellExecute = False
                ElseIf Environment.OSVersion.Platform = PlatformID.Unix Then
                    psi.FileName = "xdg-open"
                    psi.Arguments = """" & lpFile.Replace("""", "\""") & """"
                    psi.UseShellExecute = False
                Else
                    psi.FileName = lpFile
                    psi.Arguments = If(lpParameters, "")
                    psi.UseShellExecute = True
                End If
                If Not String.IsNullOrEmpty(lpDirectory) Then psi.WorkingDirectory = lpDirectory
                Process.Start(psi)
                ' Success is always the fixed value 42, not an instance handle. lpOperation and
                ' nShowCmd are ignored, so a verb such as print just opens the file with its
                ' default handler.
                Return 42
            Catch
                Return 2
            End Try
        End Function

        '==================================================================== shlwapi, mpr

        ''' <summary>StrCmpLogicalW: compares names with digit runs as numbers (file2 before file10).</summary>
        Public Shared Function StrCmpLogicalW(ByVal psz1 As String, ByVal psz2 As String) As Integer
            Dim a As String = If(psz1, ""), b As String = If(psz2, "")
            Dim i As Integer = 0, j As Integer = 0
            While i < a.Length AndAlso j < b.Length
                If Char.IsDigit(a(i)) AndAlso Char.IsDigit(b(j)) Then
                    Dim si As Integer = i, sj As Integer = j
                    While i < a.Length AndAlso Char.IsDigit(a(i))
                        i += 1
                    End While
                    While j < b.Length AndAlso Char.IsDigit(b(j))
                        j += 1
                    End While
                    Dim na As String = a.Substring(si, i - si).TrimStart("0"c), nb As String = b.Substring(sj, j - sj).TrimStart("0"c)
                    If na.Length <> nb.Length Then Return If(na.Length < nb.Length, -1, 1)
                    Dim c As Integer = String.CompareOrdinal(na, nb)
                    If c <> 0 Then Return Math.Sign(c)
                Else
                    Dim c As Integer = String.Compare(a(i).ToString(), b(j).ToString(), StringComparison.CurrentCultureIgnoreCase)
                    If c <> 0 Then Return Math.Sign(c)
                    i += 1
                    j += 1
                End If
            End While
            Return Math.Sign((a.Length - i) - (b.Length - j))
        End Function

        ''' <summary>AssocQueryString: no program is associated here (HRESULT for ERROR_NO_ASSOCIATION).</summary>
        Public Shared Function AssocQueryString(ByVal flags As Integer, ByVal str As Integer, ByVal pszAssoc As String, ByVal pszExtra As String, ByVal pszOut As StringBuilder, ByRef pcchOut As Integer) As Integer
            ' Ignores every argument and leaves pszOut and pcchOut unchanged. Windows looks the
            ' association up in the registry.
            Return &H80070483
        End Function

        ''' <summary>Network drives cannot be connected here (ERROR_NOT_SUPPORTED).</summary>
        Public Shared Function WNetAddConnection2A(ByVal lpNetResource As Object, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As Integer) As Integer
            Return 50
        End Function

        Public Shared Function WNetCancelConnectionA(ByVal lpName As String, ByVal fForce As Integer) As Integer
            ' Always returns ERROR_NOT_CONNECTED (2250), whatever lpName and fForce are. Windows
            ' cancels the named connection when one exists.
            Return 2250
        End Function

    End Class

End Namespace
