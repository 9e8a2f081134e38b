' Converts polygon coordinates into pixel positions on a bitmap made for drawing, checks
' picture-file extensions, and tests folders, drives and open forms. The bitmap helpers share one
' scale, the width of m_PicRect divided by the bitmap's pixel width. ReplaceWithOtherAppPicFile
' saves the current file list (strMyFile, mstrPath) into TempstrMyFile and TempmstrPath and then
' loads a list from another application. RestoreThumbNailPicFile later puts the saved list back,
' or DeleteTempstrMyFileArray discards it. CheckTempFolderPath proves a temp folder is writable by
' copying a resource bitmap into it and by saving one straight into it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    '****************************************************
    '　機能：ポリゴン切り落とし矩形取得(新たに作られたDCのビットマップに対するもの)
    '　引数：PolygonStruct objClass, Boolean blnFlagShown、Long tmphBitmap
    '　戻値：RECT
    '****************************************************
    Public Function GetReverseTrimPolygonRect(ByVal objClass As cPolygon, ByVal blnFlagShown As Boolean, ByVal tmphBitmap As Integer, ByVal DrawForm As Object) As RECTEx

        ' Maps the polygon's vertical bounds into bitmap rows and mirrors them top to bottom, so
        ' the band keeps the full bitmap width. Example: m_PicRect spans 0..800 with top 0, the
        ' bitmap is 400x300, PageScale is 1, and Rect_tlY/Rect_brY are 100/300; then x=2, rc1 rows
        ' are 50..150, and the returned rows are 300-150=150 to 300-50=250.
        Dim bmp1 As BitmapEx
        Dim i1 As Integer
        Dim i2 As Integer
        Dim x As Single
        Dim rc1 As RECTEx, rc2 As RECTEx
        Dim PageScale As Single

        ' Option Strict Off makes this a late-bound lookup, so DrawForm must expose PageScale at
        ' run time or this line throws.
        PageScale = DrawForm.PageScale
        ' Fills bmp1 with the bitmap's header so its pixel width and height can be read.
        GetBitmapObject(tmphBitmap, Marshal.SizeOf(GetType(BitmapEx)), bmp1)
        i1 = bmp1.bmWidth
        i2 = bmp1.bmHeight
        'タイルの横幅
        x = (m_PicRect.intRight - m_PicRect.intLeft) / i1

        If Not blnFlagShown Then
            'ポリゴンが表示されていない時
            SetRectEmpty(rc1)
        ElseIf objClass Is Nothing Then
            '空放り投げ
            SetRectEmpty(rc1)
        Else
            ' The horizontal extent always covers the whole bitmap width; the polygon's X bounds
            ' play no part.
            rc1.intLeft = 0
            rc1.intTop = (objClass.Rect_tlY * PageScale - m_PicRect.intTop) / x
            rc1.intRight = i1
            rc1.intBottom = (objClass.Rect_brY * PageScale - m_PicRect.intTop) / x
        End If
        ' A zero bottom means the empty rectangle, so rc2 becomes a zero-height band at row 0
        ' rather than a mirrored band at row i2.
        If rc1.intBottom <> 0 Then
            SetRect(rc2, rc1.intLeft, i2 - rc1.intBottom, rc1.intRight, i2 - rc1.intTop)
        Else
            SetRect(rc2, rc1.intLeft, 0, rc1.intRight, 0)
        End If
        Return rc2
    End Function

    '****************************************************
    '　機能：ポリゴン座標配列取得(新たに作られたDCのビットマップに対するもの)
    '　引数：PolygonStruct objClass, ByVal blnFlagShown, ByRef PtCount, ByRef lppt() As Point, ByVal tmphBitmap
    '　戻値：ポイント配列
    '****************************************************
    Public Sub GetPolygonPoint(ByVal objClass As cPolygon, ByVal blnFlagShown As Boolean, ByRef PtCount As Integer, ByRef lppt() As Point, ByVal tmphBitmap As Integer, ByVal tmpPageScale As Single)

        ' Maps every polygon vertex into the same bitmap pixel space, using the scale the caller
        ' passes instead of reading it from a form. Both X and Y are divided by the horizontal
        ' ratio x. Unlike the rectangle function, the rows are not mirrored.
        Dim bmp1 As BitmapEx
        Dim i1 As Integer
        Dim i2 As Integer
        Dim x As Single
        Dim i As Integer

        GetBitmapObject(tmphBitmap, Marshal.SizeOf(bmp1), bmp1)
        i1 = bmp1.bmWidth
        i2 = bmp1.bmHeight
        'タイルの横幅
        x = (m_PicRect.intRight - m_PicRect.intLeft) / i1

        If Not blnFlagShown Then
            'ポリゴンが表示されていない時
            PtCount = 0
            ' A one-element array is returned with PtCount 0, so callers must loop by PtCount, not
            ' by the array length.
            ReDim lppt(0)
        Else
            If objClass Is Nothing Then
                '空放り投げ
                PtCount = 0
                ReDim lppt(0)
                Exit Sub
            End If
            PtCount = objClass.NumPoint
            ' If NumPoint is 0, ReDim lppt(-1) creates a zero-length array and the loop does not
            ' run.
            ReDim lppt(PtCount - 1)
            With objClass
                For i = 0 To PtCount - 1
                    lppt(i).X = (.PX(i) * tmpPageScale - m_PicRect.intLeft) / x
                    lppt(i).Y = (.PY(i) * tmpPageScale - m_PicRect.intTop) / x
                Next i
            End With
        End If
    End Sub

    '****************************************************
    '　機能：他のアプリからのPICファイル保存をテストする関数
    '****************************************************
    Public Function DoesOtherAppPicFileInCludeProperPicFile(ByVal filepath() As String) As Boolean

        ' Returns True as soon as any path has one of the listed picture extensions. It exits with
        ' the default False when the first path's folder is the album's temp data folder.
        Dim i As Integer
        Dim strPath As String
        Dim strFile As String
        Dim strFileX As String

        strPath = System.IO.Path.GetDirectoryName(filepath(0))
        ' Adds the trailing separator so the folder test below always receives a path ending in
        ' one.
        If strPath.Substring(strPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPath &= m_strPathSeparatorChar
        End If
        If IsAlbumTempDataFolder(strPath) Then Exit Function

        For i = 0 To GetUbound(filepath, 0)
            strFileX = filepath(i)
            strFile = GetKAKUTYOSI(strFileX)
            Select Case strFile
                ' The literals are uppercase with a leading dot, so a match needs GetKAKUTYOSI to
                ' return the extension in exactly that form.
                Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF"
                    Return True
            End Select
        Next i

        Return False

    End Function

    ''' <summary>
    ''' Accepts the same extension set as DoesOtherAppPicFileInCludeProperPicFile;
    ''' ReplaceWithOtherAppPicFile uses it to filter names one at a time.
    ''' </summary>
    Private Function IsValidPicFile(ByVal PicFileName As String) As Boolean

        Dim strFile As String
        Dim strFileX As String

        strFile = PicFileName
        strFileX = GetKAKUTYOSI(strFile)
        Select Case strFileX
            Case ".JPG", ".JPEG"
                Return True
            Case ".BMP"
                Return True
            Case ".GIF"
                Return True
            Case ".PNG"
                Return True
            Case ".TIF", ".TIFF"
                Return True
            Case Else
                Return False
        End Select
    End Function
    '****************************************************
    '　機能：他のアプリからのPICファイルを置き換える(表からいじっている状態)
    '****************************************************
    Public Function ReplaceWithOtherAppPicFile(ByVal filepath() As String) As Boolean

        ' Both lists are 1-based, with index 0 unused. Rejected names leave gaps. Example: a.jpg,
        ' b.txt, c.png gives strMyFile(1)="a.jpg", strMyFile(2)=Nothing, strMyFile(3)="c.png",
        ' PicNumStorage(3)=2, and m_SelectedTotalNum=2.
        Dim i As Integer
        Dim strPath As String
        Dim strFile As String
        Dim tmpCsh1 As cShItem

        Try
            Thumbnail.ThumbNailPictFolderDeselect()
            ' The backup is only refilled when files are loaded; otherwise TempstrMyFile keeps
            ' whatever it held before.
            If Thumbnail.intFileKen > 0 Then
                ReDim TempstrMyFile(Thumbnail.intFileKen)
                For i = 1 To Thumbnail.intFileKen
                    TempstrMyFile(i) = strMyFile(i)
                Next i
            End If
            ' ReDim without Preserve clears both arrays, so the old list survives only in
            ' TempstrMyFile.
            ReDim strMyFile(GetUbound(filepath, 0) + 1)
            ReDim PicNumStorage(GetUbound(filepath, 0) + 1)
            TempmstrPath = mstrPath
            ' Only file names are stored, so the folder of the first path stands for every file in
            ' the list.
            mstrPath = System.IO.Path.GetDirectoryName(filepath(0))
            If mstrPath.Substring(mstrPath.Length - 1, 1) <> m_strPathSeparatorChar Then mstrPath = mstrPath & m_strPathSeparatorChar
            m_SelectedTotalNum = 0
            For i = 1 To GetUbound(filepath, 0) + 1
                strFile = System.IO.Path.GetFileName(filepath(i - 1))
                If IsValidPicFile(strFile) Then
                    PicNumStorage(i) = i - 1
                    strMyFile(i) = strFile
                    m_SelectedTotalNum += 1
                End If
            Next i
            ReplaceWithOtherAppPicFile = True
        Catch
            ' On any exception, the current shell item's thumbnails are shown again, from the
            ' recycle bin or a normal folder. By then mstrPath and the arrays may already hold the
            ' new list.
            tmpCsh1 = Thumbnail.m_Csh1
            If tmpCsh1 IsNot Nothing Then
                If m_FlagRecycleBin = False Then
                    Thumbnail.ThumbNailShow(m_Tree1NodePath, tmpCsh1.PIDL, tmpCsh1.relPIDL, True)
                Else
                    Thumbnail.RecycleBinFileSearch(tmpCsh1.PIDL, tmpCsh1.relPIDL)
                    Thumbnail.RecycleBinShow(tmpCsh1.PIDL, tmpCsh1.relPIDL)
                End If
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drops the saved list without restoring it, so the replacement list and mstrPath stay in
    ''' effect.
    ''' </summary>
    Public Sub DeleteTempstrMyFileArray()

        Erase TempstrMyFile

    End Sub

    ''' <summary>
    ''' Undoes ReplaceWithOtherAppPicFile: it copies TempstrMyFile back into strMyFile, restores
    ''' mstrPath, and erases the saved copy so a second call returns at the guard.
    ''' </summary>
    Public Sub RestoreThumbNailPicFile()

        Dim i As Integer
        Dim tmpCsh1 As cShItem

        If GetUbound(TempstrMyFile, 0) < 0 Then Exit Sub
        Try
            Thumbnail.ThumbNailPictFolderDeselect()
            ' The file names are copied back only when files are currently loaded, but mstrPath is
            ' restored either way. PicNumStorage is resized and not filled, so all its entries are
            ' 0.
            If Thumbnail.intFileKen > 0 Then
                ReDim strMyFile(GetUbound(TempstrMyFile, 0))
                ReDim PicNumStorage(GetUbound(TempstrMyFile, 0))
                For i = 1 To GetUbound(TempstrMyFile, 0)
                    strMyFile(i) = TempstrMyFile(i)
                Next i
            End If
            mstrPath = TempmstrPath
            Erase TempstrMyFile
        Catch
            ' Refreshes the view in the same way as ReplaceWithOtherAppPicFile's handler.
            ' TempstrMyFile is kept, because the Erase above may not have run.
            tmpCsh1 = Thumbnail.m_Csh1
            If tmpCsh1 IsNot Nothing Then
                If m_FlagRecycleBin = False Then
                    Thumbnail.ThumbNailShow(m_Tree1NodePath, tmpCsh1.PIDL, tmpCsh1.relPIDL, True)
                Else
                    Thumbnail.RecycleBinFileSearch(tmpCsh1.PIDL, tmpCsh1.relPIDL)
                    Thumbnail.RecycleBinShow(tmpCsh1.PIDL, tmpCsh1.relPIDL)
                End If
            End If
        End Try

    End Sub

    Public Function CheckTempFolderPath(ByVal strTempFolderPath As String) As Boolean
        'Temp領域にPhotomaster_testビットマップファイルの書き込みが出来ないとエラーを表示する
        'PhotomasterProフォルダにビットマップファイルを作成し、それを上記フォルダにコピーし、消す
        Dim bmpPic As System.Drawing.Bitmap
        ' Runs two write tests. The first copies from a staging folder under ApplicationData
        ' through the shell, and its exceptions are swallowed. The second saves straight into the
        ' temp folder and alone decides a True result.
        Dim rc As Integer
        Dim SHP As SHFILEOPSTRUCT
        SHP = New SHFILEOPSTRUCT
        Dim strMsg As String
        strMsg = "設定された一時作業フォルダは書き込み/編集が出来ません。別のフォルダを設定するか既定フォルダに戻して下さい。"

        'パスの最後が"\"かどうかを調べる
        If strTempFolderPath.Substring(strTempFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then strTempFolderPath &= m_strPathSeparatorChar
        Try
            ' A missing folder is created first; failing to create it counts as not writable.
            If Not System.IO.Directory.Exists(strTempFolderPath) Then
                My.Computer.FileSystem.CreateDirectory(strTempFolderPath)
            End If
        Catch
            MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try

        ' The same bitmap object is saved in both tests and disposed before the later returns.
        bmpPic = My.Resources.color2

        Dim str1 As String
        str1 = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If str1.Substring(str1.Length - 1, 1) <> m_strPathSeparatorChar Then str1 &= m_strPathSeparatorChar

        str1 &= "PhotomasterPro"
        If Not System.IO.Directory.Exists(str1) Then
            Try
                My.Computer.FileSystem.CreateDirectory(str1)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Return False
            End Try
        End If
        str1 &= m_strPathSeparatorChar

        Dim str2 As String
        Dim FOF_ALLOWUNDO As Integer

        str2 = "Photomaster_test1.bmp"
        Try
            bmpPic.Save(str1 & str2, System.Drawing.Imaging.ImageFormat.Bmp)
            ' 4 + 1024 = 1028, the shell's FOF_SILENT and FOF_NOERRORUI bits, so the copy shows no
            ' progress or error UI.
            FOF_ALLOWUNDO = 4
            FOF_ALLOWUNDO = FOF_ALLOWUNDO + 1024
            SHP.hwnd = GetAlbumHandle()
            ' &H2 is FO_COPY.
            SHP.wFunc = &H2S
            ' SHFileOperation takes lists ended by two null characters, so each single path gets
            ' two.
            SHP.pFrom = str1 & str2 & vbNullChar & vbNullChar
            SHP.pTo = strTempFolderPath & vbNullChar & vbNullChar
            SHP.fFlags = FOF_ALLOWUNDO
            ' rc is not inspected; success is judged by whether the copied file exists.
            rc = SHFileOperation(SHP)

            If My.Computer.FileSystem.FileExists(strTempFolderPath & str2) = False Then
                'もしファイルコピーが出来ない場合(SHFileOperationに失敗した場合)
                'ファイルコピー用のVBファンクションでコピーする
                My.Computer.FileSystem.CopyFile(str1 & str2, strTempFolderPath & str2, True)
                ' Only when both copy methods fail does the first test end the function, after
                ' deleting the staging file.
                If System.IO.File.Exists(strTempFolderPath & str2) = False Then
                    'VB関数のコピーでも失敗した場合、エラーメッセージを表示して終了
                    If System.IO.File.Exists(str1 & str2) Then
                        FileIO.FileSystem.DeleteFile(str1 & str2, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                    End If
                    If Not bmpPic Is Nothing Then bmpPic.Dispose()
                    MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Application.DoEvents()
                    Return False
                End If

            End If
            ' Both test files are deleted so a passed test leaves nothing behind.
            If System.IO.File.Exists(str1 & str2) Then
                FileIO.FileSystem.DeleteFile(str1 & str2, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
            If System.IO.File.Exists(strTempFolderPath & str2) Then
                FileIO.FileSystem.DeleteFile(strTempFolderPath & str2, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
        Catch
            ' Any exception in the first test only cleans up, and control falls through to the
            ' second test.
            If System.IO.File.Exists(str1 & str2) Then
                FileIO.FileSystem.DeleteFile(str1 & str2, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
            If System.IO.File.Exists(strTempFolderPath & str2) Then
                FileIO.FileSystem.DeleteFile(strTempFolderPath & str2, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
        End Try

        str2 = "Photomaster_test2.bmp"
        Try
            ' The bitmap is disposed right after saving, and the test passes only if the saved
            ' file can be found, which is then deleted.
            bmpPic.Save(strTempFolderPath & str2, System.Drawing.Imaging.ImageFormat.Bmp)
            If Not bmpPic Is Nothing Then bmpPic.Dispose()
            If System.IO.File.Exists(strTempFolderPath & str2) Then
                FileIO.FileSystem.DeleteFile(strTempFolderPath & str2, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            Else
                MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.DoEvents()
                Return False
            End If
            Return True
        Catch
            If Not bmpPic Is Nothing Then bmpPic.Dispose()
            If System.IO.File.Exists(strTempFolderPath & str2) Then
                FileIO.FileSystem.DeleteFile(strTempFolderPath & str2, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
            MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Application.DoEvents()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Matches names without regard to case by lowering both sides, starting at index 1 and
    ''' skipping Nothing entries.
    ''' </summary>
    Private Function IsPicFileInPicArray(ByVal strFileName As String) As Boolean

        Dim i As Integer

        For i = 1 To GetUbound(PicArray, 0)
            If Not strFileName Is Nothing And Not PicArray(i) Is Nothing Then
                If strFileName.ToLower = PicArray(i).ToLower Then Return True
            End If
        Next i

        Return False

    End Function

    ''' <summary>
    ''' In easy-backup mode, saving runs on Thumbnail.BackgroundWorker1 and is skipped while the
    ''' window is minimized, a restore is busy, or the worker is running. Otherwise a full backup
    ''' runs synchronously, once per setting of m_FlagDoFullBackUp.
    ''' </summary>
    Public Sub BackGroundSave(ByVal frm As Form)

        If Not m_FlagDoAlbumBackUp Then Exit Sub
        Try
            If m_BackUpMethod = EnumBackUpMethod.MM_EasyBackUp Then
                If Thumbnail.WindowState = FormWindowState.Minimized Then Exit Sub
                ' RunWorkerAsync throws InvalidOperationException if the worker is already
                ' running, so IsBusy is checked first.
                If m_FlagRestoreBusy Or Thumbnail.BackgroundWorker1.IsBusy Then Exit Sub
                SetDPIX()
                Thumbnail.BackgroundWorker1.RunWorkerAsync()
            Else
                If Not m_FlagDoFullBackUp Then Exit Sub
                SetDPIX()
                SaveAlbumBackUpData()
                ' The flag is cleared only after a successful save. If SaveAlbumBackUpData throws,
                ' the empty Catch leaves it set and the save is tried again on the next call.
                m_FlagDoFullBackUp = False
            End If
        Catch
        End Try
    End Sub

    Public Function GetAlbumPicNum() As Integer

        Dim ubnd As Integer
        Dim i As Integer
        Dim intKen As Integer

        intKen = 0
        ubnd = GetUbound(PicArray, 0)
        For i = 1 To ubnd
            ' VB string comparison treats Nothing as equal to String.Empty, so both empty and
            ' Nothing slots are left out of the count.
            If PicArray(i) <> String.Empty Then intKen += 1
        Next i
        Return intKen

    End Function

    '******************************************
    ' 機能：フォルダーが存在しているかを返す
    ' 　　　フォルダー名の最後は \ でも良い
    ' 引数：sPath 調べるフォルダー名
    ' 戻値：True または False
    '******************************************
    Public Function DirectoryExists(ByVal sPath As String) As Boolean

        Try
            '空なら終わり
            If sPath = String.Empty Then Return False
            ' VB's = comparison already returns True for Nothing, so this catches nothing the line
            ' above misses.
            If sPath.Length = 0 Then Return False

            If sPath.IndexOf("?") <> -1 Then
                'errorlevelにフォルダーが存在しない時の値を設定
                Return False
            End If

            '空でない場合 最後が \ で終わっていたら
            ' \ を取り除く
            If sPath.Substring(sPath.Length - 1, 1) = m_strPathSeparatorChar Then
                ' Only one trailing separator is removed.
                sPath = sPath.Substring(0, sPath.Length - 1)
            End If

            Dim blnExists As Boolean
            Try
                blnExists = My.Computer.FileSystem.DirectoryExists(sPath)
            Catch
                Return False
            End Try
            If blnExists Then
                Return True
            Else
                ' A folder the file system does not report may still be reached through
                ' IsNetworkHostNameDrive.
                Return IsNetworkHostNameDrive(sPath)
            End If
        Catch
            Return False
        End Try
    End Function

    Public Function IsDriveReady(ByVal TargetDirPath As String) As Boolean
        Dim d As DriveInfo
        Try
            ' In VB, a Nothing path also equals String.Empty, so the Substring below never sees
            ' Nothing.
            If TargetDirPath = String.Empty Then Return False

            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                TargetDirPath = TargetDirPath & m_strPathSeparatorChar
            End If

            ' Only non-network drives are checked with DriveInfo.IsReady. Network paths, and any
            ' exception (for example, a DriveInfo that cannot be built from the path), count as
            ' ready. Example: "\\host\share" returns True without any probe.
            If GetDriveType(TargetDirPath) <> IO.DriveType.Network Then
                d = New DriveInfo(TargetDirPath)
                If d.IsReady Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        Catch
            Return True
        End Try
    End Function

    Public Function GetDriveType(ByVal sPath As String) As IO.DriveType
        Dim d As DriveInfo

        Try
            ' A path starting with two separators is treated as UNC and reported as Network
            ' without touching DriveInfo.
            If sPath <> String.Empty AndAlso _
               sPath.Length >= 2 AndAlso _
               sPath.Substring(0, 2) = m_strPathSeparatorChar & m_strPathSeparatorChar Then
                Return IO.DriveType.Network
            End If
        Catch
        End Try

        ' WPD paths and paths DriveInfo rejects are both reported as NoRootDirectory.
        If IsWPD(sPath) Then Return IO.DriveType.NoRootDirectory
        Try
            d = New DriveInfo(sPath)
            Return d.DriveType
        Catch
            Return IO.DriveType.NoRootDirectory
        End Try

    End Function

    Public Function GetTopLevelParent(ByVal hwnd As Integer) As Integer
        Dim tmpHandle As Integer, hPrevHandle As Integer
        tmpHandle = hwnd
        ' Climbs GetParent until it returns 0. A window with no parent returns itself.
        Do
            hPrevHandle = GetParent(tmpHandle)
            If hPrevHandle <> 0 Then tmpHandle = hPrevHandle
        Loop While hPrevHandle <> 0
        GetTopLevelParent = tmpHandle
    End Function

    Public Sub frmAlbumThumbNailSelectChange()

        ' Page views are refreshed before the thumbnail form updates its own selection display.
        RenewalPicPageViewSelectedNum()
        If IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.picThumbNailSelectChange()
        End If

    End Sub

    Public Sub RenewalPicPageViewSelectedNum()
        Dim PicPageViewNum As Integer

        ' Nothing happens while page view is hidden, and only visible, non-Nothing page view
        ' controls are refreshed.
        If Not m_FlagPageViewShow Then Exit Sub
        With m_AlbumForm
            For PicPageViewNum = 0 To GetUbound(.PicPageView, 0)
                If Not .PicPageView(PicPageViewNum) Is Nothing Then
                    If .PicPageView(PicPageViewNum).Visible Then
                        .PicPageView(PicPageViewNum).Refresh()
                    End If
                End If
            Next PicPageViewNum
        End With
    End Sub

    Public Function IsFormShown(ByVal FormName As String) As Boolean
        Dim i As Integer
        Dim strFormName As String

        Try
            ' Form names are compared without regard to case, and any exception while walking
            ' OpenForms gives False.
            For i = Application.OpenForms.Count - 1 To 0 Step -1
                strFormName = Application.OpenForms.Item(i).Name
                If FormName.ToLower.Equals(strFormName.ToLower) Then Return True
            Next
            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 共有されているフォームの中に指定されたフォームがロードされているかを返す
    ''' </summary>
    Public Function IsFormShown_Or_Load(ByVal FormName As String) As Boolean
        ' Forms whose InvokeRequired is True were created on another thread, so they are skipped
        ' and only forms owned by the calling thread can match.
        Dim strFormName As String

        Try
            'Loadされてるか？
            For Each f As Form In Application.OpenForms
                If Not f.InvokeRequired Then
                    strFormName = f.Name
                    If FormName.ToLower.Equals(strFormName.ToLower) Then
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
End Namespace
