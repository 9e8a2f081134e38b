' Finds an Explorer window showing a given folder, reopens Explorer on that folder at an earlier
' window position, and writes album group information to a text file.
' ExploreOpenWithOverWriteFolderPath scans the open shell windows and hands back the handle and
' rectangle of the first one whose local path matches the folder. OpenExplore uses that search
' after starting Explorer to find the new window and move it to a rectangle captured beforehand.
' SaveAlbumGroupInfo writes labelled lines in a fixed order and reads the module fields
' m_SaveVersion and m_FlagExcludeFromSave, so both must be set before it runs.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module mFileSave

    Public m_SaveVersion As String
    ''' <summary>
    ''' Element 0 decides whether the rotation flag and DPI are appended on save; an empty or unset
    ''' array makes SaveAlbumGroupInfo fail and return False.
    ''' </summary>
    Public m_FlagExcludeFromSave() As Boolean
    '    ******************************************************************************************************
    '    'check whether explore with the folder path is opened or not
    '    ******************************************************************************************************
    Private Function ExploreOpenWithOverWriteFolderPath(ByVal tmpOrgAlbumFolderPath As String, ByRef hwnd As Integer, ByRef lpRect As cAPIFunctions.RECTEx, ByVal FlagQuit As Boolean) As Boolean
        Dim httpURI As System.Uri
        Dim ie As SHDocVw.InternetExplorer
        Dim strLoc As String
        Dim i As Integer

        Try
            Dim sWinds As SHDocVw.ShellWindows
            sWinds = New SHDocVw.ShellWindowsClass
            strLoc = String.Empty

            ' A trailing separator is dropped so that "C:\A\" and "C:\A" compare equal; an empty
            ' path throws here and the outer Catch returns False.
            If tmpOrgAlbumFolderPath.Substring(tmpOrgAlbumFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then tmpOrgAlbumFolderPath = tmpOrgAlbumFolderPath.Substring(0, tmpOrgAlbumFolderPath.Length - 1)

            For i = 0 To sWinds.Count - 1
                ie = CType(sWinds.Item(i), SHDocVw.InternetExplorer)

                If String.IsNullOrEmpty(ie.LocationURL) = False Then
                    Try
                        httpURI = New System.Uri(ie.LocationURL)
                        strLoc = httpURI.LocalPath

                        If strLoc <> String.Empty Then
                            If strLoc.Substring(strLoc.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then strLoc = strLoc.Substring(0, strLoc.Length - 1)

                            ' The comparison ignores case, and the loop stops at the first
                            ' matching window.
                            If strLoc.ToLower = tmpOrgAlbumFolderPath.ToLower Then
                                hwnd = ie.HWND
                                Call cDrawPicture.GetWindowRect(CType(hwnd, IntPtr), lpRect)
                                ' The rectangle is read before Quit, so the caller keeps the
                                ' closed window's position.
                                If FlagQuit Then ie.Quit()
                                Return True
                            End If
                        End If
                    Catch
                    End Try
                End If
            Next i
            ' When nothing matches, hwnd and lpRect are left as the caller passed them.
            Return False
        Catch
            Return False
        End Try
    End Function
    '    *******************************************************************************************************
    '    ' Open explore and move to this window
    '    *******************************************************************************************************
    Private Sub OpenExplore(ByVal FlagOverWrite As Boolean, ByVal FlagExploreAlreadyOpenWithOverWriteFolderPath As Boolean, ByVal tmpOrgAlbumFolderPath As String, ByVal lpRect As cAPIFunctions.RECTEx)
        Dim hwnd As Integer
        Dim lpRectTmp1 As cAPIFunctions.RECTEx
        Dim p2 As Process

        ' Nothing happens unless both flags are set and the folder still exists.
        If FlagOverWrite Then
            If FlagExploreAlreadyOpenWithOverWriteFolderPath Then
                If tmpOrgAlbumFolderPath.Substring(tmpOrgAlbumFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then tmpOrgAlbumFolderPath = tmpOrgAlbumFolderPath.Substring(0, tmpOrgAlbumFolderPath.Length - 1)
                If cAlbum1.DirectoryExists(tmpOrgAlbumFolderPath) Then
                    Try
                        p2 = Process.Start("EXPLORER.EXE", "/e," & tmpOrgAlbumFolderPath)
                        ' Waiting for input idle gives the new window time to appear among the
                        ' shell windows before the search; FlagQuit is False so it stays open.
                        Call p2.WaitForInputIdle()
                        ' MoveWindow takes a width and a height, so they come from the rectangle
                        ' edges: left 100 and right 900 give a width of 800.
                        If ExploreOpenWithOverWriteFolderPath(tmpOrgAlbumFolderPath, hwnd, lpRectTmp1, False) Then Call cAPIFunctions.MoveWindow(hwnd, lpRect.intLeft, lpRect.intTop, lpRect.intRight - lpRect.intLeft, lpRect.intBottom - lpRect.intTop, 1)
                    Catch
                    End Try
                End If
            End If
        End If
    End Sub
    '    *********************************************************************************
    '    Description:
    '        save info of group/category
    '    *********************************************************************************
    Private Function SaveAlbumGroupInfo(ByVal tmpAlbumPath As String, ByVal TotalValidGroupNum As Integer, ByVal GroupName() As String, ByVal ValidGroupName() As String) As Boolean
        Dim fp1 As System.IO.StreamWriter = Nothing

        Try
            Dim i1 As Integer
            ' False overwrites any existing file.
            fp1 = New System.IO.StreamWriter(tmpAlbumPath, False, cAlbum1.GetPhotomasEncoding(tmpAlbumPath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            With fp1
                .WriteLine("デジカメアルバム台帳")
                .WriteLine(m_SaveVersion)
                .WriteLine("グループ数")
                .WriteLine(TotalValidGroupNum.ToString)

                .WriteLine("総グループ数")
                .WriteLine(cAlbumMultiShow.m_AlbumTabNum.ToString)

                .WriteLine("グループリスト")
                ' The loop runs to m_AlbumTabNum, not TotalValidGroupNum, so GroupName needs at
                ' least m_AlbumTabNum entries.
                For i1 = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    .WriteLine(GroupName(i1))
                    .WriteLine(strSeparatorNew)
                Next i1
                ' The resize settings go through the same writer between the group list and the
                ' optional flags, so a reader must expect this order.
                Call SaveResizeCondition(fp1)
                If m_FlagExcludeFromSave(0) = False Then
                    .WriteLine(cPublicVar.m_FlagPicAutoRotation.ToString)
                    .WriteLine(cPublicVar.m_DPIX.ToString)
                End If
            End With
            fp1.Close()
            fp1 = Nothing

            Return True
        Catch
            ' On failure the writer is closed, which may leave a partly written file, and False is
            ' returned.
            If fp1 Is Nothing = False Then
                fp1.Close()
                fp1 = Nothing
            End If
            Return False
        End Try
    End Function

    End Module
End Namespace
