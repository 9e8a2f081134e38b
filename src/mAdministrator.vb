' Keeps an administrator flag as a small text file inside an Admin folder under the settings
' folder. WriteAdministrator creates the file with NewVersion on the first line and True on the
' second, and IsAdministrator reads that second line back. DeleteAdministrator removes the whole
' folder, after which IsAdministrator returns False.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
Module mAdministrator

    Private Const AdminFileName = "Administrator.dat"

    ''' <summary>
    ''' Returns True only when the folder and file exist, the file has at least two lines, and CBool
    ''' reads the second line as True. The first line is read but not checked, and any read or parse
    ''' error gives False.
    ''' </summary>
    Public Function IsAdministrator() As Boolean
        ' Function to Judge 1:Seriously Administrator 0:Not Administrator

        Dim fName As String
        Dim TextLine As String
        Dim TextArray() As String
        Dim SerialAdmin As Boolean

        fName = cDrawPicture.GetSettingFileFolderPath & m_strPathSeparatorChar & "Admin"

        If My.Computer.FileSystem.DirectoryExists(fName) = False Then
            IsAdministrator = False
            Exit Function
        End If

        fName = fName & m_strPathSeparatorChar & AdminFileName
        If My.Computer.FileSystem.FileExists(fName) = False Then
            IsAdministrator = False
            Exit Function
        End If

        Try
            TextArray = IO.File.ReadAllLines(fName, GetPhotomasEncoding(fName, EnumFileReadOrSave.MM_FileRead))

            TextLine = TextArray(0)

            SerialAdmin = CBool(TextArray(1))

            If SerialAdmin = True Then
                IsAdministrator = True
            Else
                IsAdministrator = False
            End If

        Catch
            IsAdministrator = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces any existing file rather than appending to it. A failure while creating the folder,
    ''' deleting the old file or writing returns False, and the GoTo skips the remaining steps.
    ''' </summary>
    Public Function WriteAdministrator() As Boolean
        '1:Saved Succesfull 0:Saved Failure

        Dim tmpStr As String
        Dim sw1 As StreamWriter = Nothing

        tmpStr = cDrawPicture.GetSettingFileFolderPath & m_strPathSeparatorChar & "Admin"
        If My.Computer.FileSystem.DirectoryExists(tmpStr) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(tmpStr)
            Catch
                WriteAdministrator = False
                GoTo Jump
            End Try
        End If

        tmpStr = tmpStr & m_strPathSeparatorChar & AdminFileName
        Try
            If My.Computer.FileSystem.FileExists(tmpStr) Then
                My.Computer.FileSystem.DeleteFile(tmpStr)
            End If
        Catch
            WriteAdministrator = False
            GoTo Jump
        End Try

        Try
            sw1 = New StreamWriter(tmpStr, False, GetPhotomasEncoding(tmpStr, EnumFileReadOrSave.MM_FileSave))
            sw1.WriteLine(NewVersion)
            sw1.WriteLine(True.ToString)

            sw1.Close()
            WriteAdministrator = True
        Catch
            WriteAdministrator = False
        End Try

Jump:

    End Function

    ''' <summary>
    ''' Deletes the Admin folder together with all its contents. Errors are swallowed, so the caller
    ''' gets no signal if the folder remains.
    ''' </summary>
    Public Sub DeleteAdministrator()

        Dim tmpStr As String

        tmpStr = cDrawPicture.GetSettingFileFolderPath & m_strPathSeparatorChar & "Admin"
        If My.Computer.FileSystem.DirectoryExists(tmpStr) = False Then Exit Sub

        Try
            My.Computer.FileSystem.DeleteDirectory(tmpStr, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch

        End Try

    End Sub

End Module
End Namespace
