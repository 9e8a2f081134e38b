' Supplies the shared helpers for saving an album or an album frame: comparing version names,
' copying, moving and renaming files and folders, keeping a backup folder under the temp-data
' parent, carrying user files over from an old album folder, checking written files, copying
' pictures, clip images, mamezu images and logos out of the temp data folder, and the overwrite
' entry point FileUpdate. Most file-system helpers catch their own exceptions and report failure
' as False, an empty string or nothing at all, so callers rely on return values and on counters
' such as m_ErrorPicTotalNum. State passes through shared globals in cPublicVar, cAlbumMultiShow,
' cAlbumMamezuArray and the em-prefixed list, counter and message that these helpers fill in. The
' backup folder holds a text file naming the album it belongs to, and
' DeletePhotomasterBackUpFolder and RestoreAlbumDataFromTempPhotomasterFolder act only when that
' record matches the album they are given.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Module mFileSave

    ''' <summary>
    ''' このプログラムが保存するアルバムデータと設定ファイルのバージョン名
    ''' </summary>
    Public Const NewVersion As String = DCAP_Version630

    ''' <summary>
    ''' 開いたアルバムデータのバージョン名（旧形式で開いたアルバムを上書きするときに示す）
    ''' </summary>
    Public m_FormerVersion As String = String.Empty

#Region "バージョン"

    ''' <summary>
    ''' バージョン名を比べられる値にする。旧シリーズ（Ver）は新シリーズ（ProVer）より前。
    ''' 2つの部分からなる名前（Ver2.071、ProVer1.121）は小数として、3つの部分からなる名前
    ''' （ProVer2.04.041）は部分ごとの整数として比べる。読めない名前は Nothing。
    ''' </summary>
    Private Function GetVersionKey(ByVal VerName As String) As Double()
        ' Nothing cannot be parsed, so it yields Nothing like any other unreadable name;
        ' IsVersionNameOver treats a Nothing key as out of range for the tested name and as no
        ' limit for a bound.
        If VerName Is Nothing Then Return Nothing
        Dim s As String = VerName.Trim()
        Dim Series As Double
        ' The series number becomes the first element of the key, so any ProVer name compares
        ' greater than any Ver name, whatever numbers follow the prefix.
        If s.StartsWith("ProVer", StringComparison.OrdinalIgnoreCase) Then
            Series = 1
            ' Cuts off the six-character prefix, leaving for example "2.04.041" from
            ' "ProVer2.04.041".
            s = s.Substring(6)
        ElseIf s.StartsWith("Ver", StringComparison.OrdinalIgnoreCase) Then
            Series = 0
            s = s.Substring(3)
        Else
            Return Nothing
        End If
        ' The number of dot-separated parts decides how the rest is read: one part as a whole
        ' number, two as a major number plus a decimal fraction, three or more as major, minor and
        ' patch integers. Parts after the third are not read.
        Dim parts() As String = s.Split("."c)
        ' A name with no dot, such as "Ver3", becomes {0, 3, 0, 0}.
        If parts.Length < 2 Then
            Dim v As Double
            ' The invariant culture makes the dot the decimal separator whatever the user's
            ' regional settings are.
            If Not Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then Return Nothing
            Return New Double() {Series, v, 0, 0}
        End If
        Dim Major As Integer
        If Not Integer.TryParse(parts(0), Major) Then Return Nothing
        If parts.Length = 2 Then
            Dim Frac As Double
            ' The second part is read as a decimal fraction and scaled by 100, so its digits
            ' compare as decimals, not as integers. "ProVer1.121" gives 0.121 × 100 = 12.1 and the
            ' key {1, 1, 12.1, 0}, while "ProVer1.2" gives {1, 1, 20, 0} and so counts as the
            ' later version.
            If Not Double.TryParse("0." & parts(1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Frac) Then Return Nothing
            Return New Double() {Series, Major, Frac * 100, 0}
        End If
        Dim Minor As Integer, Patch As Integer
        If Not Integer.TryParse(parts(1), Minor) Then Return Nothing
        If Not Integer.TryParse(parts(2), Patch) Then Return Nothing
        ' Three parts are compared as plain integers. "ProVer2.04.041" gives {1, 2, 4, 41}, so
        ' leading zeros have no effect here, unlike in the two-part form.
        Return New Double() {Series, Major, Minor, Patch}
    End Function

    ''' <summary>
    ''' Compares two four-element keys from GetVersionKey in order: the first differing element
    ''' decides, series first, then major, then fraction or minor, then patch. Both arguments must
    ''' be non-Nothing arrays with at least four elements.
    ''' </summary>
    Private Function CompareVersionKey(ByVal a() As Double, ByVal b() As Double) As Integer
        For i As Integer = 0 To 3
            If a(i) < b(i) Then Return -1
            If a(i) > b(i) Then Return 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' VerName が LowVerName 以上で、HighVerName（空なら上限なし）以下なら True。
    ''' </summary>
    Public Function IsVersionNameOver(ByVal VerName As String, ByVal LowVerName As String, Optional ByVal HighVerName As String = "") As Boolean
        ' An unreadable VerName is never treated as inside the range.
        Dim v() As Double = GetVersionKey(VerName)
        If v Is Nothing Then Return False
        Dim lo() As Double = GetVersionKey(LowVerName)
        ' An unreadable lower bound sets no lower limit. Otherwise the bound is inclusive, so a
        ' VerName equal to LowVerName passes.
        If lo IsNot Nothing AndAlso CompareVersionKey(v, lo) < 0 Then Return False
        If HighVerName IsNot Nothing AndAlso HighVerName <> String.Empty Then
            Dim hi() As Double = GetVersionKey(HighVerName)
            ' The upper limit is inclusive in the same way, and an empty, Nothing or unreadable
            ' HighVerName leaves the range open above. Example: "ProVer1.121" against the low
            ' bound "Ver2.071" passes, because series 1 beats series 0.
            If hi IsNot Nothing AndAlso CompareVersionKey(v, hi) > 0 Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 保存の除外の設定を戻し、保存するバージョン名を最新にする（起動時と保存のあと）。
    ''' </summary>
    Public Sub ResetExcludeSaveFlag()
        ' ReDim with upper bound 1 creates a fresh two-element array (indices 0 and 1) and
        ' discards the earlier contents.
        ReDim m_FlagExcludeFromSave(1)
        m_FlagExcludeFromSave(0) = False
        m_FlagExcludeFromSave(1) = False
        ' SaveBackUpPicInfoFile writes m_SaveVersion as its version line, so after this call files
        ' carry NewVersion until something else sets m_SaveVersion.
        m_SaveVersion = NewVersion
    End Sub

#End Region

