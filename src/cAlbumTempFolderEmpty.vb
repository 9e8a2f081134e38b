Namespace FreePhotomasterPro.NET
Module cAlbumTempFolderEmpty
    Public Sub DoAlbumTempFolderEmpty(strFolderPath As String)


        If strFolderPath.Substring(strFolderPath.Length - 1, 1) = m_strPathSeparatorChar Then
            strFolderPath = strFolderPath.Substring(0, strFolderPath.Length - 1)
        End If


        Dim i As Integer
        Dim strGetFiles() As String
        Dim strGetDirectories() As String


        strGetDirectories = System.IO.Directory.GetDirectories(strFolderPath, "*", System.IO.SearchOption.AllDirectories)
        For i = 0 To GetUbound(strGetDirectories, 0)
            ' AllDirectories also lists nested folders, which are already gone once their parent
            ' is deleted with its contents, so this check skips them.
            If DirectoryExists(strGetDirectories(i)) Then
                Try
                    My.Computer.FileSystem.DeleteDirectory(strGetDirectories(i), Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch
                End Try
            End If
        Next


        ' Top level only, since every subfolder was removed above.
        strGetFiles = System.IO.Directory.GetFiles(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)
        For i = 0 To GetUbound(strGetFiles, 0)
            Try
                ' DoNothing keeps a cancelled error dialog from raising an exception.
                My.Computer.FileSystem.DeleteFile(strGetFiles(i), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
            Catch
            End Try
        Next

    End Sub

End Module
End Namespace
