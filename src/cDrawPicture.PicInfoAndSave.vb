' Reads picture dimensions and colour depth from image files, and writes an edited GDI bitmap
' handle back to disk; small helpers cover NUL-terminated buffers, font-size list mapping and a
' panel edge. The size readers pick a native per-format routine from the upper-cased file
' extension. They drop to a GDI+ Bitmap load when that routine reports a problem or the path fails
' cCheckShiftJIF.CheckShiftJIS. Both save routines share one JPEG path: copy the source to a
' temporary file in the target folder, save the bitmap using that copy as the metadata source,
' retry with cAlbum1.SaveJPGByVBNET on failure, then delete the copy. Other formats go through
' GetBitmapImage and Bitmap.Save, or through SaveAsTiff for TIFF.
Option Strict Off
Option Explicit On


Imports System.IO.Path
Imports System.Runtime.InteropServices
Imports System.Security.Permissions


    Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    ''' <summary>
    ''' Cuts a fixed-size buffer filled by native code at its first NUL character: "ab" &amp; Chr(0)
    ''' &amp; "zz" gives "ab", and a string with no NUL comes back whole. Nothing compares equal to
    ''' String.Empty in VB, so a Nothing argument also returns String.Empty.
    ''' </summary>
    Public Function gGetStrFromBuffer(ByVal sString As String) As String

        If sString = String.Empty Then
            gGetStrFromBuffer = String.Empty
        Else
            'バファを文字列に格納する
            Dim nPos As Integer = sString.IndexOf(Chr(0))
            ' A buffer that begins with NUL gives nPos 0 and so an empty result.
            If nPos >= 0 Then
                gGetStrFromBuffer = sString.Substring(0, nPos)
            Else
                gGetStrFromBuffer = sString
            End If
        End If

    End Function

    ''' <summary>
    ''' Maps a font list index to a point size. Indexes 0 to 14 step by one from 6 to 20, and higher
    ''' indexes step by two, so 15 gives 22 and 20 gives 32; retFontListIndex is its inverse.
    ''' </summary>
    Public Function retFontSize(ByVal tmpListIndex As Integer) As Integer
        If tmpListIndex <= 14 Then
            retFontSize = tmpListIndex + 6
        Else
            retFontSize = (tmpListIndex * 2) - 8
        End If
    End Function

    ''' <summary>
    ''' Inverse of retFontSize. Sizes below 6 are clamped to 6 and give index 0, sizes up to 20 give
    ''' size minus 6, and larger sizes give size/2 + 4, so 22 gives 15 and 32 gives 20.
    ''' </summary>
    Public Function retFontListIndex(ByVal tmpFontSize As Integer) As Integer
        If tmpFontSize < 6 Then
            tmpFontSize = 6
        End If
        If tmpFontSize <= 20 Then
            retFontListIndex = tmpFontSize - 6
        Else
            ' Odd sizes land on a half, and CInt rounds halves to the even integer: 23 gives 15.5
            ' and becomes 16, and 25 gives 16.5 and also becomes 16.
            retFontListIndex = CInt((tmpFontSize / 2) + 4)
        End If
    End Function

    ' 枠線を描画する
    Public Sub DrawRectangleEdge(ByVal g As Graphics, ByVal Panel As Panel)
        ' The rectangle covers the panel's whole client area from the origin, so the edge is drawn
        ' along the panel's inner border.
        Dim tmpRECT As RECTEx
        Dim hDC As Integer

        ' 描画領域を指定する
        SetRect(tmpRECT, 0, 0, Panel.ClientRectangle.Width, Panel.ClientRectangle.Height)
        ' デバイスコンテキストを取得
        hDC = g.GetHdc()
        ' 枠を書く
        Call DrawEdge(hDC, tmpRECT, 5, 15)
        ' The HDC taken from g must be released before g is used again for GDI+ drawing; the
        ' native DrawEdge call runs only while the handle is held.
        g.ReleaseHdc()

    End Sub

    ''' <summary>
    ''' Returns the picture size as width×height text. An empty string means a native format reader
    ''' returned a non-zero code, while "0×0" means the GDI+ fallback could not open or decode the
    ''' file, so callers can tell the two failures apart.
    ''' </summary>
    Public Function GetPicSize(ByVal strFilePath As String) As String
        Dim tmpSize As String
        Dim imgTemp As System.Drawing.Image = Nothing
        Dim strName As String = GetExtension(strFilePath).ToUpper()
        Dim fs As System.IO.FileStream
        Dim returnCode As Integer
        Dim ii As Integer, jj As Integer
        Dim tmpPictureInfo As PictureInfo

        ' JPEG and TIFF paths that fail CheckShiftJIS skip the native readers and are measured
        ' through GDI+ instead.
        If strName = ".JPEG" Or strName = ".JPG" Then
            If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
                GoTo DOTNET_ROUTE
            End If

            ' jj receives the width and ii the height, matching the order in which they are joined
            ' below.
            returnCode = GetJPGSize(strFilePath, jj, ii)
            If returnCode = 0 Then
                tmpSize = jj.ToString + "×" + ii.ToString
            Else
                tmpSize = String.Empty
            End If

        ElseIf strName = ".TIF" Or strName = ".TIFF" Then
            If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
                GoTo DOTNET_ROUTE
            End If

            returnCode = GetTiffPicInfo(strFilePath, tmpPictureInfo, -1)
            If returnCode = 0 Then
                tmpSize = tmpPictureInfo.width.ToString + "×" + tmpPictureInfo.height.ToString
            Else
                tmpSize = String.Empty
            End If

        ElseIf strName = ".BMP" Then
            returnCode = GetBitmapSize(strFilePath, jj, ii)
            If returnCode = 0 Then
                ' A BMP header that reads successfully but reports a zero or negative dimension is
                ' measured again through GDI+.
                If jj > 0 And ii > 0 Then
                    tmpSize = jj.ToString + "×" + ii.ToString
                Else
                    GoTo DOTNET_ROUTE
                End If
            Else
                tmpSize = String.Empty
            End If

        ElseIf strName = ".PNG" Then
            returnCode = PNGInfo(strFilePath, 0, 0, tmpPictureInfo)
            If returnCode = 0 Then
                tmpSize = tmpPictureInfo.width.ToString + "×" + tmpPictureInfo.height.ToString
            Else
                tmpSize = String.Empty
            End If

        ElseIf strName = ".GIF" Then
            returnCode = GetGIFSize(strFilePath, jj, ii)
            If returnCode = 0 Then
                tmpSize = jj.ToString + "×" + ii.ToString
            Else
                ' A GIF read failure is not reported as empty text, unlike the other native
                ' readers; it is retried through GDI+.
                GoTo DOTNET_ROUTE
            End If
        ElseIf strName = ".HEIC" Or strName = ".HEIF" Then
            ' The HEIC reader's result is not checked, so the text is built from whatever values
            ' jj and ii hold afterwards.
            mWPD.GetHEICPicSize(strFilePath, jj, ii)
            tmpSize = jj.ToString + "×" + ii.ToString

        Else
