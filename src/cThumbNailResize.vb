' Resizes a photo file into a destination file according to a UnitedResizeSetting, which holds one
' setting for ordinary photos, one for panoramas and a flag saying whether to tell them apart.
' GetThumbNailResizedFile drives the work: it reads the picture size (JPEG headers through
' JPGInfo, other formats through DrawPic), picks a setting with IsPanoramaPhoto, computes the
' output size, stretches the decoded bitmap into a new DIB section with GDI, and hands that DIB to
' MakeResizedFile for saving. TIFF files take a separate page-by-page path in TiffFileResize.
' Source size, JPEG quality and timestamps are captured in a TypeFileInfo before any write, so
' they can later limit the output size and restore the original times.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Namespace FreePhotomasterPro.NET
Module cThumbNailResize

    Public m_PhotoType As EnumPhotoType

    ''' <summary>
    ''' Result of GetPhotoType; IsPanoramaPhoto decides which of the two values is returned.
    ''' </summary>
    Enum EnumPhotoType
        MM_NormalPhoto = 0
        MM_PanoramaPhoto = 1
    End Enum

    '-----------------------------------------------------------------------------------------
    '   From ファイルパスから写真種別を得る
    '   In  :   strFilePath     ファイルパス
    '   Out :   EnumPhotoType   Normal/Panorama
    '-----------------------------------------------------------------------------------------
    Public Function GetPhotoType(ByVal strFilePath) As EnumPhotoType
        Dim strExt As String
        Dim uPicInfoEx As PictureInfo
        Dim bW As Integer
        Dim bH As Integer
        Dim RCode As Integer
        Dim strTempFileName As String

        ' For JPEG files the size comes from the header read by JPGInfo; when CheckShiftJIS
        ' rejects the path, the file is first copied to the name from GetOneAndOnlyName, read
        ' there, and the copy deleted, with a failed delete ignored.
        strExt = GetKAKUTYOSI(strFilePath)
        If strExt = ".JPG" OrElse strExt = ".JPEG" Then
            If CheckShiftJIS(strFilePath) = False Then
                strTempFileName = GetOneAndOnlyName(strFilePath)
                ' If no temporary name is available, JPGInfo is never called, so RCode stays 0 and
                ' the width and height stay 0, which sends the result to MM_NormalPhoto below.
                If strTempFileName <> String.Empty Then
                    DummyFileCopy(strFilePath, strTempFileName)
                    strFilePath = strTempFileName
                    RCode = JPGInfo(strFilePath, 0, 0, uPicInfoEx)
                    Try
                        My.Computer.FileSystem.DeleteFile(strFilePath)
                    Catch ex As Exception

                    End Try
                End If
            Else
                RCode = JPGInfo(strFilePath, 0, 0, uPicInfoEx)
            End If

            bW = uPicInfoEx.width
            bH = uPicInfoEx.height
            ' Any header read failure or zero dimension is reported as a normal photo rather than
            ' raised as an error.
            If RCode = 0 And bW <> 0 And bH <> 0 Then
                If IsPanoramaPhoto(bW, bH) = False Then
                    Return (EnumPhotoType.MM_NormalPhoto)
                Else
                    Return (EnumPhotoType.MM_PanoramaPhoto)
                End If
            Else
                Return (EnumPhotoType.MM_NormalPhoto)
            End If
        End If

        ' Other formats are decoded by GDI+ only to read the width and height; the stream is
        ' closed right after the Bitmap is built, and the bitmap is disposed once its size has
        ' been copied out.
        Dim jPic As Bitmap
        Dim fs As New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
        Try
            jPic = New Bitmap(fs)
        Finally
            fs.Close()
        End Try
        If jPic Is Nothing Then
            Return (EnumPhotoType.MM_NormalPhoto)
        End If

        bW = jPic.Width
        bH = jPic.Height
        jPic.Dispose()

        If IsPanoramaPhoto(bW, bH) = False Then
            Return (EnumPhotoType.MM_NormalPhoto)
        Else
            Return (EnumPhotoType.MM_PanoramaPhoto)
        End If

    End Function

    '-------------------------------------------------------------------------------
    '   From ファイルサイズがパノラマサイズかを判定する
    '   In  : bW/bH ファイルのサイズ
    '   Out : True (パノラマ) / False
    '-------------------------------------------------------------------------------
    Public Function IsPanoramaPhoto(ByVal bW As Integer, ByVal bH As Integer) As Boolean
        ' Classifies by shape: a picture is a panorama only when both sides are at least 300
        ' pixels, its long-to-short ratio is none of 4:3, 3:2, 16:9, 5:4, 1:1 or 2:1, and its
        ' size, long side first, is not in the fixed table below. For example 3000x1000 gives a
        ' ratio of 3 and is not listed, so it returns True; 1920x1080 gives exactly 16/9 and
        ' returns False; 1200x250 fails the 300-pixel floor.
        Dim A As Single
        Dim D() As Single
        Dim Temp As Integer

        ReDim D(3)
        D(0) = 4 / 3
        D(1) = 3 / 2
        D(2) = 16 / 9
        D(3) = 5 / 4

        If bW < 300 Or bH < 300 Then Return False

        ' The ratio is always long side over short side, so it is at least 1 and orientation does
        ' not matter.
        If bW > bH Then
            A = bW / bH
        Else
            A = bH / bW
        End If

        ' These are exact equality tests on a Single, so a size whose ratio only comes close to
        ' one of these values, such as 1366x768, is not caught here and is left to the table
        ' below.
        If A = D(0) Then Return False
        If A = D(1) Then Return False
        If A = D(2) Then Return False
        If A = D(3) Then Return False
        If A = 1 Then Return False
        If A = 2 Then Return False

        ' Swapping puts the longer side in bW so each table entry is listed once in landscape
        ' order; a 480x800 portrait is checked as 800x480 and returns False.
        If bW < bH Then
            Temp = bW
            bW = bH
            bH = Temp
        End If

        '特殊サイズの除外
        If bW = 515 And bH = 364 Then Return False
        If bW = 640 And bH = 200 Then Return False
        If bW = 640 And bH = 350 Then Return False
        If bW = 640 And bH = 400 Then Return False
        If bW = 728 And bH = 515 Then Return False
        If bW = 800 And bH = 480 Then Return False
        If bW = 854 And bH = 480 Then Return False
        If bW = 864 And bH = 480 Then Return False
        If bW = 870 And bH = 640 Then Return False
        If bW = 1024 And bH = 480 Then Return False
        If bW = 1024 And bH = 600 Then Return False
        If bW = 1120 And bH = 750 Then Return False
        If bW = 1152 And bH = 870 Then Return False
        If bW = 1280 And bH = 600 Then Return False
        If bW = 1280 And bH = 768 Then Return False
        If bW = 1280 And bH = 800 Then Return False
        If bW = 1366 And bH = 768 Then Return False
        If bW = 1440 And bH = 900 Then Return False
        If bW = 1600 And bH = 1024 Then Return False
        If bW = 1680 And bH = 1050 Then Return False
        If bW = 1920 And bH = 1200 Then Return False
        If bW = 2048 And bH = 1080 Then Return False
        If bW = 2560 And bH = 1600 Then Return False
        If bW = 2592 And bH = 1456 Then Return False
        If bW = 2816 And bH = 2120 Then Return False
        If bW = 2832 And bH = 2128 Then Return False
        If bW = 2880 And bH = 1800 Then Return False
        If bW = 3250 And bH = 2450 Then Return False
        If bW = 3840 And bH = 2400 Then Return False
        If bW = 4096 And bH = 2160 Then Return False
        If bW = 8192 And bH = 4320 Then Return False

        Return True

    End Function
    '-------------------------------------------------------------------------
    '   Make temp file path
    '-------------------------------------------------------------------------
    Private Function GetTempFilePath(ByVal strDestFilePath As String) As String
        ' Builds a path for strDestFilePath's file name inside the work folder under
        ' m_AlbumTempDataFolderPath; MamezuWorkFolder is used with its last character removed for
        ' the folder itself and whole for the DeleteWorkFolder call.
        Dim strPath As String

        strPath = m_AlbumTempDataFolderPath & MamezuWorkFolder.Substring(0, MamezuWorkFolder.Length - 1)

        ' A missing folder is created; an existing one is handed to DeleteWorkFolder instead of
        ' being created.
        If DirectoryExists(strPath) = False Then
            My.Computer.FileSystem.CreateDirectory(strPath)
        Else
            DeleteWorkFolder(m_AlbumTempDataFolderPath & MamezuWorkFolder)
        End If

        strPath = strPath & m_strPathSeparatorChar

        Dim strFileName As String
        strFileName = Path.GetFileName(strDestFilePath)

        Return strPath & strFileName
    End Function

    '------------------------------------------------------------------------------------
    '   was resize permitted to the photo.
    '------------------------------------------------------------------------------------
    Private Function IsResizePermitted(ByVal strFilePath As String, _
                ByVal tmpUnitedResizeSetting As UnitedResizeSetting) As Boolean
        ' Decides whether a file needs resizing at all: option index 0 means keep the original
        ' size and returns False, index 10 means scale by a ratio and returns True, and any other
        ' index resizes only when the setting's bW is not larger than the picture side it is
        ' compared with.
        Dim strExt As String
        Dim nPicW As Integer, nPicH As Integer

        strExt = GetKAKUTYOSI(strFilePath)
        Dim m_ResizeSetting As ResizeSetting
        If (tmpUnitedResizeSetting.FlagPanoramaSetting) Then
            If IsPanoramaPhoto(nPicW, nPicH) = False Then
                m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
            Else
                m_ResizeSetting = tmpUnitedResizeSetting.PanoramaResizeSetting
            End If
        Else
            m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
        End If

        ' For JPEG files a size type other than MM_None returns True whatever the option index,
        ' since the file has to be encoded again to meet that target.
        If strExt = ".JPG" Or strExt = ".JPEG" Then
            If m_ResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None Then
                Select Case m_ResizeSetting.OptionIndex

                    Case 0 'original size index = 0
                        Return False

                    Case 10 'alt size index = 10
                        Return True

                    Case Else
                        ' GetPicSizeEx fills nPicW and nPicH here; a landscape picture compares bW
                        ' with its width and any other with its height. With bW 1024, an 800x600
                        ' picture gives 1024 > 800 and returns False, so it is not enlarged, while
                        ' 3000x2000 returns True; an equal size also returns True.
                        GetPicSizeEx(strFilePath, nPicW, nPicH)

                        If (nPicW > nPicH) Then
                            If m_ResizeSetting.bW > nPicW Then
                                Return False
                            Else
                                Return True
                            End If
                        Else
                            If m_ResizeSetting.bW > nPicH Then
                                Return False
                            Else
                                Return True
                            End If
                        End If
                End Select
            Else
                Return True
            End If
        End If

        ' Non-JPEG files follow the same option-index rules with no size-type check.
        Select Case m_ResizeSetting.OptionIndex

            Case 0 'original size index = 0
                Return False

            Case 10 'alt size index = 10
                Return True

            Case Else
                GetPicSizeEx(strFilePath, nPicW, nPicH)

                If (nPicW > nPicH) Then
                    If m_ResizeSetting.bW > nPicW Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    If m_ResizeSetting.bW > nPicH Then
                        Return False
                    Else
                        Return True
                    End If
                End If
        End Select


    End Function
    '------------------------------------------------------------------------------------
    '   whether iscopy enabled
    '------------------------------------------------------------------------------------
    Private Function IsCopyNeeded(ByVal strFilePath As String, ByVal tmpUnitedResizeSetting As UnitedResizeSetting) As Boolean
        ' Returns True only for a JPEG whose chosen setting has a size type other than MM_None;
        ' every other extension returns False.
        Dim strExt As String
        Dim nPicW As Integer, nPicH As Integer

        strExt = GetKAKUTYOSI(strFilePath)
        Dim m_ResizeSetting As ResizeSetting
        If (tmpUnitedResizeSetting.FlagPanoramaSetting) Then
            If IsPanoramaPhoto(nPicW, nPicH) = False Then
                m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
            Else
                m_ResizeSetting = tmpUnitedResizeSetting.PanoramaResizeSetting
            End If
        Else
            m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
        End If

        If strExt = ".JPG" Or strExt = ".JPEG" Then
            If m_ResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None Then
                Return False
            Else
                Return True
            End If
        End If
        Return False
    End Function

    '-----------------------------------------------------------------------------------------
    '   copy file to temp folder
    '-----------------------------------------------------------------------------------------
    Private Function CopyFileToWorkFolder(ByVal strFilePath As String) As String
        ' Copies strFilePath into a new folder named Resize_temp_folder plus a number, created
        ' next to the file, and returns the copied file's full path, or an empty string when the
        ' folder cannot be created or SHFileOperation reports a non-zero result.
        Dim strTailFileName As String
        Dim shOper As cAPIFunctions.SHFILEOPSTRUCT
        Dim lngSHFileOp As Integer
        Dim lngFOFlag As Integer
        Dim nFolderIndex As Integer = 1


        strTailFileName = Path.GetFileName(strFilePath)
        shOper = New cAPIFunctions.SHFILEOPSTRUCT

        Dim strDestFolderPath As String
        strDestFolderPath = GetParentFolderPath(strFilePath)

        ' The parent path gets a trailing separator only when it lacks one, so folder names below
        ' can be built by plain concatenation.
        If strDestFolderPath.Substring(strDestFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strDestFolderPath = strDestFolderPath & m_strPathSeparatorChar
        End If

        'resize_temp_folder1..2..
        Do
            If DirectoryExists(strDestFolderPath & "Resize_temp_folder" & nFolderIndex.ToString) = False Then
                Exit Do
            Else
                nFolderIndex = nFolderIndex + 1
            End If
        Loop

        strDestFolderPath = strDestFolderPath & "Resize_temp_folder" & nFolderIndex.ToString

        Try
            My.Computer.FileSystem.CreateDirectory(strDestFolderPath)
        Catch ex As Exception
            Return (String.Empty)
        End Try


        lngFOFlag = &H4&
        lngFOFlag = lngFOFlag + &H400

        shOper.hwnd = Thumbnail.Handle.ToInt32
        shOper.wFunc = 2
        ' SHFileOperation reads each path list up to a double null, which is why two null
        ' characters are appended to both paths.
        shOper.pFrom = strFilePath & vbNullChar & vbNullChar
        shOper.pTo = strDestFolderPath & vbNullChar & vbNullChar
        shOper.fFlags = CShort(lngFOFlag)

        lngSHFileOp = SHFileOperation(shOper)

        'ファイルコピー実行
        ReTryCopyFileByVBNET(strFilePath, strDestFolderPath)


        ' The returned path depends only on the SHFileOperation result, not on
        ' ReTryCopyFileByVBNET.
        If lngSHFileOp = 0 Then
            Return strDestFolderPath & m_strPathSeparatorChar & strTailFileName
        Else
            Return String.Empty
        End If

    End Function
    '-------------------------------------------------------------------------------
    '   Overview: Thumbnail resize implementation
    '-------------------------------------------------------------------------------
    Public Function GetThumbNailResizedFile(ByVal strSrcFilePath As String, _
            ByVal strDestFilePath As String, _
            ByVal tmpUnitedResizeSetting As UnitedResizeSetting) As Boolean
        ' Returns True when the destination was written, or for a file needing no resize, copied
        ' or left in place; otherwise False. The desktop DC taken below is the reference DC for
        ' every DIB and memory DC; each exit path releases it, and hDC is set to 0 once released
        ' so the final cleanup does not release it twice.
        Dim PW As Integer
        Dim PH As Integer
        Dim colDepth As Integer
        Dim uDIBI As BitmapEx
        Dim hBitmapDest As Integer
        Dim hBitmap As Integer = 0
        Dim bmiDIB As BITMAPINFO
        Dim hDC As Integer, hMemDC As Integer
        Dim lpBits As Integer
        Dim nBHeight As Integer, nBWidth As Integer
        Dim nDispBW As Integer
        Dim nDispBH As Integer
        Dim nType As Integer
        Dim nX As Integer
        Dim nY As Integer
        Dim uPicInfoEx As PictureInfo
        Dim uRect As RECTEx
        Dim hBrush As Integer
        Dim hOldBrush As Integer
        Dim nDPtrX As Integer
        Dim nDPtrY As Integer
        Dim lRes As Integer
        Dim nRc As Integer
        Dim RCode As Integer
        Dim bStretch As Boolean
        Dim Ratio As Single
        Dim hDummyDC As Integer
        Dim hTempBmp As Integer
        Dim hDOBJ As Integer
        Dim nCW As Integer
        Dim nCH As Integer
        Dim fInfo As TypeFileInfo
        Dim fi As FileInfo

        ' The FileInfo is read before anything is written, so when source and destination are the
        ' same file the recorded size and times are still those of the source.
        fi = New FileInfo(strSrcFilePath)
        Dim bFlagSameFolder As Boolean = False

        Dim strExt As String = GetKAKUTYOSI(strSrcFilePath)
        Dim hDeskWnd As Integer = GetDesktopWindow
        Dim m_ResizeSetting As ResizeSetting

        hDC = GetDC(hDeskWnd)
        ' For JPEG, the target box handed to DrawPic as nBHeight and nBWidth is chosen from the
        ' header alone; it stays 0 by 0 for original size, ratio scaling, non-JPEG files and
        ' header read failures.
        If strExt = ".JPG" OrElse strExt = ".JPEG" Then
            Dim strTempFileName As String

            If CheckShiftJIS(strSrcFilePath) = False Then
                strTempFileName = GetOneAndOnlyName(strSrcFilePath)
                If strTempFileName <> String.Empty Then
                    DummyFileCopy(strSrcFilePath, strTempFileName)
                    RCode = JPGInfo(strTempFileName, 0, 0, uPicInfoEx)
                    Try
                        My.Computer.FileSystem.DeleteFile(strTempFileName)
                    Catch ex As Exception

                    End Try
                End If
            Else
                RCode = JPGInfo(strSrcFilePath, 0, 0, uPicInfoEx)
            End If

            PW = uPicInfoEx.width
            PH = uPicInfoEx.height
            If RCode = 0 And PW <> 0 And PH <> 0 Then
                If (tmpUnitedResizeSetting.FlagPanoramaSetting) Then
                    If IsPanoramaPhoto(PW, PH) = False Then
                        m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
                    Else
                        m_ResizeSetting = tmpUnitedResizeSetting.PanoramaResizeSetting
                    End If
                Else
                    m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
                End If

                If m_ResizeSetting.OptionIndex = 0 Then
                    'オリジナルサイズの場合
                    nBHeight = 0
                    nBWidth = 0
                ElseIf m_ResizeSetting.OptionIndex = 10 Then
                    'alt size index = 10
                    nBHeight = 0
                    nBWidth = 0
                Else
                    '横長写真
                    If (PW > PH) Then
                        nBHeight = m_ResizeSetting.bW
                        nBWidth = m_ResizeSetting.bH
                    Else
                        nBHeight = m_ResizeSetting.bH
                        nBWidth = m_ResizeSetting.bW
                    End If
                End If
            Else
                'エラーの場合
                nBHeight = 0
                nBWidth = 0
                ' Clearing strExt on a failed header read makes every later extension test treat
                ' the file as non-JPEG, so it goes through the IsResizePermitted check and the
                ' non-JPEG size path after DrawPic.
                strExt = String.Empty
            End If
        Else
            'JPG以外の場合
            nBHeight = 0
            nBWidth = 0
        End If

        fInfo.CreationTime = fi.CreationTime
        fInfo.LastWriteTime = fi.LastWriteTime
        fInfo.LastAccessTime = fi.LastAccessTime

        fInfo.FileSize = fi.Length

        ' A JPEG whose quality reads below 60 is recorded as 60, and CheckFileSizeAndSave re-saves
        ' with this value; a quality of 40 becomes 60, while 85 stays 85.
        If strExt = ".JPG" OrElse strExt = ".JPEG" Then
            If uPicInfoEx.quality < 60 Then
                fInfo.Quality = 60
            Else
                fInfo.Quality = uPicInfoEx.quality
            End If
        Else
            fInfo.Quality = 0
        End If

        ' Non-JPEG files that need no resize are not decoded: when the destination differs from
        ' the source, compared case-insensitively, any existing destination is deleted and the
        ' source copied there, and the result is whether the destination now exists; when both are
        ' the same file nothing is written and True is returned.
        If strExt <> ".JPG" And strExt <> ".JPEG" Then
            If IsResizePermitted(strSrcFilePath, tmpUnitedResizeSetting) = False Then
                If (hDC <> 0) Then
                    ReleaseDC(hDeskWnd, hDC)
                End If

                If strSrcFilePath.ToLower <> strDestFilePath.ToLower Then
                    'コピーを許可した時で、もとのパスと保存先が異なる場合は、リサイズされないファイルをコピーし、
                    If IO.File.Exists(strDestFilePath) Then
                        My.Computer.FileSystem.DeleteFile(strDestFilePath)
                    End If

                    FileCopyAndRename(strSrcFilePath, strDestFilePath)

                    Return My.Computer.FileSystem.FileExists(strDestFilePath)
                End If
                Return True
            End If
        End If

        '------------------------------------

        If strSrcFilePath.ToLower = strDestFilePath.ToLower Then
            bFlagSameFolder = True
        Else
            bFlagSameFolder = False
        End If

        ' TIFF files go to TiffFileResize, which decodes and saves each page itself, so none of
        ' the DIB work below applies to them; the desktop DC is released here because this branch
        ' returns.
        If strExt = ".TIF" Or strExt = ".TIFF" Then
            Dim result As Boolean
            result = TiffFileResize(hDC, strSrcFilePath, strDestFilePath, _
                   tmpUnitedResizeSetting, fInfo)
            If (hDC <> 0) Then
                ReleaseDC(hDeskWnd, hDC)
            End If
            Return result
        End If

        ' DrawPic decodes the file into hBitmapDest and fills PW, PH and colDepth, which serve
        ' below as the picture's width, height and colour depth.
        RCode = DrawPic(strSrcFilePath, hBitmapDest, nBHeight, nBWidth, False, PW, PH, colDepth, True, True)

        'サイズおよびビット数を取得
        If RCode = 0 AndAlso hBitmapDest <> 0 Then
            ' Only now are a non-JPEG file's dimensions known, so its photo or panorama setting is
            ' picked here, and the source rectangle is the full PW by PH.
            If strExt <> ".JPG" AndAlso strExt <> ".JPEG" Then
                '------------------------------------------
                If (tmpUnitedResizeSetting.FlagPanoramaSetting) Then
                    If IsPanoramaPhoto(PW, PH) = False Then
                        m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
                    Else
                        m_ResizeSetting = tmpUnitedResizeSetting.PanoramaResizeSetting
                    End If
                Else
                    m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
                End If

                nBHeight = m_ResizeSetting.bW
                nBWidth = m_ResizeSetting.bH
                nCW = PW
                nCH = PH

            Else
                ' For JPEG the source rectangle is the size of the decoded bitmap itself, read
                ' back with GetBitmapObject, rather than the header size in PW and PH.
                nRc = GetBitmapObject(hBitmapDest, Marshal.SizeOf(GetType(BitmapEx)), uDIBI)

                nCW = uDIBI.bmWidth
                nCH = uDIBI.bmHeight
            End If

            bStretch = m_ResizeSetting.FlagResizeOverDisable

            ' Output size: index 0 keeps PW by PH; index 10 scales both sides by (20 -
            ' IntRatioIndex) / 20, so an IntRatioIndex of 5 turns 4000x3000 into 3000x2250; any
            ' other index lets GetPicRect compute nDispBW and nDispBH from the source size and the
            ' box.
            If m_ResizeSetting.OptionIndex = 0 Then
                nDispBH = PH
                nDispBW = PW
            ElseIf m_ResizeSetting.OptionIndex = 10 Then
                Ratio = CSng((20 - m_ResizeSetting.IntRatioIndex) / 20)
                nDispBW = CInt(PW * Ratio)
                nDispBH = CInt(PH * Ratio)
            Else
                '横長写真
                If (PW > PH) Then
                    nBHeight = m_ResizeSetting.bW
                    nBWidth = m_ResizeSetting.bH
                Else
                    nBHeight = m_ResizeSetting.bH
                    nBWidth = m_ResizeSetting.bW
                End If
                GetPicRect(nX, nDispBW, nY, nDispBH, nCW, nCH, nBWidth, nBHeight)

            End If

            ' Depths below 16 get a palette DIB (usage 1 in CreateDIBSection) that receives the
            ' source palette through DIBSectionAttachPalette; for JPEG any such depth other than 8
            ' is raised to 24 first.
            If colDepth < 16 Then
                If (strExt = ".JPG" Or strExt = ".JPEG") AndAlso colDepth <> 8 Then colDepth = 24
                nType = 1
            Else
                nType = 0
            End If

            bmiDIB.Initialize()
            bmiDIB.bmiHeader.biSize = Marshal.SizeOf(bmiDIB.bmiHeader)
            bmiDIB.bmiHeader.biBitCount = CShort(colDepth)
            ' The positive height makes the new DIB bottom-up, and it is sized to the computed
            ' output rather than to the source.
            bmiDIB.bmiHeader.biHeight = nDispBH
            bmiDIB.bmiHeader.biWidth = nDispBW
            bmiDIB.bmiHeader.biPlanes = 1
            bmiDIB.bmiHeader.biCompression = BI_RGB

            hBitmap = CreateDIBSection(hDC, bmiDIB, nType, lpBits, 0&, 0&)

            If hBitmap <> 0 Then
                If colDepth < 16 Then
                    DIBSectionAttachPalette(hBitmapDest, hBitmap)
                    nDPtrY = 3 'COLORONCOLOR
                Else
                    nDPtrY = 4 'HALFTONE
                End If

                hDummyDC = CreateCompatibleDC(hDC)
                hTempBmp = SelectObject(hDummyDC, hBitmapDest)
                hMemDC = CreateCompatibleDC(hDC)
                hDOBJ = SelectObject(hMemDC, hBitmap)
                ' The destination is first painted with PatBlt; if that call fails, a white solid
                ' brush fills the same rectangle instead.
                lRes = PatBlt(hMemDC, 0, 0, nDispBW, nDispBH, &HFF0062)

                If lRes = 0 Then
                    SetRect(uRect, 0, 0, nDispBW, nDispBH)
                    hBrush = CreateSolidBrush(RGB(255, 255, 255))
                    hOldBrush = SelectObject(hMemDC, hBrush)
                    FillRect(hMemDC, uRect, hBrush)
                    SelectObject(hMemDC, hOldBrush)
                    DeleteObject(hBrush)
                End If
                ' The previous stretch mode is kept in nDPtrX and put back before the DC is
                ' deleted; SetBrushOrgEx follows the mode change because halftone stretching
                ' depends on the brush origin.
                nDPtrX = SetStretchBltMode(hMemDC, nDPtrY)
                SetBrushOrgEx(hMemDC, 0, 0, 0)

                ' Sources with both sides under 4000 are stretched in one call; larger ones are
                ' drawn as three horizontal bands of about a third of the height each, and lRes
                ' keeps only the last band's result. For a 1000-pixel-high output, nTH is 333 and
                ' the last band starts at row 334.
                If nCW < 4000 And nCH < 4000 Then
                    lRes = StretchBlt(hMemDC, 0, 0, nDispBW, nDispBH, hDummyDC, _
                        0, 0, nCW, nCH, SRCCOPY)
                Else
                    Dim nTCH, nTH As Integer
                    nTH = nDispBH / 3
                    nTCH = nCH / 3

                    lRes = StretchBlt(hMemDC, 0, 0, nDispBW, nTH, hDummyDC, _
                       0, 0, nCW, nTCH, SRCCOPY)

                    lRes = StretchBlt(hMemDC, 0, nTH, nDispBW, nTH * 2, hDummyDC, _
                       0, nTCH, nCW, nTCH * 2, SRCCOPY)

                    lRes = StretchBlt(hMemDC, 0, nDispBH - 2 * nTH, nDispBW, nDispBH, hDummyDC, _
                       0, nCH - 2 * nTCH, nCW, nCH, SRCCOPY)
                End If

                ' Each bitmap is deselected before its memory DC is deleted; hBitmapDest is kept
                ' because the size check below still needs it.
                SetStretchBltMode(hMemDC, nDPtrX)
                SelectObject(hMemDC, hDOBJ)
                DeleteDC(hMemDC)
                SelectObject(hDummyDC, hTempBmp)
                DeleteDC(hDummyDC)
                ReleaseDC(hDeskWnd, hDC)
                hDC = 0

                ' StretchBlt returning 1 counts as success; the DIB is freed right after
                ' MakeResizedFile, whatever that returns.
                If lRes = 1 Then
                    Dim RtnValue As Boolean
                    RtnValue = MakeResizedFile(strSrcFilePath, strDestFilePath, hBitmap, m_ResizeSetting)
                    DeleteObject(hBitmap)
                    hBitmap = 0

                    If RtnValue = True Then

                        ' With FlagResizeOverDisable set on a JPEG, the saved output's size is
                        ' checked afterwards: a different destination goes to
                        ' cAlbum1.CheckFileSizeAndCopy, while an in-place resize goes to
                        ' CheckFileSizeAndSave with the decoded source bitmap.
                        If (strExt = ".JPG" OrElse strExt = ".JPEG") AndAlso bStretch Then
                            If bFlagSameFolder = False Then
                                cAlbum1.CheckFileSizeAndCopy(strSrcFilePath, strDestFilePath)
                            Else
                                CheckFileSizeAndSave(hBitmapDest, strDestFilePath, fInfo)
                            End If
                        End If

                        ' Timestamps captured in fInfo before the write are restored only when
                        ' FlagTimeStampOn is set.
                        If m_ThumbNailResizeSetting.FlagTimeStampOn = True Then
                            ReWriteTimeStmap(strDestFilePath, fInfo)
                        End If

                        DeleteObject(hBitmapDest)
                        hBitmapDest = 0
                        Return True
                    End If
                Else
                    DeleteObject(hBitmap)
                    hBitmap = 0
                End If
            End If
        End If

        ' Shared failure exit, also reached when MakeResizedFile fails: frees any GDI handle still
        ' non-zero and returns False.
        If hBitmapDest Then DeleteObject(hBitmapDest)
        If hDC Then ReleaseDC(hDeskWnd, hDC)
        Return (False)
    End Function

    Private Function TiffFileResize(ByVal pHDC As Integer, ByVal strSrcFilePath As String, _
            ByVal strDestFilePath As String, _
            ByVal tmpUnitedResizeSetting As UnitedResizeSetting, _
            ByVal emFileInfo As TypeFileInfo) As Boolean

        ' Rebuilds a TIFF page by page: the destination is opened with TiffOpen, each source page
        ' is decoded by MakeTiffhBitmap, scaled into a new DIB with the same sizing rules as
        ' GetThumbNailResizedFile and written with SaveAsTiffByPage; every return after a
        ' successful open calls TiffClose first.
        Dim bmiDIB As BITMAPINFO
        Dim hBitmap As Integer = 0
        Dim hBitmapDest As Integer
        Dim colDepth, nType As Integer
        Dim nDPtrY As Integer
        Dim nDispBW, nDispBH As Integer
        Dim nBW, nBH, nBHeight, nBWidth As Integer
        Dim nX, nY As Integer
        Dim uPicInfoEx As PictureInfo
        Dim uRect As RECTEx
        Dim hBrush As Integer
        Dim hOldBrush As Integer
        Dim lpBits As Integer
        Dim Ratio As Single
        Dim nRc As Integer

        Dim m_ResizeSetting As ResizeSetting

        Dim nTiffPageMAX = GetTiffPageNum(strSrcFilePath)

        If TiffOpen(strDestFilePath) = 0 Then Return False

        For i As Integer = 0 To nTiffPageMAX - 1
            Dim page As Integer
            ' A single-page file is read with page -1 and a multi-page file with its zero-based
            ' index, so 3 pages use 0, 1 and 2. A file with no pages skips the loop and still
            ' returns True after closing the destination.
            If nTiffPageMAX = 1 Then
                page = -1
            Else
                page = i
            End If

            ' A non-zero status from MakeTiffhBitmap skips that page and moves on, while a zero
            ' status with no bitmap ends the whole conversion with False.
            Dim sts = MakeTiffhBitmap(strSrcFilePath, hBitmapDest, page, nBH, nBW, colDepth, 0)
            If sts <> 0 Then
                Continue For
            ElseIf hBitmapDest = 0 Then
                TiffClose()
                Return False
            End If

            ' The values returned in nBH and nBW become the source width and height respectively;
            ' the panorama choice is made per page, so pages of one file can use different
            ' settings.
            Dim nCW, nCH As Integer
            nCW = nBH
            nCH = nBW
            '------------------------------------------
            If (tmpUnitedResizeSetting.FlagPanoramaSetting) Then
                If IsPanoramaPhoto(nCW, nCH) = False Then
                    m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
                Else
                    m_ResizeSetting = tmpUnitedResizeSetting.PanoramaResizeSetting
                End If
            Else
                m_ResizeSetting = tmpUnitedResizeSetting.PicResizeSetting
            End If

            ' (nBHeight, nBWidth) = 規定のリサイズサイズ
            ' (nCW, nCH) = 元のサイズ
            nBHeight = m_ResizeSetting.bW
            nBWidth = m_ResizeSetting.bH

            ' Index 0 keeps the page size, index 10 scales by (20 - IntRatioIndex) / 20, so an
            ' IntRatioIndex of 10 gives 0.5 and a 2480x3508 page becomes 1240x1754, and other
            ' indices use GetPicRect.
            If m_ResizeSetting.OptionIndex = 0 Then
                nDispBH = nCH
                nDispBW = nCW
            ElseIf m_ResizeSetting.OptionIndex = 10 Then
                Ratio = CSng((20 - m_ResizeSetting.IntRatioIndex) / 20)
                nDispBW = CInt((nCW * Ratio))
                nDispBH = CInt((nCH * Ratio))
            Else
                '横長写真
                If (nCW > nCH) Then
                    nBHeight = m_ResizeSetting.bW
                    nBWidth = m_ResizeSetting.bH
                Else
                    nBHeight = m_ResizeSetting.bH
                    nBWidth = m_ResizeSetting.bW
                End If
                GetPicRect(nX, nDispBW, nY, nDispBH, nCW, nCH, nBWidth, nBHeight)

            End If

            ' Unlike the JPEG path, the colour depth from the TIFF decoder is used unchanged;
            ' below 16 a palette DIB is made.
            If colDepth < 16 Then
                nType = 1
            Else
                nType = 0
            End If

            bmiDIB.Initialize()
            bmiDIB.bmiHeader.biSize = Marshal.SizeOf(bmiDIB.bmiHeader)
            bmiDIB.bmiHeader.biBitCount = CShort(colDepth)
            bmiDIB.bmiHeader.biHeight = nDispBH
            bmiDIB.bmiHeader.biWidth = nDispBW
            bmiDIB.bmiHeader.biPlanes = 1
            bmiDIB.bmiHeader.biCompression = BI_RGB

            hBitmap = CreateDIBSection(pHDC, bmiDIB, nType, lpBits, 0, 0)


            If hBitmap <> 0 Then
                If colDepth < 16 Then
                    DIBSectionAttachPalette(hBitmapDest, hBitmap)
                    nDPtrY = 3 'COLORONCOLOR
                Else
                    nDPtrY = 4 'HALFTONE
                End If

                Dim hDCDest As Integer, hDCSource As Integer, hOBJDest As Integer, hOBJSource As Integer

                hDCSource = CreateCompatibleDC(pHDC)
                hOBJSource = SelectObject(hDCSource, hBitmapDest)
                ' Create dest 
                hDCDest = CreateCompatibleDC(pHDC)
                hOBJDest = SelectObject(hDCDest, hBitmap)
                Dim nRes As Integer
                nRes = PatBlt(hDCDest, 0, 0, nDispBW, nDispBH, &HFF0062)

                If nRes = 0 Then
                    SetRect(uRect, 0, 0, nDispBW, nDispBH)
                    hBrush = CreateSolidBrush(RGB(255, 255, 255))
                    hOldBrush = SelectObject(hDCDest, hBrush)
                    FillRect(hDCDest, uRect, hBrush)
                    SelectObject(hDCDest, hOldBrush)
                    DeleteObject(hBrush)
                End If

                Dim nStrechMode As Integer
                nStrechMode = SetStretchBltMode(hDCDest, nDPtrY)
                SetBrushOrgEx(hDCDest, 0, 0, 0)

                '------------------------------------------
                ' リサイズコピー実行
                If nCW < 4000 And nCH < 4000 Then
                    nRes = StretchBlt(hDCDest, 0, 0, nDispBW, nDispBH, hDCSource, _
                        0, 0, nCW, nCH, SRCCOPY)
                Else
                    Dim nTCH, nTH As Integer
                    nTH = nDispBH / 3
                    nTCH = nCH / 3

                    nRes = StretchBlt(hDCDest, 0, 0, nDispBW, nTH, hDCSource, _
                       0, 0, nCW, nTCH, SRCCOPY)

                    nRes = StretchBlt(hDCDest, 0, nTH, nDispBW, nTH * 2, hDCSource, _
                       0, nTCH, nCW, nTCH * 2, SRCCOPY)

                    nRes = StretchBlt(hDCDest, 0, nDispBH - 2 * nTH, nDispBW, nDispBH, hDCSource, _
                       0, nCH - 2 * nTCH, nCW, nCH, SRCCOPY)
                End If

                SetStretchBltMode(hDCDest, nStrechMode)
                SelectObject(hDCDest, hOBJDest)
                DeleteDC(hDCDest)
                SelectObject(hDCSource, hOBJSource)
                DeleteDC(hDCSource)


                ' A page whose final stretch fails ends the conversion, freeing both bitmaps and
                ' closing the destination.
                If nRes <> 1 Then
                    DeleteObject(hBitmap)
                    hBitmap = 0
                    DeleteObject(hBitmapDest)
                    hBitmapDest = 0

                    TiffClose()
                    Return False
                End If

                Dim nWhite As Integer
                ' The page's x_dencity value from GetTiffPicInfo is passed to SaveAsTiffByPage
                ' together with the page number.
                nRc = GetTiffPicInfo(strSrcFilePath, uPicInfoEx, page)
                nWhite = uPicInfoEx.x_dencity

                Dim bRc As Boolean

                bRc = SaveAsTiffByPage(hBitmap, page, nWhite, 0)
                DeleteObject(hBitmap)
                hBitmap = 0
                DeleteObject(hBitmapDest)
                hBitmapDest = 0
                If bRc = False Then
                    TiffClose()
                    Return False
                End If

            Else
                DeleteObject(hBitmapDest)
                hBitmapDest = 0

                TiffClose()
                Return False
            End If
            DeleteObject(hBitmapDest)
            hBitmapDest = 0
        Next

        TiffClose()

        ' Timestamps are restored only after TiffClose, once the destination is no longer being
        ' written.
        If m_ThumbNailResizeSetting.FlagTimeStampOn = True Then
            ReWriteTimeStmap(strDestFilePath, emFileInfo)
        End If
        Return True
    End Function

    '---------------------------------------------
    ' ファイルサイズがサイズオーバーの場合
    '---------------------------------------------
    Private Sub CheckFileSizeAndSave(ByVal hBitmap As Integer, _
                                     ByVal strDestFilePath As String, _
                                     ByVal emFileInfo As TypeFileInfo)
        ' Compares the written file's length with the source size captured in emFileInfo; only a
        ' larger output is saved again from hBitmap at emFileInfo.Quality, with the destination
        ' given as both target and reference path. A 500000-byte source and a 620000-byte output
        ' trigger the re-save; an equal size does not.
        Dim FL As Single
        Dim Fi As FileInfo

        Fi = New FileInfo(strDestFilePath)

        FL = Fi.Length
        If FL > emFileInfo.FileSize Then
            SavehBitmap(hBitmap, strDestFilePath, strDestFilePath, _
                        emFileInfo.Quality, True)
        End If
    End Sub

    Public Sub ReWriteTimeStmap(ByVal strDestFilePath As String, _
                  ByVal emFileInfo As TypeFileInfo)

        ' Copies the creation, last-write and last-access times held in emFileInfo onto the file
        ' at strDestFilePath, which must already exist.
        Dim Fi As FileInfo

        Fi = New FileInfo(strDestFilePath)

        Fi.CreationTime = emFileInfo.CreationTime
        Fi.LastWriteTime = emFileInfo.LastWriteTime
        Fi.LastAccessTime = emFileInfo.LastAccessTime
    End Sub

    '------------------------------------------------------------------------------
    '   make resized file
    '   Flow :  check save type, then save
    '------------------------------------------------------------------------------
    Public Function MakeResizedFile(ByVal strSrcFilePath As String, _
            ByVal strSaveFilePath As String, _
            ByVal hBitmapDest As Integer, _
             ByVal tmpResizeSetting As ResizeSetting) As Boolean
        ' Saves hBitmapDest to strSaveFilePath with SavehBitmap, choosing the quality by the
        ' source extension and size type; any exception from the saves or the size reads makes it
        ' return False instead of propagating.
        Dim strExt As String
        Dim nQ As Integer
        Dim FL As Single
        Dim Fi As FileInfo

        strExt = Path.GetExtension(strSrcFilePath).ToUpper
        Try
            ' For JPEG, MM_None passes -1 as the quality, MM_SaveQuality passes SaveQuality, and
            ' any other type searches for a quality that meets SaveFileSize; non-JPEG sources pass
            ' 0.
            If strExt.Equals(".JPG") Or strExt.Equals(".JPEG") Then
                If tmpResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None Then
                    nQ = -1
                    SavehBitmap(hBitmapDest, strSaveFilePath, strSrcFilePath, _
                                 nQ, True)
                ElseIf tmpResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_SaveQuality Then
                    SavehBitmap(hBitmapDest, strSaveFilePath, strSrcFilePath, _
                                    CInt(tmpResizeSetting.SaveQuality), True)
                Else
                    ' The search saves at 95, 90, 85 and so on, takes the size as (bytes + 1023) /
                    ' 1024, and stops once that is below SaveFileSize or after the save at quality
                    ' 5, so it writes at most 19 times and leaves the last save. A target of 300
                    ' with sizes near 420, 350 and 290 stops after the save at 85.
                    nQ = 95

                    Do
                        SavehBitmap(hBitmapDest, strSaveFilePath, strSrcFilePath, _
                                      nQ, True)
                        Fi = New FileInfo(strSaveFilePath)
                        FL = Fi.Length
                        FL = (Fi.Length + 1023) / 1024

                        nQ = nQ - 5

                    Loop While FL >= tmpResizeSetting.SaveFileSize And nQ >= 1
                End If
            Else
                SavehBitmap(hBitmapDest, strSaveFilePath, strSrcFilePath, _
                                       0, True)
            End If
            Return True

        Catch
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Snapshot of the source file taken before writing: FileSize in bytes as a Single, the JPEG
    ''' quality to reuse (0 for other formats), and the three timestamps that ReWriteTimeStmap puts
    ''' back.
    ''' </summary>
    Public Structure TypeFileInfo
        Public FileSize As Single
        Public Quality As Integer
        Public CreationTime As DateTime
        Public LastWriteTime As DateTime
        Public LastAccessTime As DateTime
    End Structure


End Module
End Namespace
