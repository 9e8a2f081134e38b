' Reads and removes the GPS position data of JPEG files through cDrawPicture, and formats signed
' decimal degrees as degree, minute and second text. The reading and removal routines skip
' anything but .jpg or .jpeg. When cCheckShiftJIF.CheckShiftJIS fails, they work on a temporary
' copy made by MakeShiftJisNameFile and delete that copy afterwards. DeleteGPSData asks for
' confirmation, then, going by m_GPSDeleteTarget, handles one picture or every file in its folder.
' Each file goes through DeleteOneFileGPSData, which falls back to DeleteGPSDataByVBNET when
' cDrawPicture.RemoveExifGPS does not return 1.
Imports System.IO

Namespace FreePhotomasterPro.NET
Friend Module cGPS

    ''' <summary>What DeleteGPSData strips the position data from, as chosen in frmGPSDeleteVerify.</summary>
    Public Enum EnumGPSDeleteTarget
        MM_ThisPic = 0
        MM_ThisFolder = 1
    End Enum

    ''' <summary>
    ''' DeleteGPSData reads this only after the confirmation dialog has closed, to choose between
    ''' single-file and whole-folder removal.
    ''' </summary>
    Public m_GPSDeleteTarget As EnumGPSDeleteTarget = EnumGPSDeleteTarget.MM_ThisPic

    ''' <summary>
    ''' Negative input is negated and marked S; zero or positive input is marked N, and the letter
    ''' is followed by a space. Example: 35.6895 gives 35 degrees, 41 minutes and 22.20 seconds,
    ''' i.e. 35°41'22.20''N with a trailing space.
    ''' </summary>
    Public Function GetIDOFormat(ByVal tmpIDO As Double) As String
        Dim tmpDo As Integer
        Dim tmpMi As Integer
        Dim tmpByou As Single
        Dim strNan As String

        If tmpIDO >= 0 Then
            strNan = "N" & Space(1)
        Else
            tmpIDO = -tmpIDO
            strNan = "S" & Space(1)
        End If

        tmpDo = CInt(Int(tmpIDO))
        tmpMi = CInt(Int((tmpIDO - tmpDo) * 60))
        tmpByou = (((tmpIDO - tmpDo) * 60) - tmpMi) * 60

        Return tmpDo.ToString("###0") & "°" & tmpMi.ToString("00") & "'" & tmpByou.ToString("00.00") & "''" & strNan
    End Function

    ''' <summary>
    ''' Uses the same arithmetic as GetIDOFormat, with E for zero or positive input and W for
    ''' negative. For example, -139.75 becomes 139°45'00.00''W followed by a space.
    ''' </summary>
    Public Function GetKEIDOFormat(ByVal tmpKEIDO As Double) As String

        Dim tmpDo As Integer
        Dim tmpMi As Integer
        Dim tmpByou As Single
        Dim strTo As String

        If tmpKEIDO >= 0 Then
            strTo = "E" & Space(1)
        Else
            tmpKEIDO = -tmpKEIDO
            strTo = "W" & Space(1)
        End If

        tmpDo = CInt(Int(tmpKEIDO))
        tmpMi = CInt(Int((tmpKEIDO - tmpDo) * 60))
        tmpByou = (((tmpKEIDO - tmpDo) * 60) - tmpMi) * 60

        Return tmpDo.ToString("###0") & "°" & tmpMi.ToString("00") & "'" & tmpByou.ToString("00.00") & "''" & strTo
    End Function

    Public Function IsIDOKEIDOInfoExists(ByVal strFilePath As String) As Boolean
        Dim strIDO As String = String.Empty
        Dim strKEIDO As String = String.Empty
        Dim strDirection As String = String.Empty
        Dim tmIDO As Single
        Dim tmKEIDO As Single
        Return GetGPSIDOKEIDOInfo(strFilePath, tmIDO, tmKEIDO, strIDO, strKEIDO, strDirection)
    End Function

    ''' <summary>
    ''' Returns True only when both coordinates were parsed and neither is zero. The Single outputs
    ''' receive signed decimal degrees, and the string outputs receive the hemisphere label joined
    ''' to the raw value text.
    ''' </summary>
    Public Function GetGPSIDOKEIDOInfo(ByVal strFilePath As String, _
                                       ByRef tmIDO As Single, _
                                       ByRef tmKEIDO As Single, _
                                       ByRef strIDO As String, _
                                       ByRef strKEIDO As String, _
                                       ByRef strDirection As String) As Boolean
        Dim strInfo As String

        Dim k As Integer

        Dim p As Integer
        Dim q As Integer
        Dim itembuf As Integer
        Dim itemresult As Integer

        Dim strNanboku As String
        Dim strTouzai As String
        strNanboku = String.Empty
        strTouzai = String.Empty
        strIDO = String.Empty
        strKEIDO = String.Empty
        strDirection = String.Empty

        Dim strFileExt As String
        Dim intGPSInfoLen As Integer
        Dim intGPSInfoLen2 As Integer

        Dim FlagNeedToRemoveFile As Boolean

        strFileExt = Path.GetExtension(strFilePath).ToUpper
        If Not strFileExt = ".JPEG" And Not strFileExt = ".JPG" Then
            'JPEGファイル以外の場合には、実行しない。
            'GPS情報があるのはJPEGファイルだけ。
            Return False
        End If
        ' If the path fails the Shift-JIS check, strFilePath is switched to a copy under a fixed
        ' ASCII name, and the flag records that the copy must be deleted.
        FlagNeedToRemoveFile = False
        If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
            If MakeShiftJisNameFile(strFilePath, FlagNeedToRemoveFile) = False Then
                Return False
            End If
        End If


        ' 10000 marks a coordinate that was never found, so the final check can tell it apart from
        ' a parsed value.
        tmIDO = 10000
        tmKEIDO = 10000

        ' The first call passes Nothing, and its return value sizes a null-filled buffer, with 10
        ' spare characters, that the second call fills.
        intGPSInfoLen = cDrawPicture.GetGPSIDOKEIDO(strFilePath, Nothing)

        strInfo = New String(CChar(vbNullChar), intGPSInfoLen + 10)

        intGPSInfoLen2 = cDrawPicture.GetGPSIDOKEIDO(strFilePath, strInfo)

        ' The copy is deleted as soon as the text has been read, before parsing, so none of the
        ' early returns below leaves it behind.
        If FlagNeedToRemoveFile Then
            DeleteFileSafely(strFilePath)
        End If
        k = cDrawPicture.gGetStrFromBuffer(strInfo).Length

        Dim strTmp As String
        Dim ipos2 As Integer
        Dim strTmp1 As String
        Dim strTmp2 As String

        Dim iDo0 As Single
        Dim iMi0 As Single
        Dim iByou0 As Single
        If k > 0 Then
            itembuf = 0
            ' Walks the text one line at a time up to length k, ignoring lines without a colon. If
            ' no further CR is found before k is reached, the function returns False, even when
            ' values were already read.
            Do
                itemresult = strInfo.IndexOf(CChar(vbCr), itembuf)
                If itemresult = -1 Then
                    Return False
                End If
                strTmp = strInfo.Substring(itembuf, itemresult - itembuf)
                ipos2 = strTmp.IndexOf(":")
                If ipos2 <> -1 Then
                    ' The key stops one character before the colon and is trimmed, so a line is
                    ' expected to look like "key : value".
                    strTmp1 = Trim(strTmp.Substring(0, ipos2 - 1))
                    strTmp2 = Trim(strTmp.Substring(ipos2 + 1))

                    If strTmp1 = "緯度の南北" Then
                        strNanboku = strTmp2
                    End If

                    ' Degrees, minutes and seconds are read with Val from the text between the
                    ' unit characters; a missing unit fails at once. Example: 35度41分22.2秒 with the
                    ' north label gives 35 + 41/60 + 22.2/3600 = 35.6895. The hemisphere line must
                    ' come earlier, or strNanboku is still empty and the value is stored as
                    ' negative.
                    If strTmp1 = "緯度" Then
                        strIDO = strNanboku & Space(1) & strTmp2
                        p = 0
                        q = strTmp2.IndexOf("度", p)
                        If q = -1 Then Return False
                        iDo0 = CSng(Val(strTmp2.Substring(p, q - p)))

                        p = q + 1
                        q = strTmp2.IndexOf("分", p)
                        If q = -1 Then Return False
                        iMi0 = CSng(Val(strTmp2.Substring(p, q - p)))

                        p = q + 1
                        q = strTmp2.IndexOf("秒", p)
                        If q = -1 Then Return False
                        iByou0 = CSng(Val(strTmp2.Substring(p, q - p)))

                        If strNanboku = "北緯" Then
                            tmIDO = iDo0 + iMi0 / 60 + iByou0 / 3600
                        Else
                            tmIDO = -(iDo0 + iMi0 / 60 + iByou0 / 3600)
                        End If
                    End If

                    If strTmp1 = "経度の東西" Then
                        strTouzai = strTmp2
                    End If

                    ' The parse is the same as for the other coordinate. Any east-west text other
                    ' than the east label, including none seen yet, makes the result negative.
                    If strTmp1 = "経度" Then
                        strKEIDO = strTouzai & Space(1) & strTmp2
                        p = 0
                        q = strTmp2.IndexOf("度", p)
                        If q = -1 Then Return False
                        iDo0 = CSng(Val(strTmp2.Substring(p, q - p)))

                        p = q + 1
                        q = strTmp2.IndexOf("分", p)
                        If q = -1 Then Return False
                        iMi0 = CSng(Val(strTmp2.Substring(p, q - p)))

                        p = q + 1
                        q = strTmp2.IndexOf("秒", p)
                        If q = -1 Then Return False
                        iByou0 = CSng(Val(strTmp2.Substring(p, q - p)))

                        If strTouzai = "東経" Then
                            tmKEIDO = iDo0 + iMi0 / 60 + iByou0 / 3600
                        Else
                            tmKEIDO = -(iDo0 + iMi0 / 60 + iByou0 / 3600)
                        End If
                    End If

                    If strTmp1 = "撮影方向" Then
                        strDirection = "撮影方向：" & strTmp2
                    End If
                End If
                itembuf = itemresult + 2 'CrLf　分を加算
            Loop While itembuf < k
            ' A coordinate of exactly 0 on either axis also counts as having no position.
            If Not tmIDO = 10000 And Not tmKEIDO = 10000 Then
                If Not tmIDO = 0 And Not tmKEIDO = 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks the temporary copy, if one was needed, through the full coordinate parse and then
    ''' deletes the copy. This requires readable non-zero coordinates, unlike HasGPSInfo.
    ''' </summary>
    Public Function HasIDOKEIDOInfo(ByVal strFilePath As String) As Boolean
        Dim strFileExt As String
        Dim FlagNeedToRemoveFile As Boolean
        Dim FlagFilePicture As Boolean

        strFileExt = Path.GetExtension(strFilePath).ToUpper
        If Not strFileExt = ".JPEG" And Not strFileExt = ".JPG" Then
            'JPEGファイル以外の場合には、実行しない。
            'GPS情報があるのはJPEGファイルだけ。
            Return False
        End If
        FlagNeedToRemoveFile = False
        If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
            If MakeShiftJisNameFile(strFilePath, FlagNeedToRemoveFile) = False Then
                Return False
            End If
        End If

        FlagFilePicture = IsIDOKEIDOInfoExists(strFilePath)

        If FlagNeedToRemoveFile Then
            DeleteFileSafely(strFilePath)
        End If
        Return FlagFilePicture
    End Function


    ''' <summary>
    ''' Returns True when the file is absent afterwards, whether it was deleted here or was never
    ''' there. A failed delete is caught and returns False.
    ''' </summary>
    Public Function DeleteFileSafely(ByVal strFilePath As String) As Boolean
        If My.Computer.FileSystem.FileExists(strFilePath) Then
            Try
                My.Computer.FileSystem.DeleteFile(strFilePath)
                Return True
            Catch
                Return False
            End Try
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Copies the file into its own folder under a fixed ASCII name, trying numbered names 1 to 50
    ''' while the name is already taken. On success, strFilePath points at the copy and
    ''' FlagFileNameChanged is set so the caller deletes it later. Any exception returns False with
    ''' both left as they were.
    ''' </summary>
    Public Function MakeShiftJisNameFile(ByRef strFilePath As String, _
                                         ByRef FlagFileNameChanged As Boolean) As Boolean
        Try
            Dim strPath As String
            strPath = GetParentFolderPath(strFilePath)
            If Not strPath.Substring(strPath.Length - 1, 1) = m_strPathSeparatorChar Then
                strPath = strPath & m_strPathSeparatorChar
            End If

            'ローマ字名の一時的なJPGファイルをコピー作成する。
            Dim strFileNameFull As String
            Dim cnt As Integer
            strFileNameFull = strPath & "tempphotomasterprofilename.jpg"
            For cnt = 1 To 50
                If My.Computer.FileSystem.FileExists(strFileNameFull) Then
                    strFileNameFull = strPath & "tempphotomasterprofilename" & cnt.ToString & ".jpg"
                Else
                    Exit For
                End If
            Next
            My.Computer.FileSystem.CopyFile(strFilePath, strFileNameFull, True)
            strFilePath = strFileNameFull
            FlagFileNameChanged = True
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when cDrawPicture.HasExifGPSInfo returns anything but 0 for the file or its
    ''' copy. The copy is deleted before returning.
    ''' </summary>
    Public Function HasGPSInfo(ByVal strFilePath As String) As Boolean
        Dim strFileExt As String
        Dim FlagNeedToRemoveFile As Boolean
        Dim FlagFilePicture As Boolean

        strFileExt = Path.GetExtension(strFilePath).ToUpper
        If Not strFileExt = ".JPEG" And Not strFileExt = ".JPG" Then
            'JPEGファイル以外の場合には、実行しない。
            'GPS情報があるのはJPEGファイルだけ。
            Return False
        End If
        FlagNeedToRemoveFile = False
        If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
            If MakeShiftJisNameFile(strFilePath, FlagNeedToRemoveFile) = False Then
                Return False
            End If
        End If

        FlagFilePicture = False
        If cDrawPicture.HasExifGPSInfo(strFilePath) <> 0 Then
            FlagFilePicture = True
        End If

        If FlagNeedToRemoveFile Then
            DeleteFileSafely(strFilePath)
        End If
        Return FlagFilePicture
    End Function

    ''' <summary>
    ''' Writes a GPS-free copy beside the original under a "のコピー" name, deletes the original and
    ''' renames the copy into its place. Any other RemoveExifGPS result rewrites the file through
    ''' DeleteGPSDataByVBNET instead. Returns False when a delete, rename or rewrite fails.
    ''' </summary>
    Private Function DeleteOneFileGPSData(ByVal strFilePath As String, _
                                          ByVal tmpLastModifiedTime As DateTime) As Boolean
        Dim FlagNeedRemoveFile As Boolean
        FlagNeedRemoveFile = False
        Dim jstrFilePath As String

        Dim strFileExt As String
        Dim strFolder As String
        Dim strFileName As String
        Dim strFileNameNew As String
        Dim intSubVal As Integer
        Dim retVal As Integer

        ' The original path is kept because strFilePath may be switched to a temporary copy and
        ' must be restored before the original is replaced.
        jstrFilePath = strFilePath

        'GPS情報―JPEGファイルのみ存在
        strFileExt = Path.GetExtension(jstrFilePath)
        If strFileExt.ToUpper = ".JPG" Or strFileExt.ToUpper = ".JPEG" Then
            'OK - 処理に続行
        Else
            Return False
        End If

        If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
            If MakeShiftJisNameFile(strFilePath, FlagNeedRemoveFile) = False Then
                Return False
            End If
        End If

        strFileName = Path.GetFileNameWithoutExtension(strFilePath)

        strFolder = GetParentFolderPath(jstrFilePath)
        If Not strFolder.Substring(strFolder.Length - 1, 1) = m_strPathSeparatorChar Then
            strFolder = strFolder & m_strPathSeparatorChar
        End If

        'ユニークな名前の生成
        strFileNameNew = strFolder & strFileName & "のコピー" & strFileExt
        ' Example: for photo.jpg the output is photoのコピー.jpg, then photoのコピー1.jpg, photoのコピー2.jpg
        ' and so on, until an unused name is found.
        intSubVal = 1
        If My.Computer.FileSystem.FileExists(strFileNameNew) Then
            Do
                strFileNameNew = strFolder & strFileName & "のコピー" & intSubVal.ToString & strFileExt
                intSubVal = intSubVal + 1
            Loop While My.Computer.FileSystem.FileExists(strFileNameNew) = True
        End If

        retVal = cDrawPicture.RemoveExifGPS(strFilePath, strFileNameNew)

        ' The temporary copy was only the source, so it is removed and strFilePath goes back to
        ' the original before the original is deleted.
        If FlagNeedRemoveFile Then
            DeleteFileSafely(strFilePath)
            strFilePath = jstrFilePath
        End If
        If retVal = 1 Then
            If cDrawPicture.SafelyFileDelete(strFilePath) Then
                strFileName = Path.GetFileNameWithoutExtension(strFilePath)
                If cDrawPicture.SafelyFileReName(strFileNameNew, strFileName & strFileExt, False) Then
                    ' A DateTime equal to Nothing is its default value, which callers pass to mean
                    ' that no timestamp should be restored.
                    If Not tmpLastModifiedTime = Nothing Then
                        'GPSデータを削除した後、タイムスタンプの修復
                        System.IO.File.SetLastWriteTime(strFilePath, tmpLastModifiedTime)
                    End If
                    Return True
                End If
            End If
            Return False
        Else
            ' Exceptions from the fallback are caught here, so callers only see False.
            Try
                DeleteGPSDataByVBNET(strFilePath, tmpLastModifiedTime)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' The modal dialog comes first. m_ReturnDialog and m_GPSDeleteTarget are read only after
    ''' ShowDialog returns, so they must hold the user's choice by then.
    ''' </summary>
    Public Function DeleteGPSData(ByVal strFilePath As String, _
                                  ByVal LastModifiedTime As DateTime) As Boolean
        Dim strFolder As String

        Dim intKaisu As Integer
        Dim intMaxKaisu As Integer
        Dim FlagTempData As Boolean

        MessageBeep(64)

        frmGPSDeleteVerify.ShowDialog()

        If m_ReturnDialog = DialogResult.Cancel Then Return False

        Application.DoEvents()

        ' Single-file mode tells the user about a missing GPS block, a read-only file or an
        ' attribute read error, and then stops.
        If m_GPSDeleteTarget = EnumGPSDeleteTarget.MM_ThisPic Then
            '単一ファイルの処理
            If Not HasGPSInfo(strFilePath) Then
                MessageBox.Show("位置情報はありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Try
                Dim att As System.IO.FileAttributes

                att = System.IO.File.GetAttributes(strFilePath)
                If (att And System.IO.FileAttributes.ReadOnly) <> 0 Then
                    MessageBox.Show("この写真は読み取り専用なので位置情報の削除はできません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End Try

            Return DeleteOneFileGPSData(strFilePath, LastModifiedTime)

        Else
            Dim strFiles As String()
            Dim strFileExt As String
            Dim strFileName As String
            Dim tmLastWriteTime As DateTime
            tmLastWriteTime = Nothing
            FlagTempData = False

            ' The separator is added so the folder can be compared case-insensitively with
            ' m_AlbumTempDataFolderPath. It is removed again before the files are listed.
            strFolder = GetParentFolderPath(strFilePath)

            If Not strFolder.Substring(strFolder.Length - 1, 1) = m_strPathSeparatorChar Then
                strFolder = strFolder & m_strPathSeparatorChar
            End If

            ' Only files in the album temp data folder keep their last-write time. Elsewhere
            ' Nothing is passed, and the time is not restored.
            If strFolder.ToUpper = m_AlbumTempDataFolderPath.ToUpper Then
                FlagTempData = True
            End If
            strFolder = strFolder.Substring(0, strFolder.Length - 1)

            If Not strFolder = String.Empty Then
                strFiles = Directory.GetFiles(strFolder, "*", SearchOption.TopDirectoryOnly)
                If Not strFiles Is Nothing Then
                    m_FlagBreak = False
                    m_ProgressBarFrom = ProgressBarFrom.MM_GPSInfoDelete
                    intMaxKaisu = strFiles.Length

                    With frmProgressBar
                        frmProgressBar.Show(m_AlbumForm)
                        .Refresh()
                        .ProgressBar1.Maximum = intMaxKaisu
                        .ProgressBar1.Value = 0
                        .Label1.Text = "1" & "/" & intMaxKaisu.ToString
                        .lblPercent.Text = "(" & 0 & "%)"
                    End With

                    ' Non-JPEG files, files without GPS data and read-only or unreadable files are
                    ' skipped silently. Per-file results are ignored, so folder mode returns True
                    ' regardless.
                    For intKaisu = 0 To strFiles.Length - 1
                        '一つ一つファイルの処理
                        strFilePath = strFiles(intKaisu)

                        strFileExt = cAlbum1.GetKAKUTYOSI(strFilePath)
                        strFileName = System.IO.Path.GetFileName(strFilePath)

                        If strFileExt = ".JPG" Or strFileExt = ".JPEG" Then
                            If HasGPSInfo(strFilePath) Then
                                Try
                                    Dim att As System.IO.FileAttributes

                                    att = System.IO.File.GetAttributes(strFilePath)
                                    If (att And System.IO.FileAttributes.ReadOnly) <> 0 Then
                                        Continue For
                                    End If
                                Catch ex As Exception
                                    Continue For
                                End Try

                                If FlagTempData Then
                                    tmLastWriteTime = System.IO.File.GetLastWriteTime(strFilePath)
                                Else
                                    tmLastWriteTime = Nothing
                                End If

                                Call DeleteOneFileGPSData(strFilePath, tmLastWriteTime)
                            End If
                        End If

                        Application.DoEvents()
                        With frmProgressBar
                            .ProgressBar1.Value += 1
                            .Label1.Text = (intKaisu + 1).ToString & "/" & intMaxKaisu.ToString
                            ' Example: file 3 of 8 gives CInt(37.5) = 38, since CInt rounds halves
                            ' to the even neighbour.
                            .lblPercent.Text = "(" & CInt(((intKaisu + 1) / intMaxKaisu) * 100).ToString & "%)"
                            ' m_FlagBreak is cleared before the loop and tested after each file.
                            ' Once it is True, the progress form is closed and the remaining files
                            ' stay unchanged.
                            If m_FlagBreak Then
                                .Hide()
                                .Close()
                                Return True
                            End If
                        End With
                    Next intKaisu
                    If cAlbum1.IsFormShown("frmProgressBar") Then
                        frmProgressBar.Hide()
                        frmProgressBar.Close()
                    End If
                End If
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Copies every property item except the listed GPS tag ids onto a new bitmap and saves it over
    ''' the original path. Exceptions propagate to DeleteOneFileGPSData.
    ''' </summary>
    Private Sub DeleteGPSDataByVBNET(ByVal strFilePath As String, ByVal LastModifiedTime As DateTime)
        Dim bm As Bitmap
        Dim newbm As Bitmap

        bm = Bitmap.FromFile(strFilePath)
        newbm = New Bitmap(bm)

        Dim pproperties As Byte() = Nothing
        '削除するGPSタグ：
        '  0 バージョン、1 緯度の南北、2 緯度、3 経度の東西、4 経度、
        '  5 高度の基準、6 高度、16 撮影方向の基準、17 撮影方向
        Dim proID As Integer()
        proID = New Integer() {0, 1, 2, 3, 4, 5, 6, 16, 17}
        Dim cnt As Integer
        For cnt = 0 To bm.PropertyItems.Length - 1
            If Not proID.Contains(bm.PropertyItems(cnt).Id) Then
                newbm.SetPropertyItem(bm.PropertyItems(cnt))
            End If
        Next
        ' The source is disposed before saving because an image loaded with FromFile keeps its
        ' file locked.
        bm.Dispose()
        bm = Nothing

        ' The shared quality setting itself is clamped, so the corrected value persists for later
        ' callers.
        If m_SaveQuality < 0 Then m_SaveQuality = 0
        If m_SaveQuality > 100 Then m_SaveQuality = 100

        Call cAlbum3.SaveImage(newbm, strFilePath, m_SaveQuality)

        newbm.Dispose()
        If Not LastModifiedTime = Nothing Then
            'GPSデータを削除した後、タイムスタンプの修復
            System.IO.File.SetLastWriteTime(strFilePath, LastModifiedTime)
        End If
    End Sub
End Module
End Namespace
