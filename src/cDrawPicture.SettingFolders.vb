' Prepares the per-user folders and files the program relies on and supplies startup defaults for
' shared settings held in cPublicVar. CopyRayoutSettingFileAndDenshiMapFile and MoveSettingFile
' take files left in the program folder and put them in the folder from GetSettingFileFolderPath,
' first creating that folder. Missing files are written from embedded resources. Map page assets
' are deployed under the per-user application data folder. Other helpers read delimiter-terminated
' text blocks, seed default arrays, check a saved window position against the screens, and warn
' when a folder path contains OneDrive.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    ''' <summary>
    ''' Runs three stages in order: the layout settings file, then the map page files, then the map
    ''' images. A folder that cannot be created ends the Sub, so every later stage is skipped.
    ''' </summary>
    Private Sub CopyRayoutSettingFileAndDenshiMapFile()
        'プログラム本体の所には、旧バージョンのフリー版フォトマスターＩＩが置いてあるので、
        '新しいフリー版フォトマスターＩＩ Ｐｒｏの設定フォルダーにコピーする
        Dim strPath As String

        strPath = GetSettingFileFolderPath()
        ' Only this folder failure is reported to the user. The later folder failures exit
        ' silently.
        If DirectoryExists(strPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(strPath)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            End Try

        End If
        strPath = strPath & m_strPathSeparatorChar
        'まず、RayoutSettings.iniを移動する
        'すでにRayoutSettings.iniが存在していれば何もしない
        Dim strFilePath As String
        Dim strFilePath2 As String
        Dim strBody As String

        strFilePath2 = My.Application.Info.DirectoryPath
        ' Adds the separator only when it is missing, so a program path with or without a trailing
        ' separator gives the same prefix for the file names below.
        If strFilePath2.Substring(strFilePath2.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFilePath2 = strFilePath2 & cPublicVar.m_strPathSeparatorChar
        End If

        strFilePath = strPath & "RayoutSettings.ini"
        Try
            ' An existing settings file is never replaced. Otherwise the copy in the program
            ' folder is moved over with overwrite, or the embedded default text is written when
            ' there is no such copy or the move fails.
            If System.IO.File.Exists(strFilePath) Then
                '存在する場合は何もしない
            Else
                If System.IO.File.Exists(strFilePath2 & "RayoutSettings.ini") Then
                    '旧版が存在する場合、移動する
                    Try
                        My.Computer.FileSystem.MoveFile(strFilePath2 & "RayoutSettings.ini", strFilePath, True)
                    Catch
                        strBody = My.Resources.RayoutSettings
                        System.IO.File.WriteAllText(strFilePath, strBody, cAlbum1.GetPhotomasEncoding(strFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
                    End Try

                Else
                    strBody = My.Resources.RayoutSettings
                    System.IO.File.WriteAllText(strFilePath, strBody, cAlbum1.GetPhotomasEncoding(strFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
                End If
            End If
        Catch
            ' If the write in the inner Catch throws, this writes once more. A second failure
            ' propagates out of the Sub.
            strBody = My.Resources.RayoutSettings
            System.IO.File.WriteAllText(strFilePath, strBody, cAlbum1.GetPhotomasEncoding(strFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
        End Try

        Dim strFolderPath As String
        strFolderPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFolderPath = strFolderPath & m_strPathSeparatorChar
        End If
        ' The search folder is separate from the settings folder and sits under the per-user
        ' application data folder.
        strPath = strFolderPath & "PhotomasterPro" & m_strPathSeparatorChar & "search"
        If DirectoryExists(strPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(strPath)
            Catch
                Exit Sub
            End Try
        End If
        strPath = strPath & m_strPathSeparatorChar
        Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8
        ' The two older map page files are deleted on every call. Each is in its own Try, so a
        ' failed delete is ignored and does not stop the next step.
        Try
            strFilePath = strPath & "index.html"
            If System.IO.File.Exists(strFilePath) Then
                System.IO.File.Delete(strFilePath)
            End If
        Catch
        End Try
        Try
            strFilePath = strPath & "webtis_map_obj.htm"
            If System.IO.File.Exists(strFilePath) Then
                System.IO.File.Delete(strFilePath)
            End If
        Catch
        End Try

        Try
            strFilePath = strPath & "OpenLayers電子地図"
            ' The map page resource is written only once, as UTF-8 text, so a copy already on disk
            ' is left as it is.
            If System.IO.File.Exists(strFilePath) Then
                '存在する場合は何もしない
            Else
                strBody = My.Resources.OpenLayers電子地図
                System.IO.File.WriteAllText(strFilePath, strBody, enc)
            End If
        Catch
        End Try
        'アプリケーションデータ¥PhotomasterPro¥search¥image フォルダにzoomin.png、zoomout.pngをコピーする
        strPath = strFolderPath & "PhotomasterPro" & m_strPathSeparatorChar & "search" & m_strPathSeparatorChar & "image"
        ' If the image folder cannot be created, the two images and the icon are all skipped.
        If DirectoryExists(strPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(strPath)
            Catch ex0 As Exception
                Exit Sub
            End Try
        End If
        strPath = strPath & m_strPathSeparatorChar
        Try
            strFilePath = strPath & "zoomin.png"
            If System.IO.File.Exists(strFilePath) Then
                '何もしない
            Else
                Dim bmZoomIn As System.Drawing.Bitmap
                bmZoomIn = My.Resources.zoomin
                ' The resource bitmap is saved as a PNG file and then disposed, because only the
                ' file is needed.
                bmZoomIn.Save(strFilePath, System.Drawing.Imaging.ImageFormat.Png)
                bmZoomIn.Dispose()
            End If
        Catch

        End Try
        Try
            strFilePath = strPath & "zoomout.png"
            If System.IO.File.Exists(strFilePath) Then
                '何もしない
            Else
                Dim bmZoomIn As System.Drawing.Bitmap
                bmZoomIn = My.Resources.zoomout
                bmZoomIn.Save(strFilePath, System.Drawing.Imaging.ImageFormat.Png)
                bmZoomIn.Dispose()
            End If
        Catch
        End Try

        Try
            '# Icon オブジェクトの生成
            strFilePath = strPath & "cross32.ico"
            If System.IO.File.Exists(strFilePath) Then
                '何もしない
            Else

                ' Icon.Save writes to a stream rather than a path, so the file is opened with
                ' Create before saving.
                Dim fs As New System.IO.FileStream(strFilePath, IO.FileMode.Create, IO.FileAccess.Write)
                Dim ico As System.Drawing.Icon = My.Resources.cross32
                ico.Save(fs)
                fs.Close()
                ico.Dispose()
            End If

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Moves six ini files from the program folder into the settings folder. Overwrite is on, so a
    ''' copy in the program folder replaces the one already in the settings folder. This differs
    ''' from the layout file above, which keeps an existing copy.
    ''' </summary>
    Private Sub MoveSettingFile()
        Dim strFilePath As String
        Dim strFilePath2 As String
        Dim strFilePath3 As String

        strFilePath2 = My.Application.Info.DirectoryPath
        If strFilePath2.Substring(strFilePath2.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFilePath2 = strFilePath2 & cPublicVar.m_strPathSeparatorChar
        End If
        strFilePath3 = GetSettingFileFolderPath()
        ' If the settings folder cannot be created, the Sub ends quietly and no files are moved.
        If DirectoryExists(strFilePath3) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(strFilePath3)
            Catch
                Exit Sub
            End Try
        End If
        strFilePath3 = strFilePath3 & cPublicVar.m_strPathSeparatorChar
        '##### 2013/01/31 追加
        'CoverFormatSetting.ini ファイルを移動
        Try
            ' Each file has its own Try, so a locked or missing file does not stop the later
            ' moves.
            strFilePath = strFilePath2 & "CoverFormatSetting.ini"
            If System.IO.File.Exists(strFilePath) Then
                My.Computer.FileSystem.MoveFile(strFilePath, strFilePath3 & "CoverFormatSetting.ini", True)
            End If
        Catch
            '何もしない
        End Try
        'PrinterStatus.ini ファイルを移動 できるのにやらせないのもおかしいので移動させる。
        Try
            strFilePath = strFilePath2 & "PrinterStatus.ini"
            If System.IO.File.Exists(strFilePath) Then
                My.Computer.FileSystem.MoveFile(strFilePath, strFilePath3 & "PrinterStatus.ini", True)
            End If
        Catch
            '何もしない
        End Try
        'PDFPrinter.ini ファイルを移動 できるのにやらせないのもおかしいので移動させる。
        Try
            strFilePath = strFilePath2 & "PDFPrinter.ini"
            If System.IO.File.Exists(strFilePath) Then
                My.Computer.FileSystem.MoveFile(strFilePath, strFilePath3 & "PDFPrinter.ini", True)
            End If
        Catch
            '何もしない
        End Try

        'Printer.ini ファイルを移動 旧バージョンのファイルなので移動させる必要はないが、かえって移動させたほうが面倒がない？
        Try
            strFilePath = strFilePath2 & "Printer.ini"
            If System.IO.File.Exists(strFilePath) Then
                My.Computer.FileSystem.MoveFile(strFilePath, strFilePath3 & "Printer.ini", True)
            End If
        Catch
            '何もしない
        End Try
        'FavoriteFolderFile.ini ファイルを移動
        Try
            strFilePath = strFilePath2 & "FavoriteFolderFile.ini"
            If System.IO.File.Exists(strFilePath) Then
                My.Computer.FileSystem.MoveFile(strFilePath, strFilePath3 & "FavoriteFolderFile.ini", True)
            End If
        Catch
            '何もしない
        End Try

        'Option.ini ファイルを移動
        Try
            strFilePath = strFilePath2 & "Option.ini"
            If System.IO.File.Exists(strFilePath) Then
                My.Computer.FileSystem.MoveFile(strFilePath, strFilePath3 & "Option.ini", True)
            End If
        Catch
            '何もしない
        End Try
    End Sub
    '２０１１／月／日 追加 ここから------------------------------------------------------------------------------------------
    Public Function GetShiftJISWordText(ByRef k As Integer, ByVal VerName As String) As String
        ' Joins lines of m_strData from index k until a terminator line is reached. The terminator
        ' is five '#' for versions up to the one named, and fifteen after it. The version test
        ' compares strings, not numbers: "ProVer2.08.20" lowercases above the limit, so it gets
        ' fifteen.
        Dim i As Integer
        Dim wstr As String = ""
        Dim strData As String
        If VerName.ToLower <= "ProVer2.08.19".ToLower Then
            strData = "#####"
        Else
            strData = "###############"
        End If

        i = 0
        ' The body runs before the first test, so line k is always taken, even when it is itself
        ' the terminator. The terminator line is never included in the result.
        Do
            If i >= 1 Then
                wstr = wstr & vbNewLine & m_strData(k + i)
            Else
                wstr = m_strData(k + i)
            End If
            i = i + 1
        Loop Until m_strData(k + i) = strData
        ' Moves k past the terminator for the caller's next read. Example: k=10 with text at 10
        ' and 11 and the terminator at 12 gives i=2 and k=13.
        k = k + i + 1
        GetShiftJISWordText = ChangeRichTextFormat(wstr)
    End Function

    ''' <summary>
    ''' Same reading as above over a given array, but always with the fifteen-'#' terminator.
    ''' </summary>
    Public Function GetShiftJISWordText(ByRef k As Integer, ByVal lines() As String) As String
        Dim i As Integer
        Dim wstr As String = String.Empty

        Try
            i = 0
            Do
                If i >= 1 Then
                    wstr = wstr & vbNewLine & lines(k + i)
                Else
                    wstr = lines(k + i)
                End If
                i = i + 1
            Loop Until lines(k + i) = "###############"
            k = k + i + 1
        Catch

        End Try

        Return ChangeRichTextFormat(wstr)
    End Function
    '２０１１／月／日 追加 ------------------------------------------------------------------------------------------------

    Private Sub SetInitialAlbumTemplateFolderPath()
        ' Builds the template folder under My Documents and creates it when missing.
        ' CreateDirectory is not wrapped here, so a failure goes to the caller.
        cPublicVar.m_AlbumTemplateFolderPath = cPublicVar.m_strMyDocumentsPath & cPublicVar.m_strPathSeparatorChar & "PhotoTemplate"
        If DirectoryExists(cPublicVar.m_AlbumTemplateFolderPath) = False Then
            My.Computer.FileSystem.CreateDirectory(cPublicVar.m_AlbumTemplateFolderPath)
        End If
        If cPublicVar.m_AlbumTemplateFolderPath.Substring(cPublicVar.m_AlbumTemplateFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            'パスの最後が区切り文字でない場合、区切り文字を付け加える
            cPublicVar.m_AlbumTemplateFolderPath = cPublicVar.m_AlbumTemplateFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        Dim strTempPath As String = GetMyDocumentVirtualFolderPath()
        ' The virtual path uses the separate separator from m_strTVPathSeparatorChar, not the
        ' file-system one.
        cPublicVar.m_AlbumTemplateVirtualFolderPath = strTempPath & cPublicVar.m_strTVPathSeparatorChar & "PhotoTemplate"
    End Sub

    Private Sub SetInitialPicNumUserFormatArray()
        Dim i As Integer

        ' Any non-empty entry means formats are already set, so nothing changes. In VB, Nothing
        ' compares equal to String.Empty, so unset entries count as empty.
        For i = 0 To GetUbound(cPublicVar.m_PicNumUserFormatArray, 0)
            If cPublicVar.m_PicNumUserFormatArray(i) <> String.Empty Then
                Exit Sub
            End If
        Next i
        ' Only index 0 gets a default format. Later entries are set to String.Empty, which also
        ' replaces Nothing.
        cPublicVar.m_PicNumUserFormatArray(0) = "撮影番号【" & "#" & "】"
        For i = 1 To GetUbound(cPublicVar.m_PicNumUserFormatArray, 0)
            cPublicVar.m_PicNumUserFormatArray(i) = String.Empty
        Next i
        cPublicVar.m_PicNumUserFormatArrayRecentIndex = 0

    End Sub

    Public Sub SetInitialRegWordGroupNameAndKind()
        Dim i As Integer
        Dim j As Integer

        ' Six fixed group names fill indices 0 to 5.
        cPublicVar.m_RegWordGroupName(0) = "グループA"
        cPublicVar.m_RegWordGroupName(1) = "グループB"
        cPublicVar.m_RegWordGroupName(2) = "グループC"
        cPublicVar.m_RegWordGroupName(3) = "グループD"
        cPublicVar.m_RegWordGroupName(4) = "グループE"
        cPublicVar.m_RegWordGroupName(5) = "グループF"
        For i = 0 To GetUbound(cPublicVar.RegWordArray, 1)
            ' j starts at 1, so entry 0 of the first dimension in each column is not cleared.
            For j = 1 To GetUbound(cPublicVar.RegWordArray, 0)
                cPublicVar.RegWordArray(j, i) = String.Empty
            Next j
        Next

        ' The first three group lists are shown by default and all the rest are hidden.
        cPublicVar.m_FlagGroupListShow(0) = True
        cPublicVar.m_FlagGroupListShow(1) = True
        cPublicVar.m_FlagGroupListShow(2) = True
        For j = 3 To GetUbound(cPublicVar.m_FlagGroupListShow, 0)
            cPublicVar.m_FlagGroupListShow(j) = False
        Next
    End Sub
    Public Function IsLocationValid(ByVal tmpLeft As Integer, ByVal tmpTop As Integer, ByVal frm As System.Windows.Forms.Form) As Boolean
        Dim rc As System.Drawing.Rectangle
        Dim scr As System.Windows.Forms.Screen

        ' A coordinate of -100000 marks a position that was never saved, and is rejected.
        If tmpLeft = -100000 Then Return False
        If tmpTop = -100000 Then Return False
        ' A position is valid when any one of the form's four corners lies in a screen's working
        ' area. Example: an 800-wide form at left -700 has its right corner at 100, which can fall
        ' on a screen starting at 0. Rectangle.Contains excludes the right and bottom edges.
        For Each scr In System.Windows.Forms.Screen.AllScreens
            rc = GetWorkingAreaRect(scr)
            If rc.Contains(tmpLeft, tmpTop) Then
                Return True
            End If
            If rc.Contains(tmpLeft + frm.Width, tmpTop) Then
                Return True
            End If
            If rc.Contains(tmpLeft + frm.Width, tmpTop + frm.Height) Then
                Return True
            End If
            If rc.Contains(tmpLeft, tmpTop + frm.Height) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function CheckTempFolderIsOneDrive(ByVal strFolderPath As String, ByVal frm As System.Windows.Forms.Form) As Boolean
        ' Returns True unless the notice is shown and m_ReturnDialog is Retry after it closes. The
        ' check is skipped when m_FlagOneDriveNoticeNotShow is set. The text match is
        ' case-sensitive.
        If cPublicVar.m_FlagOneDriveNoticeNotShow = False Then
            If strFolderPath.IndexOf("OneDrive") >= 0 Then
                '何かメッセージを出したほうが良いと思うので。

                MessageBeep(&H30S)
                My.Forms.frmOneDriveNotice.ShowDialog(frm)
                System.Windows.Forms.Application.DoEvents()
                If m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then
                    ' Only when the caller is m_Thumbnail does Retry also open the temp folder
                    ' dialog. Other callers just get False.
                    If frm Is My.Forms.m_Thumbnail Then
                        My.Forms.frmTempFolder.ShowDialog()

                    End If
                    Return False
                End If
            End If
        End If
        Return True
    End Function
End Module
End Namespace
