' Stand-in for the external program ZipCompress.exe, which the album program starts to pack an album
' (cDrawPicture.ExternalApps.vb BootZipCompress, from mSendAlbumData): the arguments are "Photomaster", the zip
' file to make, the album folder to pack and its number of files. It makes that zip (the folder, under
' its own name, with everything in it) and then removes the folder, which the album program made only
' for packing (it removes it itself when the compressor is missing). "/register" is its install step.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.IO.Compression

Friend Module ZipCompressProgram

    Friend Const RegistryKeyName As String = "Software\LanraRen\ZipCompress"

    Function Main(args As String()) As Integer
        If ToolRegistry.IsRegister(args) Then Return ToolRegistry.Register(RegistryKeyName)
        If args.Length < 3 Then
            Console.Error.WriteLine("usage: ZipCompress ""Photomaster"" ""<zip file>"" ""<folder>"" [""<file count>""]")
            Return 2
        End If
        Dim zipPath As String = args(1)
        Dim folder As String = args(2).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Try
            If Not Directory.Exists(folder) Then
                Console.Error.WriteLine("folder not found: " & folder)
                Return 3
            End If
            Dim outDir As String = Path.GetDirectoryName(Path.GetFullPath(zipPath))
            If Not Directory.Exists(outDir) Then Directory.CreateDirectory(outDir)
            If File.Exists(zipPath) Then File.Delete(zipPath)
            ZipFile.CreateFromDirectory(folder, zipPath, CompressionLevel.Optimal, True, Text.Encoding.UTF8)
            Directory.Delete(folder, True)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

End Module
