' Writes timed backups of the open album and converts the backup interval setting between list
' indexes and minutes. SetBackUpTimer turns the chosen index into the form timer's interval in
' milliseconds. SaveAlbumBackUpData chooses by backup method: an easy backup writes the data file
' to the temp parent folder and the groups to the temp data folder, and a full backup writes a
' complete album file into a folder under the full-backup path. m_FlagBackupBusy and the album
' save/open busy flag keep backups from overlapping each other or a save or open. SaveAlbumName
' records which album and groups the backup belongs to, and GetBackUpAlbumTabNum reads the group
' count back from the backup data file.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' アルバムの自動バックアップ。
    ''' 簡易バックアップは表示中のグループを一時データフォルダ（そのグループのフォルダ）に
    ''' アルバムデータとして書き出し、一時データ親フォルダの backupdata.alm にアルバム全体の
    ''' グループ情報を書く。完全バックアップはアルバム全体をバックアップフォルダに保存する。
    ''' </summary>
    Module cAlbumBackUp

        ''' <summary>
        ''' Set for the whole of SaveAlbumBackUpData, so a call that arrives while a backup is still
        ''' being written returns at once. Finally clears it, even when saving throws.
        ''' </summary>
        Public m_FlagBackupBusy As Boolean = False

        ''' <summary>
        ''' バックアップの間隔（分）。設定画面のリストと同じ順。
        ''' </summary>
        Private ReadOnly emIntervalMinites() As Integer = {2, 3, 5, 8, 10, 15, 20, 25, 30, 40, 50, 60, 90, 120, 180}

        ''' <summary>
        ''' Both files sit in the temp data parent folder. The data file is written by the easy
        ''' backup and read by GetBackUpAlbumTabNum, and the name file is written by SaveAlbumName.
        ''' </summary>
        Public Const m_BackUpDataFileName As String = "backupdata.alm"
        Public Const m_BackUpAlbumNameFileName As String = "backupalbumname.txt"

        ''' <summary>
        ''' An exact match returns its index. Otherwise the first longer interval is used, so 7
        ''' minutes gives index 3 (8 minutes), and anything above 180 gives the last index, 14.
        ''' </summary>
        Public Function GetBackUpIntervalIndex(ByVal Minites As Integer) As Integer
            For i As Integer = 0 To UBound(emIntervalMinites)
                If emIntervalMinites(i) = Minites Then Return i
            Next
            For i As Integer = 0 To UBound(emIntervalMinites)
                If emIntervalMinites(i) > Minites Then Return i
            Next
            Return UBound(emIntervalMinites)
        End Function

        ''' <summary>
        ''' Out-of-range indexes are clamped to the ends of the list, so -1 gives 2 minutes and 99
        ''' gives 180.
        ''' </summary>
        Public Function GetBackUpIntervalMinites(ByVal Index As Integer) As Integer
            If Index < 0 Then Index = 0
            If Index > UBound(emIntervalMinites) Then Index = UBound(emIntervalMinites)
            Return emIntervalMinites(Index)
        End Function

        ''' <summary>
        ''' 設定にしたがってバックアップのタイマーを動かす（または止める）。
        ''' </summary>
        Public Sub SetBackUpTimer()
            Try
                With Thumbnail.BackUpTimer
                    ' Disabling first restarts the countdown when the timer is enabled again, so a
                    ' new interval counts from now. Index 2 gives 5 minutes, which is 300000 ms.
                    .Enabled = False
                    .Interval = GetBackUpIntervalMinites(cPublicVar.m_BackUpIntervalIndex) * 60 * 1000
                    .Enabled = cPublicVar.m_FlagDoAlbumBackUp
                End With
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' 表示中のグループのバックアップを保存する。
        ''' </summary>
        Public Sub SaveAlbumBackUpData()
            If m_FlagBackupBusy Then Exit Sub
            ' No backup is written while an album save or open is marked busy.
            If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
            m_FlagBackupBusy = True
            Try
                If cPublicVar.m_BackUpMethod = cPublicVar.EnumBackUpMethod.MM_EasyBackUp Then
                    Dim strParent As String = cPublicVar.m_AlbumTempDataParentFolderPath
                    ' A separator is appended so that the file name and folder paths below join
                    ' into valid paths.
                    If Not strParent.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strParent = strParent & cPublicVar.m_strPathSeparatorChar
                    Dim strFolder As String = cPublicVar.m_AlbumTempDataFolderPath
                    If Not strFolder.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strFolder = strFolder & cPublicVar.m_strPathSeparatorChar
                    ' The group's temp folder is created on first use. FileSave writes the data
                    ' file into the parent folder and the group data into this folder.
                    If Not Directory.Exists(strFolder) Then Directory.CreateDirectory(strFolder)
                    mFileSave.FileSave(strParent & m_BackUpDataFileName, strFolder, True, False, False, False)
                Else
                    Dim strFolder As String = cPublicVar.m_FullBackUpFolderPath
                    ' With no full-backup folder set, nothing is written. Finally still clears the
                    ' busy flag.
                    If strFolder Is Nothing OrElse strFolder = String.Empty Then Exit Sub
                    If Not strFolder.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strFolder = strFolder & cPublicVar.m_strPathSeparatorChar
                    Dim strName As String = mFileSave.m_AlbumName
                    ' An unnamed album falls back to "BackUpAlbum". GetFileNameWithoutExtension
                    ' drops both the directory and the extension, so an album named Trip.alm is
                    ' saved as Trip\Trip plus GetAlbumExt() under the backup folder.
                    If strName Is Nothing OrElse strName = String.Empty Then strName = "BackUpAlbum"
                    strName = Path.GetFileNameWithoutExtension(strName)
                    Dim strAlbumFolder As String = strFolder & strName & cPublicVar.m_strPathSeparatorChar
                    If Not Directory.Exists(strAlbumFolder) Then Directory.CreateDirectory(strAlbumFolder)
                    mFileSave.FileSave(strAlbumFolder & strName & mFileOpenNew.GetAlbumExt(), strAlbumFolder, False, True, True, False)
                End If
            Catch
            Finally
                m_FlagBackupBusy = False
            End Try
        End Sub

        ''' <summary>
        ''' バックアップしたアルバムのグループ数（backupdata.alm の総グループ数）。読めなければ今のグループ数。
        ''' </summary>
        Public Function GetBackUpAlbumTabNum() As Integer
            Dim n, c As Integer, f() As Boolean = Nothing, g() As String = Nothing, no() As Integer = Nothing
            ' When the file can be parsed, the length of the group-name array is the total group
            ' count. The other outputs are not used. If parsing fails, the current tab count is
            ' returned instead.
            If mFileOpenNewest.GetGroupAlbumDataInfo(cPublicVar.m_AlbumTempDataParentFolderPath & m_BackUpDataFileName, n, f, g, no, c, False) Then Return g.Length
            Return cAlbumMultiShow.m_AlbumTabNum
        End Function

        ''' <summary>
        ''' バックアップ中のアルバムのパス、名前とグループ名を一時データ親フォルダに書き込む。
        ''' 復元のときに、どのアルバムのバックアップかを知るために使う。
        ''' </summary>
        Public Sub SaveAlbumName(ByVal strParentFolderPath As String)
            Dim sw As StreamWriter = Nothing
            Try
                If Not strParentFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then
                    strParentFolderPath = strParentFolderPath & cPublicVar.m_strPathSeparatorChar
                End If
                Dim strPath As String = strParentFolderPath & m_BackUpAlbumNameFileName
                ' The file is overwritten (append is False), using the encoding that
                ' GetPhotomasEncoding picks for saving.
                sw = New StreamWriter(strPath, False, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
                ' The line order is save version, data kind as an integer, album path, album name,
                ' group count, and then an index line and a name line for each group. Any reader
                ' must use the same order.
                sw.WriteLine(mFileSave.m_SaveVersion)
                sw.WriteLine(CInt(cPublicVar.m_AlbumDataKind).ToString())
                sw.WriteLine(mFileSave.m_AlbumPath)
                sw.WriteLine(mFileSave.m_AlbumName)
                sw.WriteLine(cAlbumMultiShow.m_AlbumTabNum.ToString())
                For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    sw.WriteLine(cAlbumMultiShow.GetAlbumIndex(i).ToString())
                    sw.WriteLine(cAlbumMultiShow.GetAlbumGroupName(i))
                Next
                sw.Close()
                ' Cleared after Close, so the Catch block never closes the writer a second time.
                sw = Nothing
            Catch
                ' After a failure the writer is closed, and the partly written file is left in
                ' place.
                If sw IsNot Nothing Then sw.Close()
            End Try
        End Sub

    End Module
End Namespace
