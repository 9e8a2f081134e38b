' Declares shared data shapes for saving work (source/destination path pairs, backup file info, a
' date paired with an index, per-kind picture counts and numbered failure codes) plus three file
' helpers that report failure as False or an empty string instead of throwing. CopyAsAnotherFile
' copies with overwrite, GetOneAndOnlyName finds an unused "photomasN" name beside a given file,
' and ReNameJpegDummyFileName gives a temporary file the target's name or deletes it.
Namespace FreePhotomasterPro.NET
Partial Module mFileSave
    Private Structure MoveFilePath
        Dim strSrcFilePath As String
        Dim strDestFilePath As String
    End Structure
    Public Structure BackUpOrgPicInfo
        Dim strFileName As String
        Dim strFilePath As String
    End Structure

    Private Structure DateTimeWithIndex
        Dim tmpDateTime As DateTime
        Dim Index As Integer
    End Structure

    Public Structure ErrorPicTotalNum
        Dim AlbumPicTotalNum As Integer
        Dim MamezuPicTotalNum As Integer
        Dim ClipPicTotalNum As Integer
    End Structure
    ''' <summary>
    ''' Each member has an explicit value, so reordering members does not change the numbers they
    ''' carry as integers.
    ''' </summary>
    Public Enum ErrorFaultNO
        FileOpenFault = 0
        DataReadFault = 1
        VersionFault = 2
        PictureMissing = 3
        AnyReason = 4
        MakeFolderFault = 5
        NotPhotomasterFile = 6
        PossibleOverWrite = 7
        MamezuMissing = 8
        ClipPicMissing = 9
        CopyFailure = 10
    End Enum
End Module

Module mFileSaveReName
    Public Function CopyAsAnotherFile(ByVal strOrgFilePath As String, ByVal strFilePath As String) As Boolean
        Try
            ' Overwrite is True, so an existing destination is replaced; success is then judged by
            ' whether the destination exists, not by the absence of an exception.
            My.Computer.FileSystem.CopyFile(strOrgFilePath, strFilePath, True)
            Return My.Computer.FileSystem.FileExists(strFilePath)
        Catch
            Return False
        End Try
    End Function

    '＊PCに存在してないファイル名を返す（photomas1, photomas2, ・・・）
    Public Function GetOneAndOnlyName(ByVal strFilePath As String) As String
        ' Only the extension and parent folder of the argument are used, e.g. "<folder>\a.jpg"
        ' yields the first free name among "<folder>\photomas1.jpg" to
        ' "<folder>\photomas1000.jpg".
        Dim strExtension As String

        strExtension = System.IO.Path.GetExtension(strFilePath)
        Try
            Dim strFilePathPrefix As String = cDrawPicture.GetParentFolderPath(strFilePath)

            ' Adds the separator only when missing; an empty folder path makes Substring throw,
            ' which the Catch turns into String.Empty.
            If strFilePathPrefix.Substring((strFilePathPrefix.Length - 1), 1) <> cPublicVar.m_strPathSeparatorChar Then
                strFilePathPrefix = strFilePathPrefix & cPublicVar.m_strPathSeparatorChar
            End If

            ' The loop stops at the first free name; if all 1000 exist, strFilePath is left on
            ' photomas1000, which exists, so the check below returns String.Empty.
            For tmpNum As Integer = 1 To 1000
                strFilePath = strFilePathPrefix & "photomas" & tmpNum.ToString() & strExtension
                If My.Computer.FileSystem.FileExists(strFilePath) = False Then
                    Exit For
                End If
            Next
            If My.Computer.FileSystem.FileExists(strFilePath) = False Then
                Return strFilePath
            Else
                Return String.Empty
            End If
        Catch
            Return String.Empty
        End Try
    End Function

    Public Function ReNameJpegDummyFileName(ByVal strDummyFilePath As String, ByVal strFilePath As String) As Boolean
        ' Only the file name of the target is passed, so the rename keeps the dummy file's folder.
        Dim MoveOrgFileName As String = System.IO.Path.GetFileName(strFilePath)

        If cDrawPicture.SafelyFileReName(strDummyFilePath, MoveOrgFileName, False) = True Then
            Return True
        End If
        ' On a failed rename the dummy file is removed so no temporary file is left behind.
        Call cDrawPicture.SafelyFileDelete(strDummyFilePath)

        Return False
    End Function
End Module
End Namespace
