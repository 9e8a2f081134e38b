' Packs album data into a zip file that the user chooses. SendAlbumData runs the steps in order:
' ask for the zip path, and make a fresh temp folder beside it. Next it either saves the current
' album or copies a designated album folder into that temp folder. Then it deletes the .phm
' catalog files and counts what remains. It resizes or mosaics the images in place under a
' progress form, and finally hands the folder to BootZipCompress. Module state steers the run:
' m_TargetAlbumData picks the source, m_AlbumPicSize and m_FlagAlbumPicMozaic drive resizing,
' m_FlagBreak stops the resize loop, and m_CompressedAlbumDataFolderPath remembers the last save
' folder. Any failing step ends the run before compression.
Namespace FreePhotomasterPro.NET
Partial Module mSendAlbumData
    ''' <summary>
    ''' Holds the folder of the last chosen zip, without a trailing separator, and is used as the
    ''' dialog's starting folder.
    ''' </summary>
    Public m_CompressedAlbumDataFolderPath As String
    Public m_rVal As ArrayList

    Public Sub SendAlbumData()
        Dim CompressedFilePath As String
        Dim CompressedAlbumName As String
        Dim TempAlbumFolderPath As String
        Dim TotalFileNum As Integer

        CompressedFilePath = GetCompressedFilePath()

        ' An empty path means the save dialog was cancelled.
        If CompressedFilePath = String.Empty Then Exit Sub

        ' The zip's base name becomes the name of the .alm file inside the temp folder.
        CompressedAlbumName = System.IO.Path.GetFileNameWithoutExtension(CompressedFilePath)

        TempAlbumFolderPath = MakeTempAlbumFolderPath(CompressedFilePath)

        If TempAlbumFolderPath = String.Empty Then
            MessageBox.Show("フォルダの作成に失敗しました。", "アルバムデータの圧縮保存", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If SaveOrCopyAlbumData(TempAlbumFolderPath, CompressedAlbumName) = False Then
            MessageBox.Show("アルバムデータの保存またはコピーに失敗しました。", "アルバムデータの圧縮保存", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Catalog files are removed before counting, so they are neither included in TotalFileNum
        ' nor packed.
        DeleteCatalogFile(TempAlbumFolderPath)

        ' The one count drives the progress maximum both for resizing and for compression.
        TotalFileNum = GetTotalFileNum(TempAlbumFolderPath)

        ResizeAlbumData(TempAlbumFolderPath, TotalFileNum)

        Call BootZipCompress(CompressedFilePath, TempAlbumFolderPath, TotalFileNum)
    End Sub

    ''' <summary>
    ''' Deletes Catalog.phm directly in the folder and every .phm file exactly one level below it;
    ''' deeper folders are not searched. Delete failures are swallowed, so a locked file is left in
    ''' place and the run continues.
    ''' </summary>
    Private Sub DeleteCatalogFile(ByVal strFolderPath As String)
        Dim files() As String
        Dim SubFolders() As String
        Dim strSubFolders() As String
        Dim i, j As Integer

        '末尾が"\"でない場合
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strFolderPath &= m_strPathSeparatorChar
        End If

        Try
            If My.Computer.FileSystem.FileExists(strFolderPath & "Catalog.phm") = True Then
                My.Computer.FileSystem.DeleteFile(strFolderPath & "Catalog.phm")
            End If
        Catch
        End Try

        ' Only immediate subfolders are listed here, unlike the recursive listing used for
        ' resizing and counting.
        SubFolders = System.IO.Directory.GetDirectories(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)

        For i = 0 To GetUbound(SubFolders, 0)
            strSubFolders = System.IO.Directory.GetFiles(SubFolders(i), "*.phm", System.IO.SearchOption.TopDirectoryOnly)
            For j = 0 To GetUbound(strSubFolders, 0)
                Try
                    If My.Computer.FileSystem.FileExists(strSubFolders(j)) = True Then
                        My.Computer.FileSystem.DeleteFile(strSubFolders(j))
                    End If
                Catch
                End Try
            Next j
        Next i

    End Sub

    ''' <summary>
    ''' Sets m_ProgressBarFrom before showing the progress form, with its maximum set to the file
    ''' count. It runs ZipCompress and closes the form whatever the outcome, then returns
    ''' ZipCompress's result.
    ''' </summary>
    Private Function Compress(ByVal strFilePath As String, ByVal strSrcFolderPath As String, ByVal TotalFileNum As Integer) As Boolean
        Dim rVal As Boolean

        '画面表示準備
        m_ProgressBarFrom = ProgressBarFrom.MM_ZipCompress

        With frmProgressBar
            .Show(frmAlbumDataCompress)
            .Refresh()
            .ProgressBar1.Maximum = TotalFileNum
            .ProgressBar1.Value = 0
            .Label1.Text = CStr(1) & "/" & TotalFileNum.ToString
            .lblPercent.Text = ("(" & "0" & "%)")
        End With

        rVal = ZipCompress(strFilePath, strSrcFolderPath, TotalFileNum)

        frmProgressBar.Hide()
        frmProgressBar.Close()

        Return rVal

    End Function

    ''' <summary>
    ''' Suggests a file name and returns the chosen zip path, or an empty string on cancel. The
    ''' suggestion is the designated folder's name for designated data if that folder exists.
    ''' Otherwise it is the album name, and when neither applies it is the fixed fallback name. On
    ''' OK the chosen file's parent folder is stored for the next dialog.
    ''' </summary>
    Private Function GetCompressedFilePath() As String
        Dim dInfo As System.IO.DirectoryInfo
        Dim strFileName As String
        Dim strFilePath As String
        Dim OutDir As String

        If m_TargetAlbumData = EnumTargetAlbumData.MM_DesignatedAlbumData Then
            If My.Computer.FileSystem.DirectoryExists(m_DesignatedAlbumDataFolderPath) Then
                dInfo = New System.IO.DirectoryInfo(m_DesignatedAlbumDataFolderPath)
                strFileName = dInfo.Name & ".zip"
            Else
                strFileName = "Photomas_album.zip"
            End If

        ElseIf m_AlbumName <> String.Empty Then
            strFileName = m_AlbumName & ".zip"
        Else
            strFileName = "Photomas_album.zip"
        End If

        Dim dlg As New SaveFileDialog
        Dim sPath As String = String.Empty

        With dlg
            .InitialDirectory = m_CompressedAlbumDataFolderPath
            .Filter = "(*.zip)|*.zip"
            .DefaultExt = ".zip"
            .FileName = strFileName
            .FilterIndex = 1
            .Title = "保存先と保存名を指示して下さい(*.zip)。"
            .OverwritePrompt = True
            .CheckPathExists = True
            .RestoreDirectory = True
        End With

        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strFilePath = dlg.FileName
            dlg.Dispose()

            OutDir = GetParentFolderPath(strFilePath)

            ' A parent path ending in the separator loses that last character, so the stored
            ' folder never ends with one.
            If OutDir.Substring(OutDir.Length - 1, 1) = m_strPathSeparatorChar Then
                OutDir = OutDir.Substring(0, OutDir.Length - 1)
            End If

            '保存場所の設定
            m_CompressedAlbumDataFolderPath = OutDir

            Return strFilePath
        Else
            dlg.Dispose()
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Creates a new folder beside the zip, named after the zip's base name, and returns its path
    ''' with a trailing separator. If the name is taken, a counter is appended. For example, if Trip
    ''' and Trip1 exist, Trip2 is used. An empty string is returned if creation throws.
    ''' </summary>
    Private Function MakeTempAlbumFolderPath(ByVal strFilePath As String) As String
        Dim tmpFolderPath As String
        Dim GbAlbumFolder As String
        Dim sBuf As String
        Dim AlbumFolderName As String
        Dim i As Integer

        tmpFolderPath = GetParentFolderPath(strFilePath)

        If tmpFolderPath.Substring(tmpFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            tmpFolderPath &= m_strPathSeparatorChar
        End If

        '一時アルバムデータフォルダの設定
        AlbumFolderName = System.IO.Path.GetFileNameWithoutExtension(strFilePath)
        GbAlbumFolder = AlbumFolderName

        i = 1

        While My.Computer.FileSystem.DirectoryExists(tmpFolderPath & GbAlbumFolder)
            ' The counter is appended to the base name each time, not to the previous candidate,
            ' so names go Trip1, Trip2 rather than Trip12.
            GbAlbumFolder = AlbumFolderName & i.ToString
            i += 1
        End While

        sBuf = tmpFolderPath & GbAlbumFolder

        '一時アルバムデータフォルダの作成
        Try
            My.Computer.FileSystem.CreateDirectory(sBuf)

            If sBuf.Substring(sBuf.Length - 1, 1) <> m_strPathSeparatorChar Then
                sBuf &= m_strPathSeparatorChar
            End If

            MakeTempAlbumFolderPath = sBuf
        Catch
            MakeTempAlbumFolderPath = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Fills the temp folder according to m_TargetAlbumData. For the current album, FileSave writes
    ''' an .alm named after the zip, and only a return of 1 counts as success. For designated data
    ''' the folder is copied, and the result is that of the copy even if the rename afterwards does
    ''' nothing.
    ''' </summary>
    Private Function SaveOrCopyAlbumData(ByVal strFolderPath As String, ByVal strAlbumName As String) As Boolean
        Dim rVal As Integer

        Select Case m_TargetAlbumData

            Case EnumTargetAlbumData.MM_ThisAlbumData
                frmAlbumDataCompress.Cursor = Cursors.WaitCursor
                rVal = FileSave(strFolderPath & strAlbumName & ".alm", strFolderPath, False, False, False, True)

                ' Both the album form and the compress form get their default cursor back,
                ' whatever FileSave returned.
                m_AlbumForm.Cursor = Cursors.Default
                frmAlbumDataCompress.Cursor = Cursors.Default

                If rVal = 1 Then
                    Return True
                Else
                    Return False
                End If

            Case EnumTargetAlbumData.MM_DesignatedAlbumData

                Dim flg As Boolean = FolderCopy(m_DesignatedAlbumDataFolderPath, strFolderPath, frmAlbumDataCompress, False)

                ChangeALMFileName(strFolderPath, strAlbumName)

                Return flg

            Case Else
                ' Any other target leaves the function with the Boolean default, False, so
                ' SendAlbumData reports a failure.
                Exit Function
        End Select
    End Function

    ''' <summary>
    ''' Renames the first top-level .alm file to the zip's base name, unless it already has that
    ''' name ignoring case. At most one file is renamed. The extension is matched against ".ALM", so
    ''' this relies on GetKAKUTYOSI giving the dotted extension in upper case, as IsAlbumPic also
    ''' assumes.
    ''' </summary>
    Private Sub ChangeALMFileName(ByVal strFolderPath As String, ByVal strAlbumName As String)
        '鉛筆アイコンでクリックされたアルバムデータの拡張子".alm"を　戻すメソッド
        Dim files() As String = System.IO.Directory.GetFiles(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)
        Dim sPath, old_title, KAKUTYOSI As String

        '鉛筆式アルバムデータのファイル名を変更する。
        If Not files Is Nothing Then
            For i As Integer = 0 To GetUbound(files, 0)
                KAKUTYOSI = GetKAKUTYOSI(files(i))
                If KAKUTYOSI = ".alm".ToUpper Then
                    old_title = System.IO.Path.GetFileNameWithoutExtension(files(i))
                    If old_title.ToUpper = strAlbumName.ToUpper Then
                        ' If the first .alm found already carries the album name, later .alm files
                        ' are left as they are.
                        Exit For
                    Else
                        SafelyFileReName(files(i), strAlbumName & ".alm", False)
                        Exit Sub
                    End If
                End If
            Next i
        End If


    End Sub


    ''' <summary>
    ''' Resizes or mosaics every image file in the folder and all its descendant folders, in place.
    ''' It does nothing when original size is selected without mosaic. The progress counter advances
    ''' for every file, images or not, which is why TotalNum is the total file count. If m_FlagBreak
    ''' is set, the loop closes the form and stops. Files already processed stay changed.
    ''' </summary>
    Private Sub ResizeAlbumData(ByVal strFolderPath As String, ByVal TotalNum As Integer)
        Dim TempNum As Integer = 1
        Dim files() As String
        Dim file As String
        Dim dirs() As String
        Dim dir As String
        Dim i As Integer

        If m_AlbumPicSize = EnumAlbumPicSize.MM_OrgSize Then
            If m_FlagAlbumPicMozaic = False Then Exit Sub
        End If

        ' The full recursive list of subfolders is taken once, before any file is touched;
        ' top-level files are handled first, then each subfolder's own files.
        dirs = System.IO.Directory.GetDirectories(strFolderPath, "*", System.IO.SearchOption.AllDirectories)

        '画面表示準備
        m_ProgressBarFrom = ProgressBarFrom.MM_CompressResize

        With frmProgressBar
            .Show(frmAlbumDataCompress)
            .Refresh()
            .ProgressBar1.Maximum = TotalNum
            .ProgressBar1.Value = 0
            .Label1.Text = CStr(1) & "/" & TotalNum.ToString
            .lblPercent.Text = ("(" & "0" & "%)")
        End With

        files = System.IO.Directory.GetFiles(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)

        If files Is Nothing = False Then
            For i = 0 To GetUbound(files, 0)

                file = files(i)

                If IsAlbumPic(file) Then
                    Call MakeResizedFile(file)
                End If

                ' Pending window messages are processed after each file, so the progress form
                ' repaints and m_FlagBreak can change before it is checked.
                System.Windows.Forms.Application.DoEvents()

                With frmProgressBar
                    .ProgressBar1.Value = TempNum
                    .Label1.Text = TempNum.ToString + "/" + TotalNum.ToString
                    ' The percent is rounded by CInt. For example, 3 of 8 files gives 37.5, shown
                    ' as 38%.
                    .lblPercent.Text = ("(" & (CInt(TempNum / TotalNum * 100)).ToString & "%)")
                    If m_FlagBreak = True Then
                        .Hide()
                        .Close()
                        Exit Sub
                    End If
                End With

                TempNum += 1

            Next i
        End If

        files = Nothing

        For Each dir In dirs

            files = System.IO.Directory.GetFiles(dir, "*", System.IO.SearchOption.TopDirectoryOnly)

            If files Is Nothing = False Then
                For i = 0 To GetUbound(files, 0)

                    file = files(i)

                    If IsAlbumPic(file) = True Then
                        Call MakeResizedFile(file)
                    End If

                    System.Windows.Forms.Application.DoEvents()

                    With frmProgressBar
                        .ProgressBar1.Value = TempNum
                        .Label1.Text = TempNum.ToString + "/" + TotalNum.ToString
                        .lblPercent.Text = ("(" & (CInt(TempNum / TotalNum * 100)).ToString & "%)")
                        If m_FlagBreak = True Then
                            .Hide()
                            .Close()
                            Exit Sub
                        End If
                    End With

                    TempNum += 1
                Next i
            End If

        Next dir
        frmProgressBar.Hide()
        frmProgressBar.Close()

    End Sub

    ''' <summary>
    ''' Extensions are compared in upper case, so only the listed JPEG, BMP, GIF, PNG and TIFF forms
    ''' count as album pictures.
    ''' </summary>
    Private Function IsAlbumPic(ByVal strFilePath As String) As Boolean
        Dim kakutyosi As String = GetKAKUTYOSI(strFilePath)

        Select Case kakutyosi
            Case ".JPEG", ".JPG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF"
                Return True

            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Counts every file, of any type, in the folder and in all folders beneath it. The result is
    ''' the total that the resize loop steps through.
    ''' </summary>
    Private Function GetTotalFileNum(ByVal strFolderPath As String) As Integer
        Dim files() As String
        Dim dirs() As String
        Dim dir As String
        Dim iCnt As Integer = 0

        dirs = System.IO.Directory.GetDirectories(strFolderPath, "*", System.IO.SearchOption.AllDirectories)
        files = System.IO.Directory.GetFiles(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)

        If files Is Nothing = False Then iCnt += files.Length

        files = Nothing

        For Each dir In dirs
            files = System.IO.Directory.GetFiles(dir, "*", System.IO.SearchOption.TopDirectoryOnly)

            If files Is Nothing = False Then iCnt += files.Length

            files = Nothing
        Next dir

        Return iCnt
    End Function

    ''' <summary>
    ''' Returns the first installed GDI+ encoder whose MIME type matches exactly, for example
    ''' "image/jpeg", or Nothing if there is none.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mineType As String) As System.Drawing.Imaging.ImageCodecInfo
        Dim encoder As System.Drawing.Imaging.ImageCodecInfo
        Dim encoders() As System.Drawing.Imaging.ImageCodecInfo

        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()

        For Each encoder In encoders

            If encoder.MimeType = mineType Then
                Return encoder
            End If
        Next encoder

        Return Nothing
    End Function

    ''' <summary>
    ''' Loads the image as a bitmap and scales it into a new DIB section of the target size,
    ''' mosaicking it if asked, then saves it over the original. The size mode sets the target box
    ''' and the JPEG quality. It returns True when the file was saved or left unchanged because it
    ''' is already small enough. It returns False when loading, DIB creation or stretching fails.
    ''' The desktop DC and every GDI object created are released on each path.
    ''' </summary>
    Private Function MakeResizedFile(ByVal strSrcFilePath As String) As Boolean
        '// リサイズ画像ファイル作成

        'デスクトップウィンドウハンドル
        Dim hDeskTopWnd As Integer
        ' デスクトップＤＣ
        Dim hDeskTopDC As Integer
        'イメージのビット数
        Dim dwBits As Integer
        'ＤＩＢのビット数
        Dim dipBits As Integer
        '作成されたＤＩＢセクションのハンドル
        Dim hOutDIB As Integer
        '元画像のデバイスコンテクスト
        Dim hSourceDC As Integer
        '新画像のデバイスコンテクスト
        Dim hOutDC As Integer
        '作成されたＤＩＢセクションの選択
        Dim hOutPreviousObject As Integer
        ' 背景消去用ブラシ
        Dim hBrash As Integer
        Dim hOldBrush As Integer
        '元画像のビットマップハンドル
        Dim hSourceBmp As Integer
        '変換前の大きさを格納する変数
        Dim srcbm As cPublicVar.BitmapEx

        Dim mDib As cPublicVar.BITMAPINFO
        Dim ppvBits As Integer

        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim pWidth, pHeight As Integer
        Dim OldRect As cAPIFunctions.RECTEx
        Dim result As Integer
        Dim bResizeInBand As Boolean
        Dim oldsbm As Integer

        Dim encJpegInfo As cAPIFunctions.PictureInfo

        Dim quality As Single

        Dim rVal As Integer
        Dim OldMode As Integer
        Dim off_x As Integer
        Dim off_y As Integer
        Dim off_w As Integer
        Dim off_h As Integer
        Dim off_xZ As Integer
        Dim off_yZ As Integer
        Dim c As Integer
        Dim KAKUTYOSI As String
        Dim pWidth7b As Integer
        Dim pHeight7b As Integer
        Dim sngW As Single
        Dim sngH As Single
        Dim picRect As cAPIFunctions.RECTEx
        Dim dummyFilePath As String

        Dim PicWidth As Integer
        Dim PicHeight As Integer
        Dim PicType As Integer
        Dim results As Integer
        Dim strTempAlbumFolderPath As String
        Dim strRsPath As String
        Dim strAlbumPicName As String
        Dim rVal2 As Boolean

        mDib = New cPublicVar.BITMAPINFO
        hOutDIB = 0
        bResizeInBand = False

        KAKUTYOSI = GetKAKUTYOSI(strSrcFilePath)

        hDeskTopWnd = cAPIFunctions.GetDesktopWindow()
        ' The desktop DC serves as the reference for the DIB section and for both memory DCs.
        hDeskTopDC = cPictureShow.GetDC(CType(hDeskTopWnd, IntPtr))

        Select Case m_AlbumPicSize
            Case EnumAlbumPicSize.MM_OrgSize
                pWidth = 0
                pHeight = 0

                ' A path that fails CheckShiftJIS is read through a copy at a unique dummy path,
                ' which is deleted afterwards, so the original JPEG quality can still be read.
                If CheckShiftJIS(strSrcFilePath) = False Then

                    dummyFilePath = GetOneAndOnlyName(strSrcFilePath)
                    If dummyFilePath <> String.Empty Then
                        '固有のダミーファイルに入れ替える（=一時フォルダにコピー保存）
                        Call DummyFileCopy(strSrcFilePath, dummyFilePath)

                        result = JPGInfo(dummyFilePath, 0, 0, encJpegInfo)
                        'ダミーファイルの削除
                        Try
                            My.Computer.FileSystem.DeleteFile(dummyFilePath)
                        Catch
                        End Try
                    End If
                Else
                    result = JPGInfo(strSrcFilePath, 0, 0, encJpegInfo)
                End If

                ' The original size keeps the source JPEG quality only when it lies in 1 to 100;
                ' any other value, such as 0 from a failed read, falls back to 80.
                If encJpegInfo.quality > 0 And encJpegInfo.quality <= 100 Then
                    quality = encJpegInfo.quality
                Else
                    quality = 80
                End If

            Case EnumAlbumPicSize.MM_SmallSize

                ' Small size fits into 440 by 330 at quality 5; standard size fits into 800 by 600
                ' at quality 60.
                pWidth = 440
                pHeight = 330
                quality = 5

            Case EnumAlbumPicSize.MM_StandardSize

                pWidth = 800
                pHeight = 600
                quality = 60

        End Select

        '元の図を描く
        results = DrawPic(strSrcFilePath, hSourceBmp, pWidth, pHeight, False, pWidth7b, pHeight7b, dwBits, False, False)

        ' Drawing succeeded only when DrawPic returns 0 and also supplies a bitmap handle;
        ' anything else goes to the final cleanup.
        If results = 0 AndAlso hSourceBmp <> 0 Then '図が描けたら

            result = cAPIFunctions.GetBitmapObject(hSourceBmp, Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), srcbm)

            ' return if better size, we don't want to make it worst
            iWidth = srcbm.bmWidth
            iHeight = srcbm.bmHeight
            ' An image smaller than the box in both directions is left untouched unless mosaic is
            ' on. With original size the box is 0 by 0, so this never applies there.
            If iWidth < pWidth And iHeight < pHeight And m_FlagAlbumPicMozaic = False Then
                cAPIFunctions.DeleteObject(hSourceBmp)
                cPictureShow.ReleaseDC(hDeskTopWnd, hDeskTopDC)
                Return True
            End If


            ' get DC, compute dimension of resized picture
            Select Case m_AlbumPicSize
                Case EnumAlbumPicSize.MM_OrgSize
                    ' Original size keeps the dimensions DrawPic reported through pWidth7b and
                    ' pHeight7b.
                    off_h = pHeight7b
                    off_w = pWidth7b
                Case Else
                    ' Only reached for small images when mosaic is on; such an image keeps its own
                    ' size. For example, 400 by 300 under the standard box stays 400 by 300, while
                    ' larger images are fitted by GetPicRect.
                    If iWidth < pWidth And iHeight < pHeight Then
                        off_w = iWidth
                        off_h = iHeight
                    Else
                        GetPicRect(off_xZ, off_w, off_x, off_h, iWidth, iHeight, pHeight, pWidth)
                    End If
            End Select

            Select Case dwBits
                ' Low-bit images use palette-index colours (usage value 1) in CreateDIBSection; a
                ' JPEG reported below 16 bits but not at 8 bits is built at 24 bits instead.
                Case Is < 16   ' B&W, 16 colors, 256 colors
                    If (KAKUTYOSI = ".JPG" Or KAKUTYOSI = ".JPEG") AndAlso dwBits <> 8 Then
                        dwBits = 24
                    End If
                    dipBits = 1
                Case Else
                    dipBits = 0
            End Select

            ' create the Output DIBSection
            mDib.Initialize()
            mDib.bmiHeader.biSize = Runtime.InteropServices.Marshal.SizeOf(mDib.bmiHeader)
            mDib.bmiHeader.biBitCount = dwBits
            mDib.bmiHeader.biHeight = off_h
            mDib.bmiHeader.biWidth = off_w
            mDib.bmiHeader.biPlanes = 1
            mDib.bmiHeader.biCompression = 0

            hOutDIB = cAPIFunctions.CreateDIBSection(CType(hDeskTopDC, IntPtr), mDib, dipBits, ppvBits, 0, 0)
            If hOutDIB Then
                If dwBits < 16 Then  ' attach palette
                    DIBSectionAttachPalette(hSourceBmp, hOutDIB)
                    ' Palette images stretch with COLORONCOLOR (3), and the others with HALFTONE
                    ' (4).
                    OldMode = 3
                Else
                    OldMode = 4
                End If

                '描画ファイルＤＣの作成
                hSourceDC = cAPIFunctions.CreateCompatibleDC(hDeskTopDC)
                ' ４）供給ＤＣにＤＩB SectionをselectObject
                oldsbm = cAPIFunctions.SelectObject(hSourceDC, hSourceBmp)

                '３）出力画像用DIBSectionをselectObject

                ' create an output DC and select the output DIBSection
                hOutDC = cAPIFunctions.CreateCompatibleDC(hDeskTopDC)
                hOutPreviousObject = cAPIFunctions.SelectObject(hOutDC, hOutDIB)
                ' The raster code is WHITENESS, which paints the new bitmap white. If PatBlt
                ' fails, a white brush fills the same area instead.
                result = cAPIFunctions.PatBlt(hOutDC, 0, 0, off_w, off_h, &HFF0062)
                If result = 0 Then
                    cAPIFunctions.SetRect(OldRect, 0, 0, off_w, off_h)
                    hBrash = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
                    hOldBrush = cAPIFunctions.SelectObject(hOutDC, hBrash)
                    cAPIFunctions.FillRect(CType(hOutDC, IntPtr), OldRect, hBrash)
                    cAPIFunctions.SelectObject(hOutDC, hOldBrush)
                    cAPIFunctions.DeleteObject(hBrash)
                End If

                ' stretch the resized image and deselect the source DC
                rVal = cAPIFunctions.SetStretchBltMode(hOutDC, OldMode)
                cAPIFunctions.SetBrushOrgEx(hOutDC, 0, 0, 0)

                '描画元de描画先へ
                If iWidth < CInt(4000) And iHeight < CInt(4000) Then
                    result = cAPIFunctions.StretchBlt(hOutDC, 0, 0, off_w, off_h, hSourceDC, 0, 0, iWidth, iHeight, cAPIFunctions.SRCCOPY)
                Else
                    '巨大画像用
                    Dim p_band As Integer
                    Dim src_band As Integer

                    p_band = CInt(off_h / 3)
                    src_band = CInt(iHeight / 3)
                    result = cAPIFunctions.StretchBlt(hOutDC, 0, 0, off_w, p_band, hSourceDC, 0, 0, iWidth, src_band, cAPIFunctions.SRCCOPY)
                    result = cAPIFunctions.StretchBlt(hOutDC, 0, p_band, off_w, p_band * 2, hSourceDC, 0, src_band, iWidth, src_band * 2, cAPIFunctions.SRCCOPY)
                    result = cAPIFunctions.StretchBlt(hOutDC, 0, off_h - 2 * p_band, off_w, off_h, hSourceDC, 0, iHeight - 2 * src_band, iWidth, iHeight, cAPIFunctions.SRCCOPY)
                End If

                ' deselect the output DIBSection and delete the objects
                cAPIFunctions.SetStretchBltMode(hOutDC, rVal)
                ' Both bitmaps are selected out before their DCs are deleted, so the DIB and the
                ' source bitmap stay valid for the mosaic and save steps.
                cAPIFunctions.SelectObject(hOutDC, hOutPreviousObject)
                cAPIFunctions.DeleteDC(hOutDC)

                ' now deselect bBuffered bitmap from the source DC
                cAPIFunctions.SelectObject(hSourceDC, oldsbm)
                cAPIFunctions.DeleteDC(hSourceDC)

                cPictureShow.ReleaseDC(hDeskTopWnd, hDeskTopDC)
                ' Zeroing the handle keeps the final cleanup from releasing the desktop DC a
                ' second time.
                hDeskTopDC = 0

                ' Success is judged on a return value of exactly 1. On failure the output DIB is
                ' freed, and the source bitmap is freed at the end.
                If result = 1 Then
                    If m_FlagAlbumPicMozaic = True Then

                        '画像をモザイク処理する
                        c = 20
                        Call cAPIFunctions.SetRectEmpty(picRect)  '長方形構造体を0クリア
                        ' The mosaic is applied to the output DIB before saving, so the file
                        ' written is the mosaicked version.
                        Call MozaicProc(hOutDIB, c, picRect)

                    End If

                    Dim tempFileName As String
                    Dim name, kakutyosi2 As String

                    name = String.Empty
                    kakutyosi2 = GetKAKUTYOSI(strSrcFilePath)
                    ' A JPEG is first written under a fixed temporary name in the same folder. The
                    ' original is then deleted and the temporary file renamed to the original
                    ' name, as in a.jpg giving photomasterphotomaster.JPG. If the delete fails,
                    ' the original stays and the temporary file remains. Other formats are
                    ' overwritten directly.
                    If kakutyosi2 = ".JPG" Or kakutyosi2 = ".JPEG" Then
                        '第三者にとって明らかにテンポラリーなファイル名だということを画像ファイル作成日付から
                        '理解できるようにテンポラリーファイル名にKAKUTYOSIに固定の文字列を挿入する
                        '後工程に於いて、この文字列でテンポラリーファイルかどうかの判断ができる

                        Dim FolderPath As String = GetParentFolderPath(strSrcFilePath)
                        If FolderPath.Substring(FolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then FolderPath &= m_strPathSeparatorChar

                        name = System.IO.Path.GetFileName(strSrcFilePath)
                        tempFileName = FolderPath & "photomasterphotomaster" & kakutyosi2
                    Else
                        tempFileName = strSrcFilePath
                    End If

                    Call SavehBitmap(hOutDIB, tempFileName, strSrcFilePath, quality, True)

                    If tempFileName <> strSrcFilePath Then
                        If SafelyFileDelete(strSrcFilePath) Then
                            Call SafelyFileReName(tempFileName, name, False)
                        End If
                    End If

                    '描画ファイルのBitmapInfoHeader構造体で指定されたディバイスに依存しないビットマップへのハンドル
                    cAPIFunctions.DeleteObject(hOutDIB)
                    hOutDIB = 0

                    '描画ファイルのディバイスに依存しないビットマップへのハンドル
                    cAPIFunctions.DeleteObject(hSourceBmp)
                    hSourceBmp = 0

                    Return True

                Else
                    '描画ファイルのBitmapInfoHeader構造体で指定されたディバイスに依存しないビットマップへのハンドル
                    cAPIFunctions.DeleteObject(hOutDIB)
                    hOutDIB = 0
                End If

            End If
        End If

        ' Failure path: whatever is still held is released, and False is returned.
        If hSourceBmp <> 0 Then cAPIFunctions.DeleteObject(hSourceBmp)
        If hDeskTopDC <> 0 Then Call cPictureShow.ReleaseDC(hDeskTopWnd, hDeskTopDC)
        Return False

    End Function

End Module
End Namespace