' Shared route for unknown extensions and for the jumps above. The stream is closed right after
' the Bitmap is built, and the Bitmap is disposed once its size has been read.
DOTNET_ROUTE:
            Try
                fs = New System.IO.FileStream(strFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                imgTemp = New System.Drawing.Bitmap(fs)
                fs.Close()
                tmpSize = imgTemp.Width.ToString + "×" + imgTemp.Height.ToString
                imgTemp.Dispose()
            Catch
                If fs IsNot Nothing Then fs.Close()
                ' Any failure to open or decode yields "0×0" instead of an exception.
                tmpSize = "0×0"
            End Try
        End If

        Return tmpSize

    End Function

    ''' <summary>
    ''' Uses the same extension dispatch as GetPicSize but returns width and height through ByRef
    ''' arguments. Return codes from the JPEG, TIFF and PNG readers are not checked, so the outputs
    ''' hold whatever those readers left. Only BMP and GIF results of zero or less, and paths
    ''' failing CheckShiftJIS, are retried through GDI+, which sets both outputs to 0 when it fails.
    ''' </summary>
    Public Sub GetPicSizeEx(ByVal strFilePath As String, ByRef nWidth As Integer, ByRef nHeight As Integer)
        Dim imgTemp As System.Drawing.Image = Nothing
        Dim strName As String = GetExtension(strFilePath).ToUpper()
        Dim fs As System.IO.FileStream
        Dim returnCode As Integer
        Dim tmpPictureInfo As PictureInfo

        If strName = ".JPEG" Or strName = ".JPG" Then
            If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
                GoTo DOTNET_ROUTE
            End If

            returnCode = GetJPGSize(strFilePath, nWidth, nHeight)

        ElseIf strName = ".TIF" Or strName = ".TIFF" Then
            If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
                GoTo DOTNET_ROUTE
            End If

            returnCode = GetTiffPicInfo(strFilePath, tmpPictureInfo, -1)
            nWidth = tmpPictureInfo.width
            nHeight = tmpPictureInfo.height

        ElseIf strName = ".BMP" Then
            returnCode = GetBitmapSize(strFilePath, nWidth, nHeight)
            If nWidth <= 0 Or nHeight <= 0 Then
                GoTo DOTNET_ROUTE
            End If

        ElseIf strName = ".PNG" Then
            returnCode = PNGInfo(strFilePath, 0, 0, tmpPictureInfo)
            nWidth = tmpPictureInfo.width
            nHeight = tmpPictureInfo.height

        ElseIf strName = ".GIF" Then
            returnCode = GetGIFSize(strFilePath, nWidth, nHeight)
            If nWidth <= 0 Or nHeight <= 0 Then
                GoTo DOTNET_ROUTE
            End If
        ElseIf strName = ".HEIC" Or strName = ".HEIF" Then
            ' The HEIC reader writes directly into nWidth and nHeight.
            mWPD.GetHEICPicSize(strFilePath, nWidth, nHeight)
        Else
DOTNET_ROUTE:
            Try
                fs = New System.IO.FileStream(strFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                imgTemp = New System.Drawing.Bitmap(fs)
                fs.Close()
                nWidth = imgTemp.Width
                nHeight = imgTemp.Height
                imgTemp.Dispose()
            Catch
                If fs IsNot Nothing Then fs.Close()
                nWidth = 0
                nHeight = 0
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns width, height and bits per pixel. Native readers are used only for JPEG and TIFF.
    ''' PNG, other extensions, paths containing the folder text checked below, and native results
    ''' with zero width all go through the GDI+ route after the Exit Sub.
    ''' </summary>
    Public Sub GetPictureInfo(ByVal strFilePath As String, ByRef nWidth As Integer, ByRef nHeight As Integer, ByRef bitCount As Integer)
        Dim imgTemp As System.Drawing.Image = Nothing
        Dim fs As System.IO.FileStream
        Dim returnCode As Integer
        Dim pixelFormat As System.Drawing.Imaging.PixelFormat
        Dim tmpOrientation As Integer
        Dim tmpPictureInfo As PictureInfo

        Try
            Dim strName As String = GetExtension(strFilePath).ToUpper()
            ' Any path containing this text skips the native readers entirely and is always opened
            ' through GDI+.
            If strFilePath.IndexOf("OneDrive") <> -1 Then GoTo DOTNET_ROUTE

            If strName = ".JPEG" Or strName = ".JPG" Then
                If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
                    GoTo DOTNET_ROUTE
                End If
                returnCode = JPGInfo(strFilePath, 0, 0, tmpPictureInfo)

                ' A return of 0 from GetJPEGOrientation means an orientation was read. It is then
                ' handed to cAlbum1.SetOrientation together with the width and height fields
                ' before those fields are copied out.
                Dim cnt As Integer = GetJPEGOrientation(strFilePath, tmpOrientation)
                If cnt = 0 Then
                    cAlbum1.SetOrientation(tmpOrientation, tmpPictureInfo.width, tmpPictureInfo.height)
                End If

                nWidth = tmpPictureInfo.width
                nHeight = tmpPictureInfo.height
                bitCount = tmpPictureInfo.colorDepth
                ' A zero width from the native reader is treated as a failed read, and the file is
                ' reopened through GDI+.
                If nWidth = 0 Then
                    GoTo DOTNET_ROUTE
                End If

            ElseIf strName = ".TIF" Or strName = ".TIFF" Then
                If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
                    GoTo DOTNET_ROUTE
                End If

                returnCode = GetTiffPicInfo(strFilePath, tmpPictureInfo, -1)
                nWidth = tmpPictureInfo.width
                nHeight = tmpPictureInfo.height
                bitCount = tmpPictureInfo.colorDepth
                If nWidth = 0 Then
                    GoTo DOTNET_ROUTE
                End If

            ElseIf strName = ".PNG" Then
                GoTo DOTNET_ROUTE
            ElseIf strName = ".HEIC" Or strName = ".HEIF" Then
                ' The HEIC branch sets only width and height; bitCount keeps the value the caller
                ' passed in.
                mWPD.GetHEICPicSize(strFilePath, nWidth, nHeight)
            Else
                GoTo DOTNET_ROUTE
            End If

        Catch
            ' An exception from any native reader zeroes all three outputs and does not retry
            ' through GDI+.
            nWidth = 0
            nHeight = 0
            bitCount = 0
        End Try
        ' Exit Sub keeps the native branches from falling through into the GDI+ route, which is
        ' reached only by GoTo.
        Exit Sub

DOTNET_ROUTE:
        Try
            fs = New System.IO.FileStream(strFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            imgTemp = New System.Drawing.Bitmap(fs)
            fs.Close()
            nWidth = imgTemp.Width
            nHeight = imgTemp.Height
            pixelFormat = imgTemp.PixelFormat
            ' Only the listed pixel formats set bitCount. Any other format, such as 32bpp
            ' premultiplied ARGB or 48bpp RGB, leaves bitCount as it was on entry.
            Select Case pixelFormat
                Case System.Drawing.Imaging.PixelFormat.Format1bppIndexed
                    bitCount = 1
                Case System.Drawing.Imaging.PixelFormat.Format24bppRgb
                    bitCount = 24
                Case System.Drawing.Imaging.PixelFormat.Format8bppIndexed
                    bitCount = 8
                Case System.Drawing.Imaging.PixelFormat.Format16bppArgb1555, System.Drawing.Imaging.PixelFormat.Format16bppGrayScale, System.Drawing.Imaging.PixelFormat.Format16bppRgb555, System.Drawing.Imaging.PixelFormat.Format16bppRgb565
                    bitCount = 16
                Case System.Drawing.Imaging.PixelFormat.Format32bppRgb, System.Drawing.Imaging.PixelFormat.Format32bppArgb
                    bitCount = 32
                Case System.Drawing.Imaging.PixelFormat.Format4bppIndexed
                    bitCount = 4
            End Select

            imgTemp.Dispose()

        Catch
            ' Failure to open or decode zeroes all three outputs.
            If fs IsNot Nothing Then fs.Close()
            nWidth = 0
            nHeight = 0
            bitCount = 0
        End Try

    End Sub

    ''' <summary>
    ''' Writes the GDI bitmap handle to strFilePath as JPEG with the default GDI+ encoder settings,
    ''' so no quality, EXIF or density from any source file is carried over.
    ''' </summary>
    Public Sub BmpToJPG(ByVal hBitmap As Integer, ByVal strFilePath As String)
        Dim bmpImage As Bitmap = GetBitmapImage(hBitmap)

        bmpImage.Save(strFilePath, System.Drawing.Imaging.ImageFormat.Jpeg)
        bmpImage.Dispose()
    End Sub

    ''' <summary>
    ''' Converts a GDI bitmap handle to a managed Bitmap, passing the palette handle reported by
    ''' GetBppPallet when it is non-zero. The caller owns the returned Bitmap and must dispose it,
    ''' as every caller in this module does right after Save.
    ''' </summary>
    Public Function GetBitmapImage(ByVal hBitmap As Integer) As Bitmap
        Dim bitCount As Integer
        Dim hasAlpha As Boolean
        Dim hPalette As Integer
        Dim imageBmp As Bitmap

        GetBppPallet(hBitmap, bitCount, hasAlpha, hPalette)

        If hPalette <> 0 Then
            imageBmp = GdiHandles.ImageFromHbitmap(hBitmap, hPalette)
        Else
            imageBmp = GdiHandles.ImageFromHbitmap(hBitmap)
        End If

        ' FreePallet runs after the Bitmap has been built, for a zero palette handle as well as a
        ' real one.
        FreePallet(hPalette)

        Return imageBmp
    End Function

    ''' <summary>
    ''' Reports whether GetExifInfo finds EXIF data in the file; an empty path returns False without
    ''' calling it.
    ''' </summary>
    Public Function HasExifInfo(ByVal strFilePath As String) As Boolean
        Dim length As Integer
        Dim returnCode As Integer
        Dim tmpString As String = Nothing

        If strFilePath = String.Empty Then
            Return False
        End If

        ' The first call passes an unallocated string only to learn the required length. The
        ' buffer is then filled with length+100 NUL characters before the real call.
        length = GetExifInfo(strFilePath, tmpString)
        tmpString = New String(ControlChars.NullChar, length + 100)

        returnCode = GetExifInfo(strFilePath, tmpString)
        ' Under Option Strict Off the Integer result is tested as a Boolean, so any non-zero
        ' return code counts as EXIF present.
        If returnCode Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Saves the bitmap handle to strSaveFilePath in the format chosen by its extension, and
    ''' returns whether a file exists at that path afterwards. A zero handle returns False, and any
    ''' exception shows its message in a box and returns False. For JPEG, FlagOverWrite replaces the
    ''' caller's quality, EXIF and subsampling choices with values derived from the source file.
    ''' </summary>
    Public Function ViewSaveOverWriteEx( _
        ByVal hBitmap As Integer, _
        ByVal strSrcFilePath As String, _
        ByVal strSaveFilePath As String, _
        ByVal tmpSaveQuality As Integer, _
        ByVal tmpSubSampling As cPublicVar.EnumSubSampling, _
        ByVal tmpFlagSaveExif As Boolean, _
        ByVal tmpFlagSaveExifThumbNail As Boolean, _
        ByVal FlagOverWrite As Boolean, _
        ByVal tmpJPRGProgressive As Integer) _
        As Boolean

        Dim bmpImage As Bitmap
        Dim strAnnotateBackPath As String
        Dim strSaveExtension As String
        Dim tmpPictureInfo As PictureInfo

        Dim tmpSaveQualityEx As String
        Dim returnCode As Integer
        Dim tmpSaveName As String
        Dim tmpFilePath As String
        Dim tmpLine As Integer
        Dim tmpErrMessage As String
        Dim tmpPos As Integer
        Dim tmpString As String = String.Empty
        Dim tmpFlagReName As Boolean = False
        Dim result As Boolean
        Dim strFolder As String
        Dim strFileName As String
        Dim strSrcFileName As String = IO.Path.GetFileName(strSrcFilePath)
        Dim tmpNewPath As String
        Dim tmpSaveFN As String

        Try
            If hBitmap = 0 Then
                Return False
            End If

            Dim tmpFlagCreateExif As Boolean = False
            If HasExifInfo(strSrcFilePath) = False Then tmpFlagCreateExif = True

            'strFilePathからフォルダー名とファイル名を取得
            strFolder = GetParentFolderPath(strSaveFilePath)
            ' The folder gets a trailing separator so a file name can be appended directly. An
            ' empty folder string makes Substring throw, which lands in the Catch at the end.
            If strFolder.Substring(strFolder.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                strFolder = strFolder + cPublicVar.m_strPathSeparatorChar
            End If

            strFileName = IO.Path.GetFileName(strSaveFilePath)

            strSaveExtension = GetExtension(strSaveFilePath).ToUpper()

            Select Case strSaveExtension
                Case ".JPG", ".JPEG"
                    'BMPから一度JPGにコンバートしてから保存ファイル名　＊.jpgに保存
                    strAnnotateBackPath = strFolder + "photomasterphotomaster.jpg"
                    ' The source is copied under a fixed name into the target folder, and that
                    ' copy supplies the density, quality and metadata for the JPEG save; any
                    ' earlier copy is deleted first.
                    SafelyFileDelete(strAnnotateBackPath)
                    DummyFileCopy(strSrcFilePath, strAnnotateBackPath)

                    ' When the target path fails CheckShiftJIS, the JPEG is written to the path
                    ' from GetOneAndOnlyName and moved to the requested name afterwards; tmpSaveFN
                    ' keeps the requested path.
                    If cCheckShiftJIF.CheckShiftJIS(strSaveFilePath) = False Then
                        tmpSaveFN = strSaveFilePath
                        tmpNewPath = GetOneAndOnlyName(tmpSaveFN)
                        If tmpNewPath <> String.Empty Then
                            strSaveFilePath = tmpNewPath
                            tmpFlagReName = True
                        End If
                    End If
                    returnCode = JPGInfo(strAnnotateBackPath, 0, 0, tmpPictureInfo)

                    ' Overwrite mode keeps the source's recorded quality with a floor of 60, so a
                    ' source at 45 is saved at 60 and one at 85 stays at 85. It also forces EXIF,
                    ' the EXIF thumbnail and MM_422 subsampling.
                    If FlagOverWrite Then
                        tmpSaveQuality = tmpPictureInfo.quality
                        If tmpPictureInfo.quality < 60 Then
                            tmpSaveQuality = 60
                        End If
                        tmpFlagSaveExif = True
                        tmpFlagSaveExifThumbNail = True
                        tmpSubSampling = cPublicVar.EnumSubSampling.MM_422
                    Else
                        ' Otherwise the caller's quality is clamped to 0..100, so 120 becomes 100
                        ' and -5 becomes 0.
                        If tmpSaveQuality < 0 Then tmpSaveQuality = 0
                        If tmpSaveQuality > 100 Then tmpSaveQuality = 100
                    End If

                    ' This path treats a return of 1 as success and 0 as failure.
                    returnCode = SaveBmpAsJpeg(strSaveFilePath, hBitmap, strAnnotateBackPath, tmpPictureInfo.x_dencity, tmpPictureInfo.y_dencity, tmpSaveQuality, False, tmpFlagSaveExif, tmpFlagSaveExifThumbNail, tmpSubSampling, tmpJPRGProgressive)

                    If tmpFlagReName Then
                        Try
                            ' The requested file is deleted and the substitute renamed to the
                            ' requested file name only after a successful save. If the rename
                            ' fails, the substitute is deleted and the save is counted as failed.
                            If returnCode = 1 Then
                                SafelyFileDelete(tmpSaveFN)
                                If SafelyFileReName(strSaveFilePath, strFileName, False) Then
                                    strFolder = GetParentFolderPath(strSaveFilePath)
                                    If strFolder.Substring(strFolder.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                                        strFolder = strFolder + cPublicVar.m_strPathSeparatorChar
                                    End If
                                    strSaveFilePath = strFolder + strFileName
                                Else
                                    returnCode = 0
                                    SafelyFileDelete(strSaveFilePath)
                                End If
                            End If
                        Catch
                            returnCode = 0
                        End Try
                        ' Whatever happened above, the path is set back to the requested one,
                        ' which is what the retry and the final FileExists check use.
                        strSaveFilePath = tmpSaveFN
                    End If

                    ' A failed native save, including a failed rename, is retried with
                    ' cAlbum1.SaveJPGByVBNET, again using the temporary copy as the metadata
                    ' source.
                    If returnCode = 0 Then
                        'bit=24の場合は以下のモジュールで保存する
                        returnCode = cAlbum1.SaveJPGByVBNET(hBitmap, strAnnotateBackPath, strSaveFilePath)
                    End If

                    ' The temporary copy is removed on every JPEG path; a failed delete is ignored
                    ' and leaves the file behind.
                    If My.Computer.FileSystem.FileExists(strAnnotateBackPath) Then
                        Try
                            My.Computer.FileSystem.DeleteFile(strAnnotateBackPath)
                        Catch
                            ' Continue on.
                        End Try
                    End If

                    If returnCode = 0 Then
                        Return False
                    End If

                    'BMPならそのまま保存　strSaveFilePath
                Case ".BMP"
                    ' BMP, GIF and PNG are written by GDI+ straight from the handle, with no
                    ' metadata from the source file.
                    bmpImage = GetBitmapImage(hBitmap)
                    bmpImage.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Bmp)
                    bmpImage.Dispose()

                Case ".GIF"
                    bmpImage = GetBitmapImage(hBitmap)
                    bmpImage.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Gif)
                    bmpImage.Dispose()

                Case ".PNG"
                    bmpImage = GetBitmapImage(hBitmap)
                    bmpImage.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                    bmpImage.Dispose()

                    'TIFF保存の場合
                Case ".TIF", ".TIFF"
                    ' Only the source's horizontal density is carried over. A non-zero SaveAsTiff
                    ' return means failure here, the opposite of the JPEG convention.
                    returnCode = GetTiffPicInfo(strSrcFilePath, tmpPictureInfo, -1)
                    returnCode = SaveAsTiff(strSaveFilePath, hBitmap, tmpPictureInfo.x_dencity, 0)
                    If returnCode <> 0 Then
                        Return False
                    End If
                ' Other extensions write nothing, so the result then depends only on whether a
                ' file already exists at the target path.
                Case Else
            End Select

            ' Success is judged by the file's existence, not by any return code from the BMP, GIF
            ' or PNG saves.
            Return My.Computer.FileSystem.FileExists(strSaveFilePath)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes an edited bitmap back over a picture held in an album's temporary data folder, first
    ''' refreshing that picture's album thumbnail. The source file is found through PicArray for the
    ''' main album tab, or through the per-album arrays in cAlbumMultiShow for other tabs. With
    ''' FlagReName the picture gets a new number and is written under a new name, and most branches
    ''' copy the source's last write time onto the written file.
    ''' </summary>
    Public Sub ViewSaveOverWrite(ByVal tmpTabIndex As Integer, ByVal hBitmap As Integer, ByVal PicNum As Integer, ByVal flags As Boolean, Optional ByVal blnMessage As Boolean = True, Optional ByVal FlagReName As Boolean = False)
        ' Save画像を生成
        Dim bmpImage As Bitmap
        Dim strAnnotateBackPath As String
        Dim strSaveExtension As String
        Dim tmpPictureInfo As PictureInfo

        Dim tmpSaveQuality As Integer
        Dim returnCode As Integer
        Dim tmpSaveName As String
        Dim tmpFilePath As String
        Dim tmpLine As Integer
        Dim tmpErrMessage As String
        Dim tmpPos As Integer
        Dim tmpString As String = String.Empty
        Dim tmpFlagReName As Boolean = False
        Dim tmpLastWriteTime As DateTime
        Dim tmpSrcFolderPath As String
        Dim tmpSrcFilePath As String
        Dim tmpSrcFileName As String
        Dim tmpOneAndOnlyName As String

        Dim tmpNewFilePath As String
        Dim strFolder As String
        Dim strFileName As String

        Try
            If hBitmap <> 0 Then
                MakeAlbumThumbNailOnlyOnePic(tmpTabIndex, hBitmap, PicNum)
                If tmpTabIndex = cAlbumMultiShow.m_AlbumTabIndex Then
                    tmpSrcFolderPath = cPublicVar.m_AlbumTempDataFolderPath
                    tmpSrcFileName = cPublicVar.PicArray(PicNum)
                Else
                    tmpSrcFolderPath = cAlbumMultiShow.GetAlbumTempDataFolderPath(tmpTabIndex)
                    tmpSrcFileName = cAlbumMultiShow.tempAlbumPicArray(cAlbumMultiShow.GetAlbumIndex(tmpTabIndex))(PicNum)
                End If
                tmpSrcFilePath = tmpSrcFolderPath + tmpSrcFileName
                ' Without FlagReName the file is overwritten in place.
                If FlagReName = False Then
                    tmpNewFilePath = tmpSrcFilePath
                Else
                    If tmpTabIndex = cAlbumMultiShow.m_AlbumTabIndex Then
                        ' Renaming increments the album's highest picture number and puts it,
                        ' zero-padded to five digits, in place of the first five characters of the
                        ' stored name. With m_MaxPicNum 41 and name 00017abc.jpg, the entry
                        ' becomes 00042abc.jpg. Names shorter than five characters make Substring
                        ' throw into the Catch.
                        cPublicVar.m_MaxPicNum = cPublicVar.m_MaxPicNum + 1
                        tmpSrcFileName = String.Format("{0:D5}", cPublicVar.m_MaxPicNum) + tmpSrcFileName.Substring(5)
                        cPublicVar.PicArray(PicNum) = tmpSrcFileName
                        ' tmpSrcFileName has already been renumbered, but Substring(5) drops that
                        ' new prefix, so the path still ends in the same new name.
                        tmpNewFilePath = tmpSrcFolderPath + String.Format("{0:D5}", cPublicVar.m_MaxPicNum) + tmpSrcFileName.Substring(5)
                    Else
                        ' Other tabs keep their highest number per album in tempAlbumMaxPicNum,
                        ' indexed by GetAlbumIndex, and are renumbered the same way.
                        cAlbumMultiShow.tempAlbumMaxPicNum(cAlbumMultiShow.GetAlbumIndex(tmpTabIndex)) = cAlbumMultiShow.tempAlbumMaxPicNum(cAlbumMultiShow.GetAlbumIndex(tmpTabIndex)) + 1
                        tmpSrcFileName = String.Format("{0:D5}", cAlbumMultiShow.tempAlbumMaxPicNum(cAlbumMultiShow.GetAlbumIndex(tmpTabIndex))) + tmpSrcFileName.Substring(5)
                        cAlbumMultiShow.tempAlbumPicArray(cAlbumMultiShow.GetAlbumIndex(tmpTabIndex))(PicNum) = tmpSrcFileName
                        tmpNewFilePath = tmpSrcFolderPath + String.Format("{0:D5}", cAlbumMultiShow.tempAlbumMaxPicNum(cAlbumMultiShow.GetAlbumIndex(tmpTabIndex))) + tmpSrcFileName.Substring(5)
                    End If
                End If

                ' The format is chosen from the possibly renumbered name's extension. The source
                ' timestamp is read before anything is written so it can be restored afterwards.
                strSaveExtension = GetExtension(tmpSrcFileName).ToUpper()
                tmpLastWriteTime = System.IO.File.GetLastWriteTime(tmpSrcFilePath)
                Select Case strSaveExtension
                    Case ".JPG", ".JPEG"
                        'BMPから一度JPGにコンバートしてから保存ファイル名　＊.jpgに保存
                        strAnnotateBackPath = tmpSrcFolderPath + "photomasterphotomaster.jpg"
                        ' As in ViewSaveOverWriteEx, a fixed-name copy of the source in the same
                        ' folder is the metadata source for the JPEG save and is deleted at the
                        ' end.
                        SafelyFileDelete(strAnnotateBackPath)
                        DummyFileCopy(tmpSrcFilePath, strAnnotateBackPath)

                        If cCheckShiftJIF.CheckShiftJIS(tmpNewFilePath) = False Then
                            tmpSaveName = tmpNewFilePath
                            tmpOneAndOnlyName = GetOneAndOnlyName(tmpSaveName)
                            If tmpOneAndOnlyName <> String.Empty Then
                                tmpNewFilePath = tmpOneAndOnlyName
                                tmpFlagReName = True
                            End If
                        End If
                        returnCode = JPGInfo(strAnnotateBackPath, 0, 0, tmpPictureInfo)
                        ' The shared quality setting is clamped in place, so an out-of-range value
                        ' stays corrected for later saves too.
                        If cPublicVar.m_SaveQuality < 0 Then cPublicVar.m_SaveQuality = 0
                        If cPublicVar.m_SaveQuality > 100 Then cPublicVar.m_SaveQuality = 100
                        ' All encoder options come from the shared settings in cPublicVar, not
                        ' from the source file; a return of 1 means success.
                        returnCode = SaveBmpAsJpeg(tmpNewFilePath, hBitmap, strAnnotateBackPath, tmpPictureInfo.x_dencity, tmpPictureInfo.y_dencity, cPublicVar.m_SaveQuality, False, cPublicVar.m_FlagSaveExif, cPublicVar.m_FlagSaveExifThumbnail, cPublicVar.m_SubSampling, cPublicVar.m_JPEGProgression)
                        Try
                            ' The timestamp is applied before any rename below, and an error here
                            ' is ignored.
                            System.IO.File.SetLastWriteTime(tmpNewFilePath, tmpLastWriteTime)
                        Catch
                        End Try

                        If tmpFlagReName Then
                            Try
                                ' On success the original target is deleted, tmpSrcFileName is
                                ' reset to its file name, and the substitute is renamed to it. A
                                ' failed rename deletes the substitute and marks the save as
                                ' failed.
                                If returnCode = 1 Then
                                    SafelyFileDelete(tmpSaveName)
                                    tmpSrcFileName = IO.Path.GetFileName(tmpSaveName)
                                    If SafelyFileReName(tmpNewFilePath, tmpSrcFileName, False) Then
                                        strFolder = GetParentFolderPath(tmpNewFilePath)
                                        If strFolder.Substring(strFolder.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                                            strFolder = strFolder + cPublicVar.m_strPathSeparatorChar
                                        End If
                                        tmpNewFilePath = strFolder + tmpSrcFileName
                                    Else
                                        returnCode = 0
                                        SafelyFileDelete(tmpNewFilePath)
                                    End If
                                End If
                            Catch
                                returnCode = 0
                            End Try
                            tmpNewFilePath = tmpSaveName
                        End If

                        ' The path has been restored to the original target, and a failed native
                        ' save is retried there with cAlbum1.SaveJPGByVBNET.
                        If returnCode = 0 Then
                            'bit=24の場合は以下のモジュールで保存する
                            returnCode = cAlbum1.SaveJPGByVBNET(hBitmap, strAnnotateBackPath, tmpNewFilePath)
                        End If

                        If My.Computer.FileSystem.FileExists(strAnnotateBackPath) Then
                            Try
                                My.Computer.FileSystem.DeleteFile(strAnnotateBackPath)
                            Catch
                                ' Continue on.
                            End Try
                        End If
                        ' blnMessage only controls whether a failure is shown; the method reports
                        ' nothing to its caller either way.
                        If blnMessage Then
                            If returnCode = 0 Then
                                MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                        'BMPならそのまま保存　strSaveFilePath
                    Case ".BMP"
                        bmpImage = GetBitmapImage(hBitmap)
                        bmpImage.Save(tmpNewFilePath, System.Drawing.Imaging.ImageFormat.Bmp)
                        bmpImage.Dispose()
                        ' In this branch a failure to set the timestamp is not caught locally,
                        ' unlike the JPEG branch, and reaches the outer Catch.
                        System.IO.File.SetLastWriteTime(tmpNewFilePath, tmpLastWriteTime)

                    Case ".GIF"
                        bmpImage = GetBitmapImage(hBitmap)
                        bmpImage.Save(tmpNewFilePath, System.Drawing.Imaging.ImageFormat.Gif)
                        bmpImage.Dispose()
                        System.IO.File.SetLastWriteTime(tmpNewFilePath, tmpLastWriteTime)

                    Case ".PNG"
                        bmpImage = GetBitmapImage(hBitmap)
                        bmpImage.Save(tmpNewFilePath, System.Drawing.Imaging.ImageFormat.Png)
                        bmpImage.Dispose()
                        System.IO.File.SetLastWriteTime(tmpNewFilePath, tmpLastWriteTime)

                        'TIFF保存の場合
                    Case ".TIF", ".TIFF"
                        ' Only the source's horizontal density is carried over, and a non-zero
                        ' SaveAsTiff return counts as failure.
                        returnCode = GetTiffPicInfo(tmpSrcFilePath, tmpPictureInfo, -1)
                        Dim m_xDencity As Integer = tmpPictureInfo.x_dencity
                        returnCode = SaveAsTiff(tmpNewFilePath, hBitmap, m_xDencity, 0)
                        If blnMessage Then
                            If returnCode <> 0 Then
                                MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                ' With messages on, a failed TIFF save jumps past the timestamp
                                ' update; with messages off, the timestamp is applied regardless.
                                GoTo ERROR_L1
                            End If
                        End If
                        System.IO.File.SetLastWriteTime(tmpNewFilePath, tmpLastWriteTime)
                    Case Else
                        ' Other extensions write no image data; only the timestamp is set.
                        System.IO.File.SetLastWriteTime(tmpNewFilePath, tmpLastWriteTime)
                End Select
            End If

' The label sits at the end of the Try block, so jumping to it simply ends the method.
ERROR_L1:
        Catch ex As Exception
            ' Exceptions are shown to the user and not rethrown.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

End Module
End Namespace
