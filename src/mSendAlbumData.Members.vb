' Compresses a folder into a ZIP by starting an external compressor found through an
' installation-path lookup. It keeps the UI responsive while the compressor runs and judges
' success only by whether the output file appears.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module mSendAlbumData

    ''' <summary>
    ''' フォルダ strSrcFolderPath を ZIP ファイル strFilePath に圧縮する：インストールされた圧縮プログラム
    ''' （ZipCompress.exe、BootZipCompress と同じ引数）を起動して終わるまで待つ。ZIP ができれば True。
    ''' 圧縮プログラムは圧縮の後にフォルダを消す。
    ''' </summary>
    Private Function ZipCompress(ByVal strFilePath As String, ByVal strSrcFolderPath As String, ByVal TotalFileNum As Integer) As Boolean
        Dim exePath As String = cRegisterAlbum.GetOtherApplicationInstalledPath("Software\LanraRen\ZipCompress", "ZipCompress.exe")
        If exePath = String.Empty OrElse Not IO.File.Exists(exePath) Then Return False
        Dim q As String = Chr(34)
        ' The folder path loses its trailing separator because a backslash right before the
        ' closing quote would be read as an escaped quote, which would merge it with the next
        ' argument.
        Dim args As String = q & "Photomaster" & q & " " & q & strFilePath & q & " " & q & strSrcFolderPath.TrimEnd(IO.Path.DirectorySeparatorChar) & q & " " & q & TotalFileNum.ToString & q
        Try
            Dim psi As New ProcessStartInfo(exePath, args)
            psi.UseShellExecute = False
            psi.CreateNoWindow = True
            Using p As Process = Process.Start(psi)
                ' Polls every 200 ms and pumps messages so the window keeps repainting; the
                ' process exit code is never examined.
                Do Until p.WaitForExit(200)
                    Application.DoEvents()
                Loop
            End Using
        Catch
            Return False
        End Try
        Return IO.File.Exists(strFilePath)
    End Function

End Module
End Namespace