#Region "ファイルとフォルダ"

    ''' <summary>
    ''' ファイルを上書きでコピーする。コピー先が残れば True。
    ''' </summary>
    Public Function CopyFile(ByVal strSrcFilePath As String, ByVal strDestFilePath As String) As Boolean
        Try
            ' File.Copy cannot overwrite a read-only destination, so the read-only bit is cleared
            ' first and the other attributes are kept.
            If File.Exists(strDestFilePath) Then
                File.SetAttributes(strDestFilePath, File.GetAttributes(strDestFilePath) And Not FileAttributes.ReadOnly)
            End If
            File.Copy(strSrcFilePath, strDestFilePath, True)
            ' Success means the destination exists afterwards. Any exception, such as a missing
            ' source or a locked destination, gives False.
            Return File.Exists(strDestFilePath)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ファイルをコピーし、読み取り専用の属性を外す。コピー先があれば True。
    ''' </summary>
    Public Function CopyFileByVBNet(ByVal strSrcFilePath As String, ByVal strDestFilePath As String) As Boolean
        Try
            ' The copy takes over the source's attributes, so a read-only source would give a
            ' read-only copy that later overwrites or deletes could fail on.
            My.Computer.FileSystem.CopyFile(strSrcFilePath, strDestFilePath, True)
            Dim attr As FileAttributes = File.GetAttributes(strDestFilePath)
            If (attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                File.SetAttributes(strDestFilePath, attr And Not FileAttributes.ReadOnly)
            End If
            Return File.Exists(strDestFilePath)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' フォルダ strParentFolderPath の下にフォルダ strSubFolderName（区切り文字付きでもよい）を作る。
    ''' できていれば True。
    ''' </summary>
    Public Function MakeSubFolder(ByVal strParentFolderPath As String, ByVal strSubFolderName As String) As Boolean
        Try
            ' An empty or Nothing parent gives False without touching the disk.
            If strParentFolderPath Is Nothing OrElse strParentFolderPath = String.Empty Then Return False
            If Not strParentFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then
                strParentFolderPath = strParentFolderPath & cPublicVar.m_strPathSeparatorChar
            End If
            Dim strPath As String = strParentFolderPath & strSubFolderName
            ' CreateDirectory also creates intermediate folders, so a subfolder name with
            ' separators inside works in one call. The Exists check also returns True when the
            ' folder was already there.
            If Not Directory.Exists(strPath) Then Directory.CreateDirectory(strPath)
            Return Directory.Exists(strPath)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' フォルダの中のファイル（サブフォルダは含まない）を削除する。
    ''' </summary>
    Public Sub DeleteAlbumFolderFile(ByVal strFolderPath As String)
        Try
            If Not Directory.Exists(strFolderPath) Then Exit Sub
            ' Only files directly inside the folder are listed; subfolders and their contents are
            ' left alone.
            For Each strFile As String In Directory.GetFiles(strFolderPath)
                Try
                    ' Setting Normal clears read-only and other attributes that would make Delete
                    ' fail. A failure on one file is swallowed, so the remaining files are still
                    ' tried.
                    File.SetAttributes(strFile, FileAttributes.Normal)
                    File.Delete(strFile)
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' フォルダとその中のすべてのファイル、フォルダの読み取り専用の属性を外す。
    ''' </summary>
    Public Sub RemoveReadonlyAttribute(ByVal di As DirectoryInfo)
        Try
            ' The folder's own read-only bit is cleared before its contents, and the same is then
            ' done recursively for each subfolder.
            If (di.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                di.Attributes = di.Attributes And Not FileAttributes.ReadOnly
            End If
            ' An exception while listing or changing an entry ends the work at this folder level.
            ' A failing recursive call is caught inside that call, so the caller carries on with
            ' its next subfolder.
            For Each fi As FileInfo In di.GetFiles()
                If (fi.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    fi.Attributes = fi.Attributes And Not FileAttributes.ReadOnly
                End If
            Next
            For Each sub1 As DirectoryInfo In di.GetDirectories()
                RemoveReadonlyAttribute(sub1)
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' フォルダの名前を変える（移動する）。移動できれば True。
    ''' </summary>
    Public Function RenameAlbumFolder(ByVal strSrcFolderPath As String, ByVal strDestFolderPath As String) As Boolean
        Try
            ' Trailing separators are trimmed so that the Exists checks and Directory.Move see
            ' plain folder paths.
            strSrcFolderPath = strSrcFolderPath.TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray())
            strDestFolderPath = strDestFolderPath.TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray())
            If Not Directory.Exists(strSrcFolderPath) Then Return False
            ' An existing destination is refused rather than merged or replaced, so a caller that
            ' wants the name must remove that folder first, as
            ' RestoreAlbumDataFromTempPhotomasterFolder does for an empty one.
            If Directory.Exists(strDestFolderPath) Then Return False
            Directory.Move(strSrcFolderPath, strDestFolderPath)
            ' Success requires the new path to exist and the old one to be gone.
            Return Directory.Exists(strDestFolderPath) AndAlso Not Directory.Exists(strSrcFolderPath)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' まだないフォルダのパス。strFolderPath がなければそのまま、あれば末尾に番号を付ける。
    ''' </summary>
    Public Function GetTempFolderPath(ByVal strFolderPath As String) As String
        ' Example: for "...\Backup\" the trimmed "...\Backup" is returned when it is free.
        ' Otherwise "...\Backup1", "...\Backup2" and so on are tried in turn, and the result never
        ' ends with a separator.
        strFolderPath = strFolderPath.TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray())
        ' A file with the same name also blocks the path, because a folder could not be created
        ' there.
        If Not Directory.Exists(strFolderPath) AndAlso Not File.Exists(strFolderPath) Then Return strFolderPath
        Dim i As Integer = 1
        Do While Directory.Exists(strFolderPath & i.ToString()) OrElse File.Exists(strFolderPath & i.ToString())
            i = i + 1
        Loop
        Return strFolderPath & i.ToString()
    End Function

    ''' <summary>
    ''' 写真のフォルダ一覧 strFiles（Directory.GetFiles の結果）に strFilePath があれば True。
    ''' </summary>
    Public Function PicFileExists(ByVal strFiles() As String, ByVal strFilePath As String) As Boolean
        ' A Nothing list contains nothing, so the answer is False.
        If strFiles Is Nothing Then Return False
        For Each s As String In strFiles
            ' The comparison ignores case but needs the same path text, so strFilePath must be
            ' built the way Directory.GetFiles built its entries, with the same folder spelling
            ' and separators.
            If String.Equals(s, strFilePath, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

#End Region

#Region "フォトマスターのバックアップフォルダ"

    ''' <summary>
    ''' 最後に保存したアルバムの写しを置くバックアップフォルダ（一時データ親フォルダの下）。
    ''' </summary>
    Public Function GetPhotomasterBackUpFolderPath() As String
        Dim strParent As String = cPublicVar.m_AlbumTempDataParentFolderPath
        ' When no temp-data parent is set, the system temp folder is used instead.
        If strParent Is Nothing OrElse strParent = String.Empty Then strParent = Path.GetTempPath()
        If Not strParent.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strParent = strParent & cPublicVar.m_strPathSeparatorChar
        ' The result always ends with a separator, so callers can append file names directly.
        Return strParent & m_PhotomasterBackUpFolderName & cPublicVar.m_strPathSeparatorChar
    End Function

    ''' <summary>
    ''' バックアップフォルダを消せなかったときに使う、別のバックアップフォルダ。
    ''' </summary>
    Public Function GetAlternativePhotomasterBackUpFolderPath() As String
        ' GetTempFolderPath drops the trailing separator and, while the normal backup folder
        ' exists, returns its path with a number appended, e.g. "...\Name1". The separator is
        ' added back to match GetPhotomasterBackUpFolderPath.
        Dim strPath As String = GetTempFolderPath(GetPhotomasterBackUpFolderPath())
        Return strPath & cPublicVar.m_strPathSeparatorChar
    End Function

    ''' <summary>
    ''' バックアップフォルダに、そのバックアップがどのアルバムのものかを書く。
    ''' </summary>
    Public Sub WriteAlbumPathToPhotomasterBackUpFolder(ByVal strBackUpFolderPath As String, ByVal strAlbumPath As String)
        Try
            If Not strBackUpFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strBackUpFolderPath = strBackUpFolderPath & cPublicVar.m_strPathSeparatorChar
            ' The album path goes into a fixed-name file inside the backup folder. A write error
            ' is ignored and leaves the backup without a record, and a backup without a record is
            ' never matched for deletion or restore.
            Dim strPath As String = strBackUpFolderPath & m_PhotomasterBackUpAlbumPathFileName
            File.WriteAllText(strPath, strAlbumPath & vbCrLf, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the path written by WriteAlbumPathToPhotomasterBackUpFolder, with its line break
    ''' trimmed. A missing or unreadable record file gives an empty string, which callers treat as
    ''' no match.
    ''' </summary>
    Private Function ReadAlbumPathFromPhotomasterBackUpFolder(ByVal strBackUpFolderPath As String) As String
        Try
            If Not strBackUpFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strBackUpFolderPath = strBackUpFolderPath & cPublicVar.m_strPathSeparatorChar
            Dim strPath As String = strBackUpFolderPath & m_PhotomasterBackUpAlbumPathFileName
            If Not File.Exists(strPath) Then Return String.Empty
            Return File.ReadAllText(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead)).Trim()
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' アルバムのフォルダのサブフォルダ（Clip、豆図）をバックアップフォルダにコピーする。
    ''' </summary>
    Public Sub CopyBackUpSubFolder(ByVal strAlbumFolderPath As String, ByVal strBackUpFolderPath As String, ByVal strSubFolderName As String)
        Try
            If Not strAlbumFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strAlbumFolderPath = strAlbumFolderPath & cPublicVar.m_strPathSeparatorChar
            If Not strBackUpFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strBackUpFolderPath = strBackUpFolderPath & cPublicVar.m_strPathSeparatorChar
            ' A missing source subfolder leaves the backup unchanged.
            Dim strSrc As String = strAlbumFolderPath & strSubFolderName
            If Not Directory.Exists(strSrc) Then Exit Sub
            ' CopyDirectory with overwrite True merges into an existing destination folder and
            ' replaces files that have the same name.
            My.Computer.FileSystem.CopyDirectory(strSrc, strBackUpFolderPath & strSubFolderName, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' アルバムを削除したとき、そのアルバムのバックアップも削除する。
    ''' </summary>
    Public Sub DeletePhotomasterBackUpFolder(ByVal strAlbumPath As String)
        Try
            Dim strBackUp As String = GetPhotomasterBackUpFolderPath()
            If Not Directory.Exists(strBackUp) Then Exit Sub
            ' The backup is deleted only when its record names this album, compared without case.
            ' A backup of another album, or one without a record, is kept.
            Dim strRecorded As String = ReadAlbumPathFromPhotomasterBackUpFolder(strBackUp)
            If strRecorded <> String.Empty AndAlso String.Equals(strRecorded, strAlbumPath, StringComparison.OrdinalIgnoreCase) Then
                My.Computer.FileSystem.DeleteDirectory(strBackUp, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' アルバムのフォルダがないとき、上書き保存の途中で退避したフォルダ（TempPhotomaster + 名前）を
    ''' 元の名前に戻す。なければバックアップフォルダの写しから戻す。戻せれば True。
    ''' </summary>
    Public Function RestoreAlbumDataFromTempPhotomasterFolder(ByVal strAlbumFolderPath As String, ByVal FlagShowMessage As Boolean) As Boolean
        Try
            ' Splits the album folder into parent and name. For a drive root GetDirectoryName
            ' returns Nothing, and the method gives False.
            Dim strFolder As String = strAlbumFolderPath.TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray())
            Dim strParent As String = Path.GetDirectoryName(strFolder)
            Dim strName As String = Path.GetFileName(strFolder)
            If strParent Is Nothing Then Return False
            ' The set-aside folder sits beside the album folder, named m_TempPhotomasterFolderName
            ' followed by the album folder's name.
            Dim strAside As String = Path.Combine(strParent, m_TempPhotomasterFolderName & strName)
            If Directory.Exists(strAside) Then
                ' RenameAlbumFolder refuses an existing destination, so an empty album folder left
                ' behind is removed first. A non-empty one is kept, the rename then fails, and the
                ' method falls through to the backup copy.
                If Directory.Exists(strFolder) AndAlso Directory.GetFileSystemEntries(strFolder).Length = 0 Then
                    Directory.Delete(strFolder)
                End If
                If RenameAlbumFolder(strAside, strFolder) Then
                    If FlagShowMessage Then
                        MessageBox.Show("アルバムデータを復元しました。" & vbCrLf & strFolder, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    Return True
                End If
            End If
            ' Second route: the backup copy, used only when the recorded album file lies directly
            ' inside this album folder. The record holds a file path, so its directory name is
            ' compared with the folder, ignoring case.
            Dim strBackUp As String = GetPhotomasterBackUpFolderPath()
            Dim strRecorded As String = ReadAlbumPathFromPhotomasterBackUpFolder(strBackUp)
            If strRecorded <> String.Empty AndAlso String.Equals(Path.GetDirectoryName(strRecorded).TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray()), strFolder, StringComparison.OrdinalIgnoreCase) Then
                ' The whole backup folder, record file included, is copied into the album folder,
                ' which is created if needed. The record file is then deleted so it does not stay
                ' among the album's files.
                My.Computer.FileSystem.CopyDirectory(strBackUp, strFolder, True)
                Dim strInfo As String = Path.Combine(strFolder, m_PhotomasterBackUpAlbumPathFileName)
                If File.Exists(strInfo) Then File.Delete(strInfo)
                If FlagShowMessage Then
                    MessageBox.Show("アルバムデータをバックアップから復元しました。" & vbCrLf & strFolder, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ' This route succeeds when the recorded album file exists after the copy. Any
                ' exception on either route, for example a record path with no directory part,
                ' ends in False.
                Return File.Exists(strRecorded)
            End If
        Catch
        End Try
        Return False
    End Function

#End Region

#Region "ユーザーのファイル（アルバムのデータ以外）の引き継ぎ"

    Private Function IsAlbumDataFileName(ByVal strFileName As String, ByVal strExcludeName As String) As Boolean
        ' The name is lowered once so that the checks ignore case. The regular expression below
        ' uses the original name, because digits have no case.
        Dim strLower As String = strFileName.ToLower()
        Dim strExt As String = Path.GetExtension(strLower)
        ' strExcludeName lets the caller mark one more file, matched without case, as album data
        ' so that it is not carried over.
        If strExcludeName <> String.Empty AndAlso strLower = strExcludeName.ToLower() Then Return True
        If strExt = ".alm" OrElse strExt = ".alb" OrElse strExt = ".almt" OrElse strExt = ".albt" Then Return True
        ' Any name ending in "path.dat" counts here, not only one exact name.
        If strLower.EndsWith("path.dat") OrElse strLower = "backuppicinfo.dat" OrElse strLower = "catalog.phm" Then Return True
        If strLower = m_PhotomasterBackUpAlbumPathFileName.ToLower() Then Return True
        'アルバムの写真（5桁の番号で始まる名前）
        If Regex.IsMatch(strFileName, "^\d{5}") Then Return True
        ' Example: "00012.jpg" is album data and stays behind, while "memo.txt" reaches this line
        ' and is carried over.
        Return False
    End Function

    Private Function IsAlbumDataFolderName(ByVal strFolderName As String) As Boolean
        ' A separator is appended before comparing, so the folder constants must end with a
        ' separator to match.
        Dim s As String = strFolderName & cPublicVar.m_strPathSeparatorChar
        If String.Equals(s, cAlbumObjectDraw.ClipFolder, StringComparison.OrdinalIgnoreCase) Then Return True
        If String.Equals(s, cAlbumMamezuArray.MamezuFolder, StringComparison.OrdinalIgnoreCase) Then Return True
        If String.Equals(s, cPublicVar.HeaderLogoFolder, StringComparison.OrdinalIgnoreCase) Then Return True
        If String.Equals(s, cPublicVar.FooterLogoFolder, StringComparison.OrdinalIgnoreCase) Then Return True
        'グループのフォルダ（2桁の番号で始まる名前）
        If Regex.IsMatch(strFolderName, "^\d{2}") Then Return True
        ' Example: "01" or "12abc" counts as a group folder and stays behind, while "Photos"
        ' returns False and is carried over.
        Return False
    End Function

    ''' <summary>
    ''' 古いアルバムのフォルダにあった、アルバムのデータ以外のフォルダを新しいフォルダに移す
    ''' （Mode 1：開いているアルバムの上書きは移動、そのほかはコピー）。
    ''' </summary>
    Public Sub MoveOrCopyUserFolder(ByVal strSrcFolderPath As String, ByVal strDestFolderPath As String, ByVal Mode As Integer)
        Try
            ' Only the first level of subfolders is examined. An exception stops the loop, and
            ' folders copied before it stay copied.
            If Not Directory.Exists(strSrcFolderPath) Then Exit Sub
            For Each strDir As String In Directory.GetDirectories(strSrcFolderPath)
                Dim strName As String = Path.GetFileName(strDir)
                If IsAlbumDataFolderName(strName) Then Continue For
                Dim strDest As String = Path.Combine(strDestFolderPath, strName)
                ' A folder whose name already exists at the destination is left as it is there, so
                ' nothing in the new folder is overwritten.
                If Directory.Exists(strDest) Then Continue For
                If Mode = 1 Then
                    My.Computer.FileSystem.CopyDirectory(strDir, strDest, True)
                Else
                    My.Computer.FileSystem.CopyDirectory(strDir, strDest, True)
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 古いアルバムのフォルダにあった、アルバムのデータ以外のファイルを新しいフォルダに移す。
    ''' Mode 1 では移動したファイルを記録し、保存に失敗したときに戻せるようにする。
    ''' </summary>
    Public Sub MoveOrCopyUserFile(ByVal strSrcFolderPath As String, ByVal strDestFolderPath As String, ByVal strExcludeName As String, ByVal Mode As Integer)
        Try
            If Not Directory.Exists(strSrcFolderPath) Then Exit Sub
            ' The list of moved files is created on first use and is not cleared here, so entries
            ' collect across calls until other code resets it.
            If emMoveFilePathArrayList Is Nothing Then emMoveFilePathArrayList = New ArrayList
            For Each strFile As String In Directory.GetFiles(strSrcFolderPath)
                Dim strName As String = Path.GetFileName(strFile)
                If IsAlbumDataFileName(strName, strExcludeName) Then Continue For
                Dim strDest As String = Path.Combine(strDestFolderPath, strName)
                ' Existing destination files take priority: a source file with the same name is
                ' neither moved nor copied.
                If File.Exists(strDest) Then Continue For
                If Mode = 1 Then
                    ' In mode 1 the file leaves the old folder. Recording the source and
                    ' destination pair and raising emMovedOverWritePicFileNum lets a failed save
                    ' move each file back. An exception stops the loop, but files moved before it
                    ' stay recorded.
                    File.Move(strFile, strDest)
                    Dim mv As MoveFilePath
                    mv.strSrcFilePath = strFile
                    mv.strDestFilePath = strDest
                    emMoveFilePathArrayList.Add(mv)
                    emMovedOverWritePicFileNum = emMovedOverWritePicFileNum + 1
                Else
                    ' Other modes copy and leave the old folder untouched. Overwrite False is only
                    ' a guard, since the destination was checked just above.
                    File.Copy(strFile, strDest, False)
                End If
            Next
        Catch
        End Try
    End Sub

#End Region

#Region "保存の前後のチェック"

    ''' <summary>
    ''' 保存する前に、すべてのグループの写真が一時フォルダにあるかを調べる。足りない写真があれば
    ''' 知らせて、続けるか尋ねる。中止すれば False。
    ''' </summary>
    Public Function CheckAlbumPic(ByVal FlagOverWrite As Boolean, ByVal FlagFullBackUp As Boolean) As Boolean
        Dim MissingNum As Integer = 0
        Dim strFirst As String = String.Empty
        ' Each tab t maps through GetAlbumIndex to its slot in tempAlbumPicArray. A tab whose slot
        ' is out of range or holds no array is skipped rather than counted as missing.
        For t As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            Dim n As Integer = cAlbumMultiShow.GetAlbumIndex(t)
            If cAlbumMultiShow.tempAlbumPicArray Is Nothing OrElse n > UBound(cAlbumMultiShow.tempAlbumPicArray) Then Continue For
            Dim arr() As String = cAlbumMultiShow.tempAlbumPicArray(n)
            If arr Is Nothing Then Continue For
            Dim strFolder As String = cAlbumMultiShow.GetAlbumTempDataFolderPath(t)
            ' Picture names start at index 1. Empty slots hold no picture and are not checked.
            For k As Integer = 1 To UBound(arr)
                If arr(k) Is Nothing OrElse arr(k) = String.Empty Then Continue For
                If Not File.Exists(strFolder & arr(k)) Then
                    MissingNum = MissingNum + 1
                    ' Only the first missing picture is named in the message, as group name and
                    ' file name; the rest are only counted.
                    If strFirst = String.Empty Then strFirst = cAlbumMultiShow.GetAlbumGroupName(t) & ":" & arr(k)
                End If
            Next
        Next
        If MissingNum = 0 Then Return True
        ' For a full backup, missing pictures make the method return False without asking.
        If FlagFullBackUp Then Return False
        Dim strMessage As String = MissingNum.ToString() & "枚の写真が一時フォルダに見つかりません。(" & strFirst & ")" & vbCrLf & _
                                   "見つからない写真は保存されません。保存を続行しますか？"
        ' Any answer other than Yes cancels the save.
        Return MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes
    End Function

    ''' <summary>
    ''' アルバムデータ（グループのファイル）が正しく書けていれば True。
    ''' </summary>
    Public Function IsALBFileValid(ByVal strAlbumPath As String) As Boolean
        Try
            If Not File.Exists(strAlbumPath) Then Return False
            ' An empty file fails before any parsing.
            If New FileInfo(strAlbumPath).Length = 0 Then Return False
            Dim strVer As String = String.Empty
            ' The file must yield a version name through GetAlbumVersionName.
            If Not mFileOpenNewest.GetAlbumVersionName(strAlbumPath, strVer) Then Return False
            Dim lines() As String = File.ReadAllLines(strAlbumPath, cAlbum1.GetPhotomasEncoding(strAlbumPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            ' At least twelve lines are needed, and the lines at index 2 and 3 must equal "65535"
            ' and "画面設定" exactly. Any exception while reading gives False.
            If lines.Length < 12 Then Return False
            Return lines(2) = "65535" AndAlso lines(3) = "画面設定"
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' グループ情報ファイルが正しく書けていれば True。
    ''' </summary>
    Public Function IsALMFileValid(ByVal strAlbumPath As String) As Boolean
        Try
            If Not File.Exists(strAlbumPath) Then Return False
            Dim strVer As String = String.Empty
            If Not mFileOpenNewest.GetAlbumVersionName(strAlbumPath, strVer) Then Return False
            Dim lines() As String = File.ReadAllLines(strAlbumPath, cAlbum1.GetPhotomasEncoding(strAlbumPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            ' A group information file needs at least seven lines, with "グループ数" at index 2 and
            ' "総グループ数" at index 4.
            Return lines.Length >= 7 AndAlso lines(2) = "グループ数" AndAlso lines(4) = "総グループ数"
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 保存した各グループのファイルを最後にもう一度調べる。すべて正しければ True。
    ''' </summary>
    Public Function FinalALBFileCheck(ByVal strAlbumDataPathArray() As String, ByVal strAlbumFolderPathArray() As String) As Boolean
        ' With no list there is nothing to check, so the result is True. Empty entries are
        ' skipped, and the first invalid file ends the check with False.
        If strAlbumDataPathArray Is Nothing Then Return True
        For i As Integer = 0 To UBound(strAlbumDataPathArray)
            If strAlbumDataPathArray(i) Is Nothing OrElse strAlbumDataPathArray(i) = String.Empty Then Continue For
            If Not IsALBFileValid(strAlbumDataPathArray(i)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' 保存した各グループのフォルダに、そのグループの写真がすべてあるかを調べる。
    ''' 足りない写真があれば True（その数を intErrorCount に返す）。
    ''' </summary>
    Public Function FinalCheckPicFileMissing(ByVal strAlbumFolderPathArray() As String, ByRef intErrorCount As Integer) As Boolean
        ' The count is reset first, so it reflects only this call.
        intErrorCount = 0
        If strAlbumFolderPathArray Is Nothing Then Return False
        ' Folder t belongs to tab t, because GetAlbumIndex(t) picks its picture list, so the
        ' folder array must be in tab order.
        For t As Integer = 0 To UBound(strAlbumFolderPathArray)
            Dim strFolder As String = strAlbumFolderPathArray(t)
            If strFolder Is Nothing OrElse strFolder = String.Empty Then Continue For
            If Not strFolder.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strFolder = strFolder & cPublicVar.m_strPathSeparatorChar
            ' 保存ループのあとの公開変数は最後に書いたグループのものなので、どのグループも格納配列から見る
            Dim arr() As String = cAlbumMultiShow.tempAlbumPicArray(cAlbumMultiShow.GetAlbumIndex(t))
            If arr Is Nothing Then Continue For
            For k As Integer = 1 To UBound(arr)
                If arr(k) Is Nothing OrElse arr(k) = String.Empty Then Continue For
                ' Each missing picture in every group is counted; the check does not stop at the
                ' first.
                If Not File.Exists(strFolder & arr(k)) Then intErrorCount = intErrorCount + 1
            Next
        Next
        Return intErrorCount > 0
    End Function

    ''' <summary>
    ''' 保存のあと、フォルダとサムネイルの表示を更新する。
    ''' </summary>
    Public Sub F5RefreshEx(ByVal FlagOverWrite As Boolean)
        Try
            ' Only a visible thumbnail view is refreshed, and errors during the refresh are
            ' swallowed.
            If Thumbnail.Visible Then
                Thumbnail.DoRefresh2(False, False)
            End If
        Catch
        End Try
    End Sub

#End Region

#Region "写真、クリップ画像、豆図、ロゴのコピー"

    ''' <summary>
    ''' 一時フォルダの写真（PicArray の 1 から intKosu）をアルバムのフォルダにコピーする。
    ''' コピーできなかった写真は m_ErrorPicTotalNum に数える。保存が中止されたら False。
    ''' </summary>
    Public Function CopyAlbumPicForSave(ByVal tmpAlbumFolderPath As String, ByVal intKosu As Integer, _
                                        ByVal GroupNumSaved As Integer, ByVal TotalGroupNum As Integer, _
                                        ByVal FlagFullBackUp As Boolean, ByVal FlagMovedOverWrite As Boolean) As Boolean
        ' Both folders get a trailing separator so picture names can be appended, and the
        ' destination folder is created when missing.
        If Not tmpAlbumFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then tmpAlbumFolderPath = tmpAlbumFolderPath & cPublicVar.m_strPathSeparatorChar
        Dim strSrcFolder As String = cPublicVar.m_AlbumTempDataFolderPath
        If Not strSrcFolder.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strSrcFolder = strSrcFolder & cPublicVar.m_strPathSeparatorChar
        If Not Directory.Exists(tmpAlbumFolderPath) Then Directory.CreateDirectory(tmpAlbumFolderPath)
        ' The loop stops at the smaller of intKosu and PicArray's upper bound, so a count larger
        ' than the array does not go out of range.
        For k As Integer = 1 To Math.Min(intKosu, cDrawPicture.GetUbound(cPublicVar.PicArray, 0))
            ' m_FlagBreak is checked before each picture. On a break, the pictures already copied
            ' stay in the destination and False is returned.
            If cPublicVar.m_FlagBreak Then Return False
            Dim strName As String = cPublicVar.PicArray(k)
            If strName Is Nothing OrElse strName = String.Empty Then Continue For
            ' A failed copy is counted in AlbumPicTotalNum, and the loop goes on.
            If Not CopyFileByVBNet(strSrcFolder & strName, tmpAlbumFolderPath & strName) Then
                m_ErrorPicTotalNum.AlbumPicTotalNum = m_ErrorPicTotalNum.AlbumPicTotalNum + 1
            End If
            ' On every tenth picture the progress bar is updated and Application.DoEvents
            ' processes pending window messages, so the window stays responsive during long
            ' copies.
            If k Mod 10 = 0 Then
                Try
                    If cAlbum1.IsFormShown("frmPicStatus") Then
                        ' Math.Max(1, …) avoids dividing by zero when intKosu is 0.
                        Dim sngRate As Single = CSng(k / Math.Max(1, intKosu))
                        ' The fraction within the group is spread over all groups. Group 2 of 4 at
                        ' picture 30 of 60 gives 30 / 60 = 0.5, then (2 − 1 + 0.5) / 4 = 0.375.
                        If TotalGroupNum > 0 Then sngRate = CSng((GroupNumSaved - 1 + sngRate) / TotalGroupNum)
                        cAlbum1.UpdateStatus(frmPicStatus.PicStatus, sngRate)
                    End If
                Catch
                End Try
                Application.DoEvents()
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 一時フォルダのクリップ画像を、アルバムのフォルダのクリップフォルダにコピーする。
    ''' </summary>
    Public Sub CopyClipPicForSave(ByVal tmpAlbumFolderPath As String, ByVal intKosu As Integer)
        If Not tmpAlbumFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then tmpAlbumFolderPath = tmpAlbumFolderPath & cPublicVar.m_strPathSeparatorChar
        Dim strSrc As String = cPublicVar.m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder
        Dim strDest As String = tmpAlbumFolderPath & cAlbumObjectDraw.ClipFolder
        ' The clip collections are indexed 0 and 1 and copied one after the other. A missing
        ' collection is skipped.
        For side As Integer = 0 To 1
            If cAlbumObjectDraw.m_colClipPic Is Nothing OrElse cAlbumObjectDraw.m_colClipPic(side) Is Nothing Then Continue For
            For Each obj As Object In cAlbumObjectDraw.m_colClipPic(side).Values
                Try
                    ' FileName is read through late binding on the stored object, which Option
                    ' Strict Off permits. An object without it raises an exception that is caught
                    ' for that entry only.
                    Dim strName As String = obj.FileName
                    If strName Is Nothing OrElse strName = String.Empty Then Continue For
                    ' A clip image missing from the temp folder is skipped without being counted.
                    ' The clip folder is created only once a file is about to be copied.
                    If Not File.Exists(strSrc & strName) Then Continue For
                    If Not Directory.Exists(strDest) Then Directory.CreateDirectory(strDest)
                    If Not CopyFileByVBNet(strSrc & strName, strDest & strName) Then
                        m_ErrorPicTotalNum.ClipPicTotalNum = m_ErrorPicTotalNum.ClipPicTotalNum + 1
                    End If
                Catch
                End Try
            Next
        Next
    End Sub

    ''' <summary>
    ''' 一時フォルダの豆図の画像を、アルバムのフォルダの豆図フォルダにコピーする。
    ''' </summary>
    Public Sub CopyMamezuPicForSave(ByVal tmpAlbumFolderPath As String, ByVal intKosu As Integer)
        If Not tmpAlbumFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then tmpAlbumFolderPath = tmpAlbumFolderPath & cPublicVar.m_strPathSeparatorChar
        Dim strSrc As String = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder
        Dim strDest As String = tmpAlbumFolderPath & cAlbumMamezuArray.MamezuFolder
        For k As Integer = 1 To Math.Min(intKosu, cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuPicArray, 0))
            Dim strName As String = cAlbumMamezuArray.MamezuPicArray(k)
            If strName Is Nothing OrElse strName = String.Empty Then Continue For
            ' A missing mamezu image counts as an error only when MamezuShowArray marks it as
            ' shown; otherwise it is skipped without a count.
            If Not File.Exists(strSrc & strName) Then
                If cAlbumMamezuArray.MamezuShowArray(k) Then m_ErrorPicTotalNum.MamezuPicTotalNum = m_ErrorPicTotalNum.MamezuPicTotalNum + 1
                Continue For
            End If
            ' As with clips, the mamezu folder is created only when there is a file to copy into
            ' it.
            If Not Directory.Exists(strDest) Then Directory.CreateDirectory(strDest)
            If Not CopyFileByVBNet(strSrc & strName, strDest & strName) Then
                m_ErrorPicTotalNum.MamezuPicTotalNum = m_ErrorPicTotalNum.MamezuPicTotalNum + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' アルバムに保存するロゴの画像を、フォルダ strFolderPath のロゴフォルダにコピーする。
    ''' </summary>
    Public Sub CopyLogoPicForSave(ByVal strFolderPath As String)
        Try
            If Not strFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
            ' Header and footer logos are handled independently. Each is copied only when a file
            ' name is set and its source file exists, into its own subfolder made by
            ' MakeSubFolder. Unlike the picture copies, a failed logo copy is not counted.
            Dim strSrc As String = cAlbum1.GetHeaderFooterLogoFilePath(cPublicVar.EnumPHFTC.mm_TextHeader)
            Dim strName As String = cPublicVar.m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName
            If strName IsNot Nothing AndAlso strName <> String.Empty AndAlso File.Exists(strSrc) Then
                MakeSubFolder(strFolderPath, cPublicVar.HeaderLogoFolder)
                CopyFileByVBNet(strSrc, strFolderPath & cPublicVar.HeaderLogoFolder & strName)
            End If
            strSrc = cAlbum1.GetHeaderFooterLogoFilePath(cPublicVar.EnumPHFTC.mm_TextFooter)
            strName = cPublicVar.m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName
            If strName IsNot Nothing AndAlso strName <> String.Empty AndAlso File.Exists(strSrc) Then
                MakeSubFolder(strFolderPath, cPublicVar.FooterLogoFolder)
                CopyFileByVBNet(strSrc, strFolderPath & cPublicVar.FooterLogoFolder & strName)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' フォルダにロゴフォルダがあれば消す（保存のたびに作りなおす）。
    ''' </summary>
    Public Sub DeleteLogoFolderIfExists(ByVal strFolderPath As String)
        Try
            If Not strFolderPath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
            ' Both logo folders are removed with all their contents. Running CopyLogoPicForSave
            ' afterwards leaves only the logos currently set, so a logo that was taken out does
            ' not stay behind.
            For Each strSub As String In New String() {cPublicVar.HeaderLogoFolder, cPublicVar.FooterLogoFolder}
                Dim strPath As String = strFolderPath & strSub
                If Directory.Exists(strPath) Then
                    My.Computer.FileSystem.DeleteDirectory(strPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 完全バックアップで、写真ごとの元のファイルの名前とパスを書く。
    ''' </summary>
    Public Sub SaveBackUpPicInfoFile(ByVal strFilePath As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' The file is overwritten (append False), using the encoding GetPhotomasEncoding
            ' chooses for saving.
            sw = New StreamWriter(strFilePath, False, cAlbum1.GetPhotomasEncoding(strFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            ' Layout: a header line, a version line, then four lines for each picture: name,
            ' separator, original path, separator.
            sw.WriteLine(mFileOpenNewest.m_AlbumFileHeader)
            sw.WriteLine(m_SaveVersion)
            For k As Integer = 1 To cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
                If cPublicVar.PicArray(k) Is Nothing OrElse cPublicVar.PicArray(k) = String.Empty Then Continue For
                Dim strOrg As String = String.Empty
                ' The original path is read only when k is within m_AlbumPicInfo's bounds.
                ' Otherwise an empty string is written, which keeps the four-line layout.
                If k <= cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) Then strOrg = cPublicVar.m_AlbumPicInfo(k).PicOrgFilePath
                sw.WriteLine(CheckstrText(cPublicVar.PicArray(k)))
                sw.WriteLine(strSeparatorNew)
                sw.WriteLine(CheckstrText(If(strOrg, String.Empty)))
                sw.WriteLine(strSeparatorNew)
            Next
            sw.Close()
            sw = Nothing
        Catch
            ' On an error the writer is closed, and the partly written file is left in place.
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' アルバムテンプレートとして保存するとき、写真と豆図を外して枠と文字の設定だけにする。
    ''' </summary>
    Public Sub SetSaveTextForAlbumTemplate(ByVal TotalKosu As Integer, ByVal FirstPageKosu As Integer, ByVal FlagOverWrite As Boolean)
        ' ReDim Preserve sets each array's upper bound to TotalKosu or to the page count, keeping
        ' existing entries and cutting off any beyond it.
        ReDim Preserve cPublicVar.PicArray(TotalKosu)
        ReDim Preserve cPublicVar.TitleArray(TotalKosu)
        ReDim Preserve cPublicVar.RTFTitleArray(TotalKosu)
        ReDim Preserve cPublicVar.CommentArray(TotalKosu)
        ReDim Preserve cPublicVar.RTFCommentArray(TotalKosu)
        ReDim Preserve cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
        ReDim Preserve cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
        ReDim Preserve cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
        ReDim Preserve cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)
        ReDim Preserve cAlbumMamezuArray.MamezuPicArray(TotalKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuShowArray(TotalKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(TotalKosu)
        For k As Integer = 1 To TotalKosu
            ' Pictures and mamezu images are cleared in every slot while titles and comments are
            ' kept. A Nothing entry becomes an empty string so the writer never meets Nothing.
            cPublicVar.PicArray(k) = String.Empty
            If cPublicVar.TitleArray(k) Is Nothing Then cPublicVar.TitleArray(k) = String.Empty
            If cPublicVar.RTFTitleArray(k) Is Nothing Then cPublicVar.RTFTitleArray(k) = String.Empty
            If cPublicVar.CommentArray(k) Is Nothing Then cPublicVar.CommentArray(k) = String.Empty
            If cPublicVar.RTFCommentArray(k) Is Nothing Then cPublicVar.RTFCommentArray(k) = String.Empty
            cAlbumMamezuArray.MamezuPicArray(k) = String.Empty
            cAlbumMamezuArray.MamezuShowArray(k) = False
        Next
        ' Header and footer texts are kept for pages 1 to m_TotalpageNum, with Nothing replaced by
        ' empty strings.
        For p As Integer = 1 To cPublicVar.m_TotalpageNum
            If cPublicVar.HeaderArray(p) Is Nothing Then cPublicVar.HeaderArray(p) = String.Empty
            If cPublicVar.RTFHeaderArray(p) Is Nothing Then cPublicVar.RTFHeaderArray(p) = String.Empty
            If cPublicVar.FooterArray(p) Is Nothing Then cPublicVar.FooterArray(p) = String.Empty
            If cPublicVar.RTFFooterArray(p) Is Nothing Then cPublicVar.RTFFooterArray(p) = String.Empty
        Next
        ' With no mamezu left, the mamezu count is set to zero. MamezuSizeArray is resized but its
        ' values are kept.
        cAlbumMamezuArray.m_MaxMamezuNum = 0
    End Sub

#End Region

#Region "図形の保存"

    ''' <summary>
    ''' 図形ひとつの前に、その種類を示す見出し（「65535」と図形の名前）を書く。
    ''' </summary>
    Public Sub WriteObjectHeaderMarker(ByVal sw As StreamWriter, ByVal Index As Integer, ByVal strObjectName As String)
        ' Writes exactly two lines; the caller then writes the shape's own data after them.
        sw.WriteLine(65535.ToString)
        sw.WriteLine(strObjectName)
    End Sub

    ''' <summary>
    ''' 写真 PicNum の、数 ObjectNum だけあるはずの図形が表にそろっているか調べる。
    ''' 抜けている図形があれば、残りを前に詰めて数を減らし、そのことを知らせる文を作る。
    ''' </summary>
    Public Sub CheckAutoShapeObjectExist(ByVal col As Hashtable, ByRef ObjectNum As Integer, ByVal Index As Integer, ByVal PicNum As Integer, ByVal strObjectName As String)
        ' Without a table, every expected shape is missing: the count drops to zero and one
        ' message line is added.
        If col Is Nothing Then
            If ObjectNum > 0 Then
                MakeAutoShapeSaveErrorMessage(PicNum, Index, strObjectName)
                ObjectNum = 0
            End If
            Exit Sub
        End If
        Dim list As New List(Of Object)
        Dim FlagMissing As Boolean = False
        For j As Integer = 1 To ObjectNum
            ' Keys are strings computed as (PicNum − 1) × ObjectNumPerPic + j, so each picture
            ' owns a block of ObjectNumPerPic keys, and its j-th shape sits at offset j in that
            ' block.
            Dim strKey As String = CStr((PicNum - 1) * ObjectNumPerPic + j)
            If col.ContainsKey(strKey) AndAlso col(strKey) IsNot Nothing Then
                list.Add(col(strKey))
            Else
                FlagMissing = True
            End If
        Next
        ' When every expected key holds an object, the table and the count stay untouched.
        If FlagMissing = False Then Exit Sub
        ' Example: PicNum 3 with ObjectNum 4 and the second key empty. The first loop collected
        ' three objects. All four keys of the block are removed (removing an absent key does
        ' nothing), the three objects are added back at offsets 1 to 3 in their original order,
        ' and ObjectNum becomes 3.
        For j As Integer = 1 To ObjectNum
            col.Remove(CStr((PicNum - 1) * ObjectNumPerPic + j))
        Next
        For j As Integer = 0 To list.Count - 1
            col.Add(CStr((PicNum - 1) * ObjectNumPerPic + j + 1), list(j))
        Next
        ObjectNum = list.Count
        MakeAutoShapeSaveErrorMessage(PicNum, Index, strObjectName)
    End Sub

    ''' <summary>
    ''' 保存できなかった図形を知らせる文に一行加える。
    ''' </summary>
    Public Sub MakeAutoShapeSaveErrorMessage(ByVal PicNum As Integer, ByVal Index As Integer, ByVal strObjectName As String)
        Dim strWhere As String
        ' Index 0 labels the line as a photo; any other value labels it as a mamezu image.
        If Index = 0 Then strWhere = "写真" Else strWhere = "豆図"
        Dim strLine As String = strWhere & PicNum.ToString() & "番の" & strObjectName & "の一部が保存できませんでした。"
        ' Lines are joined with CRLF in emAutoShapeSaveErrorMessage, so several failures build one
        ' multi-line message.
        If emAutoShapeSaveErrorMessage Is Nothing OrElse emAutoShapeSaveErrorMessage = String.Empty Then
            emAutoShapeSaveErrorMessage = strLine
        Else
            emAutoShapeSaveErrorMessage = emAutoShapeSaveErrorMessage & vbCrLf & strLine
        End If
    End Sub

    ''' <summary>
    ''' グループ情報ファイルに、アルバムの写真の縮小の条件を書く。
    ''' </summary>
    Public Sub SaveResizeCondition(ByVal sw As StreamWriter)
        With cPublicVar.m_AlbumResizeSetting
            ' Writes the heading, the panorama flag, then nine lines for each of the two settings,
            ' picture first and panorama second: 20 lines in all, in the order a reader must
            ' follow.
            sw.WriteLine("縮小条件")
            sw.WriteLine(.FlagPanoramaSetting.ToString)
            ' The settings are held as Object, so their members are reached by late binding. The
            ' file-size type is written as its integer value.
            For Each rs As Object In New Object() {.PicResizeSetting, .PanoramaResizeSetting}
                sw.WriteLine(rs.OptionIndex.ToString)
                sw.WriteLine(rs.bW.ToString)
                sw.WriteLine(rs.bH.ToString)
                sw.WriteLine(rs.FlagLockAspectRatio.ToString)
                sw.WriteLine(CInt(rs.SelectFileSizeType).ToString)
                sw.WriteLine(rs.SaveQuality.ToString)
                sw.WriteLine(rs.SaveFileSize.ToString)
                sw.WriteLine(rs.IntRatioIndex.ToString)
                sw.WriteLine(rs.FlagResizeOverDisable.ToString)
            Next
        End With
    End Sub

#End Region

#Region "保存の操作"

    ''' <summary>
    ''' 画面の解像度（DPI）を記録する。保存する図形の位置はこの解像度の値で、開くときに換算する。
    ''' </summary>
    Public Sub SetDPIX()
        Try
            ' FromHwnd(IntPtr.Zero) gives a Graphics for the whole screen, and its horizontal DPI
            ' is stored. If this fails, the previous m_DPIX stays.
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                cPublicVar.m_DPIX = g.DpiX
            End Using
        Catch
        End Try
    End Sub

    Public Sub ShowSavedMessage()
        Dim strName As String
        ' The album name is shown for album data, and the frame name for any other data kind.
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            strName = m_AlbumName
        Else
            strName = m_AlbumFrameName
        End If
        MessageBox.Show("「" & strName & "」を保存しました。", "アルバムの保存", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' 上書き保存。保存したことのないアルバムは、名前を付けて保存の画面を出す。
    ''' 古い形式で開いたアルバムは、新しい形式で保存してよいかを先に尋ねる。
    ''' </summary>
    Public Sub FileUpdate(ByVal FlagShowMessage As Boolean)
        Dim strPath As String
        Dim strFolderPath As String
        Dim FlagSaveAs As Boolean
        ' Album data and album frames keep separate path, folder and saved-before settings, and
        ' the data kind picks which set this save uses.
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            strPath = m_AlbumPath
            strFolderPath = m_AlbumFolderPath
            FlagSaveAs = cPublicVar.m_AlbumSaveAs
        Else
            strPath = m_AlbumFramePath
            strFolderPath = m_AlbumFrameFolderPath
            FlagSaveAs = cPublicVar.m_AlbumFrameSaveAs
        End If
        ' The DPI is recorded before either branch, so both the dialog save and the direct
        ' overwrite use the current value.
        SetDPIX()
        ' A False saved-before flag or a missing path opens the save-as dialog instead of
        ' overwriting. Cancelling there ends without a message.
        If FlagSaveAs = False OrElse strPath Is Nothing OrElse strPath = String.Empty Then
            frmAlbumSave.ShowDialog()
            If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            If FlagShowMessage Then ShowSavedMessage()
            Exit Sub
        End If
        ' The prompt appears only when the recorded former version is longer than six characters
        ' and not at least NewVersion; a name GetVersionKey cannot read also counts as not over.
        ' Example: "Ver2.0" has six characters and never prompts.
        If m_FormerVersion IsNot Nothing AndAlso m_FormerVersion <> String.Empty AndAlso m_FormerVersion.Length > 6 _
           AndAlso Not IsVersionNameOver(m_FormerVersion, NewVersion) Then
            frmOldVersionSave.ShowDialog()
            If cDrawPicture.m_ReturnDialog <> DialogResult.OK Then Exit Sub
            ' Once the user agrees, the former version is set to NewVersion, so later overwrites
            ' of this album do not ask again.
            m_FormerVersion = NewVersion
        End If
        ' The saved message appears only when FileSave returns 1.
        If FileSave(strPath, strFolderPath, False, True) = 1 Then
            If FlagShowMessage Then ShowSavedMessage()
        End If
    End Sub

#End Region

End Module
End Namespace
