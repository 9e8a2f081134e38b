' Turns a picture file into a Win32 bitmap handle, held as an Integer, along with its width,
' height and bit depth for drawing. DrawPic picks a loader by file extension: JPEG goes to
' JPGPictureDraw with optional orientation correction, TIFF goes to MakeTiffhBitmap, and HEIC/HEIF
' is served only as a thumbnail. Failed JPEG and TIFF loads, and all BMP, GIF and PNG files, go to
' GDI+ loading in GethBitmapFromVBNET. GDI+ bitmaps then pass through GethBitmapFromImage and
' GetDrawPichBitmap, which build a DIB section of matching depth against the DC of
' Thumbnail.PicPanel and dispose the GDI+ bitmap. GifDrawPic separates animated GIFs, returned as
' an Image, from static ones, returned as a handle, and two file helpers retry a delete or rename
' after errors.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices   'for marshall
Imports System.Threading

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

#Region "ＢＭＰ、PNG アニメGIF画像を表示する"

    '関数名：DrawPic
    '機能：一般的なピクチャーをpicture boxへ　BMP PNG GIF TIFF DIB JPEG
    '引数：PicFile（String型）描画するファイルにパス
    '　　　hBitmap（Integer型）描画するBitmapのハンドルをDLLにmemori descriptorとして渡す
    'return：0 if ok else error
    'upadate v2.43
    ' flagthumbnailは　rename　none modeで利用　images を直接　引数で入れて　更新するモードを作る
    Public Function DrawPic(ByVal PicFile As String, ByRef hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, Optional ByVal FlagUseExifPic As Boolean = False, Optional ByRef bW As Integer = 0, Optional ByRef bH As Integer = 0, Optional ByRef bitCount As Integer = 0, Optional ByVal FlagThumbNail As Boolean = False, Optional ByVal FlagResizeMode As Boolean = False) As Integer
        Dim exname As String
        Dim rtn, Orientation As Integer
        Dim img As Bitmap = Nothing
        Try
            ' DrawPic reports 0 for success and -1 for failure, and the loader that runs fills bW,
            ' bH and bitCount; rtn starts at -1 so that an unlisted extension returns failure.
            rtn = -1
            exname = Path.GetExtension(PicFile).ToUpper

            'base address of bitmap
            Select Case exname
                Case ".JPEG", ".JPG"

                    ' CInt(True) is -1 in VB, so the EXIF flag reaches JPGPictureDraw as -1 or 0;
                    ' Orientation is passed along and later handed to CheckJPEGOrientation.
                    rtn = JPGPictureDraw(PicFile, hBitmap, PicW, PicH, CInt(FlagUseExifPic), bW, bH, bitCount, Orientation)
                    'draw jpeg picture
                    If rtn = 0 Then

                        '20121217挿入
                        'JPEGを90度回転背景バグ向けて
                        If Not FlagResizeMode Then
                            ' Rotation is skipped in resize mode; otherwise full pictures follow
                            ' m_FlagPicAutoRotation and thumbnails follow
                            ' m_FlagThumbNailAutoRotation, and every path here returns 0 because
                            ' rtn is already 0.
                            If Not FlagThumbNail Then
                                If m_FlagPicAutoRotation Then
                                    '20130113挿入
                                    If rtn = 0 Then
                                        ' The handle returned by CheckJPEGOrientation replaces
                                        ' hBitmap, so the caller receives whatever handle that
                                        ' routine hands back, rotated or not.
                                        hBitmap = CheckJPEGOrientation(PicFile, hBitmap, Orientation, bW, bH)
                                        Return (rtn) 'returns no error in case of thumbnail existence.
                                    End If
                                End If
                            Else
                                If m_FlagThumbNailAutoRotation Then
                                    If rtn = 0 Then
                                        hBitmap = CheckJPEGOrientation(PicFile, hBitmap, Orientation, bW, bH)
                                        Return (rtn) 'returns no error in case of thumbnail existence.
                                    End If
                                End If
                            End If
                        End If
                        Return (rtn)

                    Else
                        'if error occured then use jpgForVB
                        hBitmap = GethBitmapFromVBNET(PicFile, bW, bH, bitCount)
                        ' This is the fallback when the JPEG decoder fails: GethBitmapFromVBNET
                        ' sends a .JPG or .JPEG through its stream branch, and a zero handle maps
                        ' to -1.
                        If hBitmap = 0 Then
                            rtn = -1
                        Else
                            rtn = 0
                        End If
                        Return (rtn)
                    End If

                Case ".BMP", ".GIF"
                    ' Through this path a GIF yields a single still handle; GifDrawPic is the
                    ' routine that keeps the animation.
                    hBitmap = GethBitmapFromVBNET(PicFile, bW, bH, bitCount)
                    If hBitmap = 0 Then
                        Return (-1)
                    End If
                    Return (0)

                Case ".PNG"
                    'すべてのバージョンのPNGに対応する
                    hBitmap = GethBitmapFromVBNET(PicFile, bW, bH, bitCount)
                    If hBitmap = 0 Then
                        Return (-1)
                    End If
                    Return (0)
                Case ".TIF", ".TIFF"
                    ' Page -1 is passed here, unlike TiffDrawPicByPage, which passes a chosen
                    ' page; any nonzero result triggers the GDI+ fallback below.
                    rtn = MakeTiffhBitmap(PicFile, hBitmap, -1, bW, bH, bitCount, 0)
                    'make bitmap  from tif file
                    If rtn <> 0 Then
                        hBitmap = GethBitmapFromVBNET(PicFile, bW, bH, bitCount)
                        If hBitmap = 0 Then
                            Return (-1)
                        End If
                        Return (0)
                    End If
                    Return (rtn)
                Case ".HEIC", ".HEIF"
                    ' HEIC/HEIF is only served for thumbnails, through m_clsThumbNail at width
                    ' PicW; Exit Function leaves the return value at the Integer default of 0, so
                    ' this branch reports success even when the handle is 0.
                    If FlagThumbNail Then
                        hBitmap = m_clsThumbNail.GetThumbnailImage(PicFile, PicW)
                        Exit Function
                    Else
                        Return (-1)
                    End If

                Case Else
                    Return (rtn)
            End Select

            Return (rtn)
        Catch
            ' Any exception from a loader zeroes the handle and reports -1.
            hBitmap = 0
            DrawPic = -1
        End Try

    End Function

    '関数名：GetbitCount
    '機能：PixelFormatからbitcountを出力する
    '引数：pf（PixelFormat型）
    'return：bitcount integer (0 if error occured)
    Public Function GetbitCount(ByVal pf As System.Drawing.Imaging.PixelFormat) As Integer
        ' Unlisted formats, for example Format32bppPArgb, fall through Case Else and leave the
        ' result at its default of 0.
        Select Case pf
            Case PixelFormat.Format1bppIndexed
                GetbitCount = 1
            Case PixelFormat.Format24bppRgb
                GetbitCount = 24
            Case PixelFormat.Format8bppIndexed
                GetbitCount = 8
            Case PixelFormat.Format16bppArgb1555, PixelFormat.Format16bppGrayScale, PixelFormat.Format16bppRgb555, PixelFormat.Format16bppRgb565
                GetbitCount = 16
            Case PixelFormat.Format32bppRgb, PixelFormat.Format32bppArgb
                GetbitCount = 32
            Case PixelFormat.Format4bppIndexed
                GetbitCount = 4
            Case PixelFormat.Format48bppRgb
                GetbitCount = 48
            Case PixelFormat.Format64bppArgb
                GetbitCount = 64
            Case Else

        End Select

    End Function

    '関数名：GethBitmapFromVBNET
    '機能：bmp デイメントから　Vbnet 描画関数を利用
    '   主にメモリーからビットマップを取得するルーチン
    '引数：
    'return：bitmap handle (0 if error occured)
    Public Function GethBitmapFromVBNET(ByVal PicFile As String, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer) As Integer
        Dim bmp As System.Drawing.Bitmap = Nothing
        Dim pf As System.Drawing.Imaging.PixelFormat
        Dim rtn As Integer

        ' A missing file returns 0 without touching bW, bH or bitCount, which only
        ' GethBitmapFromImage sets.
        If Not My.Computer.FileSystem.FileExists(PicFile) Then Return (0)
        'get picture by vb.net graphics function
        Dim exName As String = GetKAKUTYOSI(PicFile)
        ' PNG and GIF files are opened by path with New Bitmap; every other extension goes through
        ' the FileStream below.
        If exName = ".PNG" Or exName = ".GIF" Then
            Try
                bmp = New Bitmap(PicFile)
                If bmp Is Nothing Then
                    rtn = 0
                    Return (rtn)
                Else
                    Try
                        pf = bmp.PixelFormat
                        ' Only formats with alpha are flattened; Clone keeps the source pixel
                        ' format, so the result still reports that depth, for example 32 for
                        ' Format32bppArgb.
                        If Image.IsAlphaPixelFormat(pf) Then

                            ' Alpha images are flattened onto white: the clone is cleared to white
                            ' and the original is drawn over it. If any of this throws, the
                            ' unflattened bitmap is used as is.
                            '20160613
                            Dim tmpbmp As Bitmap = CType(bmp.Clone, Bitmap)
                            Dim tg As Graphics = Graphics.FromImage(tmpbmp)

                            tg.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                            tg.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                            tg.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                            tg.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                            tg.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                            ' Clearing to opaque white before drawing makes transparent pixels
                            ' come out white and blends semi-transparent ones toward white,
                            ' because DrawImage composites over what is already there.
                            tg.Clear(Color.White)
                            tg.DrawImage(bmp, 0, 0)
                            ' The original is disposed only after it has been drawn; bmp then
                            ' refers to the flattened clone, which GethBitmapFromImage will
                            ' dispose.
                            bmp.Dispose()
                            bmp = tmpbmp
                        End If
                    Catch
                        ' 20100515　シンプルに変更　
                    End Try
                End If
            Catch
                ' Any load failure of a PNG or GIF yields handle 0.
                rtn = 0
                Return (rtn)
            End Try
            'JPG対応
        Else

            ' The stream is opened outside the Try, so a failure to open it propagates to the
            ' caller instead of returning 0; within DrawPic, its Catch turns that into -1.
            Dim fs As New System.IO.FileStream(PicFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Try
                ' The If operator evaluates New Bitmap(fs) only when GetBitFieldsBitmap returns
                ' Nothing, so a matching masked BMP is read from its patched in-memory copy and
                ' the stream is never decoded.
                bmp = If(GetBitFieldsBitmap(PicFile), New Bitmap(fs))
            Catch
            End Try
            fs.Close()

            If bmp Is Nothing Then
                rtn = 0
                Return (rtn)
            End If
        End If
        ' GethBitmapFromImage takes the loaded bitmap, flattened or not, sets bW, bH and bitCount
        ' from it, and disposes it.
        rtn = GethBitmapFromImage(bmp, bW, bH, bitCount)
        Return (rtn)

    End Function
    ''' <summary>
    ''' A 32 bpp BMP stored with bit masks (BI_BITFIELDS) in the plain blue, green, red, alpha order, as
    ''' image editors write a picture with an alpha channel, holds the pixels of one stored without
    ''' masks (BI_RGB), the only kind Mono's GDI+ reads: it is read as that. Nothing for other files.
    ''' </summary>
    Public Function GetBitFieldsBitmap(ByVal PicFile As String) As Bitmap
        ' This is called for every file that is not PNG or GIF, including JPEG and TIFF, so the
        ' whole file is read before the header test rejects those.
        Dim b As Byte() = File.ReadAllBytes(PicFile)
        ' Header fields are read little-endian: the bit count at offset 28 must be 32 and the
        ' compression at offset 30 must be 3, and a file shorter than 66 bytes cannot hold the
        ' three masks read at 54, 58 and 62.
        If b.Length < 66 OrElse b(0) <> 66 OrElse BitConverter.ToInt16(b, 28) <> 32 OrElse BitConverter.ToInt32(b, 30) <> 3 Then Return Nothing
        ' The three masks must match this layout exactly; any other arrangement returns Nothing,
        ' and the caller's normal stream decode runs instead.
        If BitConverter.ToInt32(b, 54) <> &HFF0000 OrElse BitConverter.ToInt32(b, 58) <> &HFF00 OrElse BitConverter.ToInt32(b, 62) <> &HFF Then Return Nothing
        ' Only the low byte of the compression field is zeroed; the upper three bytes are already
        ' 0 because the whole field was checked to equal 3, so the field now reads 0, and the mask
        ' bytes stay in place.
        b(30) = 0
        ' The bitmap is built from an in-memory copy of the bytes, so no handle on the file is
        ' kept.
        Return New Bitmap(New MemoryStream(b))
    End Function
    '関数名：GethBitmapFromImage
    '機能：BMP オブジェクトから　Vbnet 描画関数を利用
    '   主にメモリーからビットマップを取得するルーチン
    '引数：
    'return：bitmap handle (0 if error occured)
    Public Function GethBitmapFromImage(ByVal bmp As Bitmap, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer) As Integer
        Dim rtn As Integer
        Dim pf As PixelFormat

        ' bW, bH and bitCount are set from the bitmap before any conversion, so they describe the
        ' source even if building the handle then fails and 0 is returned.
        bW = bmp.Width
        bH = bmp.Height
        pf = bmp.PixelFormat
        bitCount = GetbitCount(pf)
        Select Case pf
            ' 48 and 64 bpp have no DIB path here; GetHbitmap creates a GDI bitmap independent of
            ' the GDI+ object, so the object can be disposed right away.
            Case PixelFormat.Format48bppRgb, PixelFormat.Format64bppArgb
                '4kaへのステップ
                rtn = bmp.GetHbitmap
                bmp.Dispose()
                bmp = Nothing
                Return (rtn)
        End Select
        ' Every other depth, including 0 from an unlisted format, goes to GetDrawPichBitmap, which
        ' disposes the bitmap itself.
        rtn = GetDrawPichBitmap(bmp, bitCount)
        Return (rtn)

    End Function


    '関数名：TiffDrawPicByPage
    '機能：TIFFのページの描画をする
    '引数：PicFile
    '　　　hBitmap（Integer型）描画するBitmapのハンドルをDLLにmemori descriptorとして渡す
    '
    'return：0 if ok else error
    Public Function TiffDrawPicByPage(ByVal PicFile As String, ByRef hBitmap As Integer, ByVal page As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer) As Integer
        Dim rtn As Integer
        Try
            rtn = -1
            ' This uses the same loader as DrawPic's TIFF case, but with a caller-chosen page and
            ' no GDI+ fallback, so a failing page returns MakeTiffhBitmap's own nonzero code.
            rtn = MakeTiffhBitmap(PicFile, hBitmap, page, bW, bH, bitCount, 0)
            'make bitmap  from tif file
            Return (rtn)
        Catch
            hBitmap = 0
            Return (-1)
        End Try

    End Function

    '関数名：GifDrawPic
    '機能：アニメーションGIFとstatic GIFをオブジェクトまたは、画像化して描画する。
    '引数：PicFile（String型）描画するファイルにパス
    '    ：AnimationImage アニメーション中の画像オブジェクト
    '　　　hBitmap（Integer型）描画するBitmapのハンドルをDLLにmemori descriptorとして渡す
    'return:0 if 動画不可能 
    'return 1 animation 動画可能
    'note:background thread
    Public Function GifDrawPic(ByVal PicFile As String, ByRef AnimationImage As Image, ByRef hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer) As Integer
        Dim pf As PixelFormat
        Dim bmp As Bitmap = Nothing
        Try

            Dim fs As New System.IO.FileStream(PicFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            bmp = New Bitmap(fs)
            fs.Close()

            If bmp Is Nothing Then
                hBitmap = 0
                AnimationImage = Nothing
                Return (-1)
            End If
            bW = bmp.Width
            bH = bmp.Height
            pf = bmp.PixelFormat
            ' bitCount is set as in GetbitCount, except that 48 and 64 bpp are not listed; an
            ' unlisted format leaves the caller's ByRef value as it was passed in.
            Select Case pf
                Case PixelFormat.Format1bppIndexed
                    bitCount = 1
                Case PixelFormat.Format24bppRgb
                    bitCount = 24
                Case PixelFormat.Format8bppIndexed
                    bitCount = 8
                Case PixelFormat.Format16bppArgb1555, PixelFormat.Format16bppGrayScale, PixelFormat.Format16bppRgb555, PixelFormat.Format16bppRgb565
                    bitCount = 16
                Case PixelFormat.Format32bppRgb, PixelFormat.Format32bppArgb
                    bitCount = 32
                Case PixelFormat.Format4bppIndexed
                    bitCount = 4

                Case Else

            End Select
            ' CanAnimate is true only for an image with more than one time-based frame, so a
            ' single-frame GIF takes the static branch.
            If ImageAnimator.CanAnimate(bmp) Then

                '20091019xp mode エラー対応
                bmp.Dispose()
                ' The stream-built bitmap is replaced by one from Image.FromFile, which holds the
                ' file for as long as the image lives, so frames stay readable while the animation
                ' runs; the caller owns the returned image.
                bmp = Nothing
                bmp = Image.FromFile(PicFile)
                If bmp Is Nothing Then
                    hBitmap = 0
                    AnimationImage = Nothing
                    Return (-1)
                End If
                ' Return 1 means the caller should animate AnimationImage and ignore hBitmap,
                ' which is 0; return 0 means it should draw hBitmap; -1 is failure with both
                ' cleared.
                AnimationImage = bmp
                hBitmap = 0
                Return (1)
            Else
                ' GetDrawPichBitmap disposes bmp in the static case, so nothing here uses it
                ' afterwards.
                hBitmap = GetDrawPichBitmap(bmp, bitCount)
                If hBitmap = 0 Then
                    'having real error
                    AnimationImage = Nothing
                    Return (-1)
                End If
                Return (0)

            End If
        Catch
            hBitmap = 0
            AnimationImage = Nothing
            Return (-1)
        End Try


    End Function
    ''' <summary>
    ''' Replaces a 32 bpp DIB handle with a 24 bpp copy of the same size: a new section is created,
    ''' the old bitmap is blitted into it, and the old handle is deleted and zeroed. If
    ''' CreateDIBSection fails, it returns 0 and leaves hBitmap as it was; bmp supplies only the
    ''' resolution values.
    ''' </summary>
    Private Function Convert24bitshBitmap(ByRef hBitmap As Integer, bmp As Bitmap) As Integer
        Dim dstW, dstH, dsthDC, hOld, hDlgDC, hOld2 As Integer
        Dim bmpInfo As BitmapEx
        ' The panel's DC serves only as the reference DC for CreateDIBSection and
        ' CreateCompatibleDC, and it is released before returning on both paths.
        Dim g As Graphics = Thumbnail.PicPanel.CreateGraphics
        Dim bi As New BITMAPINFO
        Dim dstBits As Integer
        Dim i1 As Integer = CInt(g.GetHdc)
        Dim hDIB As Integer = 0

        ' Width and height come from the GDI object behind hBitmap, not from bmp, so the copy
        ' matches the handle exactly.
        GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(BitmapEx)), bmpInfo)
        dstW = bmpInfo.bmWidth : dstH = bmpInfo.bmHeight
        bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
        bi.bmiHeader.biWidth = dstW
        bi.bmiHeader.biHeight = dstH
        ' The new section has 24 bits per pixel with no compression and no color table, and GDI
        ' converts each pixel during the blit.
        bi.bmiHeader.biBitCount = 24
        bi.bmiHeader.biPlanes = 1
        bi.bmiHeader.biCompression = 0
        bi.bmiHeader.biXPelsPerMeter = bmp.HorizontalResolution
        bi.bmiHeader.biYPelsPerMeter = bmp.VerticalResolution
        hDIB = CreateDIBSection(i1, bi, 0, dstBits, 0, 0)
        If hDIB = 0 Then
            g.ReleaseHdc((i1))
            i1 = 0
            g.Dispose()
            Return hDIB
        End If

        'bitmap to DIB
        dsthDC = CreateCompatibleDC(i1)
        ' BitBlt needs each bitmap selected into its own memory DC; the previous objects are
        ' restored before the DCs are deleted, which also deselects the source so that
        ' DeleteObject can free it.
        hOld = SelectObject(dsthDC, hBitmap)
        'DC to DC
        hDlgDC = CreateCompatibleDC(i1)
        hOld2 = SelectObject(hDlgDC, hDIB)
        Dim operation As Integer = BitBlt(hDlgDC, 0, 0, dstW, dstH, dsthDC, 0, 0, 13369376)
        SelectObject(dsthDC, hOld)
        DeleteDC(dsthDC)
        SelectObject(hDlgDC, hOld2)
        DeleteDC(hDlgDC)
        g.ReleaseHdc((i1))
        g.Dispose()
        ' The source handle is freed here, so callers must use only the returned handle;
        ' Get24bpphBitmap assigns it back to lDIB.
        DeleteObject(hBitmap)
        hBitmap = 0
        Return (hDIB)
    End Function

    '関数名：GetDrawPichBitmap
    '機能：Bitmap hanndleをbitmapから作す
    '引数：
    'return：bitmap handle　0 開始　1より大きい数値　
    'memo bitcountは８　１６　２４　３２　いづれかの数値でないとＮＧ
    Public Function GetDrawPichBitmap(ByRef bmp As System.Drawing.Bitmap, ByVal bitCount As Integer) As Integer
        Dim rtn As Integer
        'bpp bit per pixel
        If bitCount >= 16 Then
            ' 16, 24 and 32 bpp get a DIB of the same depth, and Get24bpphBitmap converts 32 bpp
            ' down to 24 at its end.
            rtn = Get24bpphBitmap(bmp, bitCount)
            '24bppベースのbitmap 32bppを変換 処理する
        ElseIf bitCount = 8 Then
            rtn = Get8bpphBitmap(bmp)
            '256色のイメージに対応するメソッド
        Else
            ' Below 8 bpp, the GDI+ bitmap is first flipped vertically in place, because
            ' GetWithPalletBitmap copies its rows in one block into a bottom-up DIB.
            bmp.RotateFlip(RotateFlipType.RotateNoneFlipY)
            If bmp Is Nothing Then Return (0)
            rtn = GetWithPalletBitmap(bmp, bitCount)

            ''１６から１色に対応するメソッド
        End If
        ' Disposal happens here for all three branches, and because bmp is ByRef, the caller's
        ' variable is set to Nothing too.
        bmp.Dispose()
        bmp = Nothing
        Return (rtn)


    End Function
    Private Function Get24bpphBitmap(bmp As Bitmap, bitCount As Integer) As Integer
        Dim lDIB, dstBits As Integer
        Dim bi As New BITMAPINFO
        Dim lPtr, lBytCol As Integer
        ' The palette is read only to fill biClrUsed; for formats without indices it is normally
        ' empty, giving 0.
        Dim cplt As ColorPalette = bmp.Palette
        Dim bmpData As BitmapData
        Dim g As Graphics = Thumbnail.PicPanel.CreateGraphics
        Try
            lPtr = CInt(g.GetHdc)
            bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
            bi.bmiHeader.biWidth = bmp.Width
            bi.bmiHeader.biHeight = bmp.Height
            bi.bmiHeader.biBitCount = CShort(bitCount)
            bi.bmiHeader.biPlanes = 1
            bi.bmiHeader.biCompression = 0
            bi.bmiHeader.biXPelsPerMeter = bmp.HorizontalResolution
            bi.bmiHeader.biYPelsPerMeter = bmp.VerticalResolution
            bi.bmiHeader.biClrUsed = cplt.Entries.Length
            bi.bmiHeader.biClrImportant = 0
            ' CreateDIBSection returns the section handle and writes the address of its pixel
            ' memory into dstBits, which the copy below fills.
            lDIB = CreateDIBSection(lPtr, bi, 0, dstBits, 0, 0)
            If lDIB = 0 Then
                g.ReleaseHdc(lPtr)
                lPtr = 0
                g.Dispose()
                Return (0)
            End If

            ' DIB rows are padded to 4 bytes: width 10 at 24 bpp gives (240 + 31) / 32 = 8.47,
            ' floored to 8, times 4 = 32 bytes, of which 30 hold pixels.
            lBytCol = CInt(Math.Floor(Math.Floor(bmp.Width * bitCount + 31) / 32) * 4)
            bmpData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, bmp.PixelFormat)
            ' CopyMemoryUpSideDown gets the DIB row size, the locked source stride and the row
            ' count; unlike the palette path below 8 bpp, no RotateFlip is done beforehand for
            ' these depths.
            CopyMemoryUpSideDown(dstBits, CInt(bmpData.Scan0), lBytCol, bmpData.Stride, bmp.Height)
            bmp.UnlockBits(bmpData)
            g.ReleaseHdc(lPtr)
            lPtr = 0
            g.Dispose()
            ' bmp is still used here for its resolution after the pixels are copied; the 32 bpp
            ' section is replaced by a 24 bpp one and freed inside Convert24bitshBitmap.
            If bitCount = 32 Then lDIB = Convert24bitshBitmap(lDIB, bmp)
            Return (lDIB)
        Catch
            'Halt happens
            If lDIB Then DeleteObject(lDIB)
            If lPtr Then g.ReleaseHdc(lPtr)
            Return (0)

        End Try
    End Function
    '256色のビットマップを取得する
    Private Function Get8bpphBitmap(bmp As Bitmap) As Integer
        Dim lDIB, dstBits As Integer
        Dim bi As New BITMAPINFO
        Dim lPtr, lBytCol, lOldObj2, Des8bppDC As Integer
        Dim bpp As Integer = 8
        Dim cplt As ColorPalette = bmp.Palette
        Dim bmpData As BitmapData
        Dim gg As Graphics = Thumbnail.PicPanel.CreateGraphics()

        Try
            ' When GetUbound reports an index of 0 or more for the palette entries, the pixel
            ' bytes are copied as indices and the palette is installed afterwards; otherwise GDI+
            ' builds the handle through GetHbitmap.
            If GetUbound(cplt.Entries, 0) >= 0 Then
                Const DIB_PAL_COLORS As Integer = 1
                Const BI_RGB As Integer = 0
                Dim i As Integer
                lPtr = CInt(gg.GetHdc)
                bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
                bi.bmiHeader.biWidth = bmp.Width
                bi.bmiHeader.biHeight = bmp.Height
                bi.bmiHeader.biBitCount = CShort(bpp)
                bi.bmiHeader.biPlanes = 1
                bi.bmiHeader.biCompression = BI_RGB
                bi.bmiHeader.biXPelsPerMeter = bmp.HorizontalResolution
                bi.bmiHeader.biYPelsPerMeter = bmp.VerticalResolution
                bi.bmiHeader.biClrUsed = cplt.Entries.Length
                bi.bmiHeader.biClrImportant = 0

                lDIB = CreateDIBSection(lPtr, bi, DIB_PAL_COLORS, dstBits, 0, 0)
                If lDIB = 0 Then
                    gg.ReleaseHdc(lPtr)
                    lPtr = 0
                    gg.Dispose()
                    Return (0)
                End If

                ' At 8 bpp a row is one byte per pixel, rounded up to 4: width 10 gives (80 + 31)
                ' / 32 = 3.47, floored to 3, times 4 = 12 bytes.
                lBytCol = CInt(Math.Floor(Math.Floor(bmp.Width * bpp + 31) / 32) * 4)
                bmpData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, bmp.PixelFormat)
                CopyMemoryUpSideDown(dstBits, CInt(bmpData.Scan0), lBytCol, bmpData.Stride, bmp.Height)
                bmp.UnlockBits(bmpData)
                ' ''モノトーンでパレットをコールする場合　使用
                ' ''モノトーンに変換している場合ＯＫだが
                Dim pRGBQUAD(cplt.Entries.Length - 1) As RGBQUAD
                ' Only R, G and B are copied, so rgbReserved stays 0 and any palette alpha is
                ' dropped.
                For i = 0 To cplt.Entries.Length - 1
                    pRGBQUAD(i).rgbRed = cplt.Entries(i).R
                    pRGBQUAD(i).rgbGreen = cplt.Entries(i).G
                    pRGBQUAD(i).rgbBlue = cplt.Entries(i).B
                Next

                ' SetDIBColorTable acts on a DIB selected into a DC, so the section is selected
                ' into a temporary memory DC, its table is written from index 0 for every entry,
                ' and the old object is restored before the DC is deleted.
                Des8bppDC = CreateCompatibleDC(lPtr)
                lOldObj2 = SelectObject(Des8bppDC, lDIB)
                SetDIBColorTable(Des8bppDC, 0, cplt.Entries.Length, pRGBQUAD(0))
                SelectObject(Des8bppDC, lOldObj2)
                DeleteDC(Des8bppDC)

                gg.ReleaseHdc(lPtr)
                lPtr = 0
                gg.Dispose()
                Return (lDIB)
            Else
                'モノクロ
                Return (CInt(bmp.GetHbitmap))
            End If
        Catch
            'Halt happens
            If lDIB Then DeleteObject(lDIB)
            If lPtr Then gg.ReleaseHdc(lPtr)
            Return (0)
        End Try
    End Function
    ''' <summary>
    ''' Builds a palette DIB of bpp bits from a bitmap that GetDrawPichBitmap has already flipped
    ''' vertically, copying the pixel bytes in one block and then installing the palette.
    ''' </summary>
    Public Function GetWithPalletBitmap(bmp As Bitmap, bpp As Integer) As Integer
        Dim lDIB, dstBits As Integer
        Dim bi As New BITMAPINFO
        Dim lPtr As Integer
        Dim cplt As ColorPalette = bmp.Palette
        Dim bmpData As BitmapData
        Dim g As Graphics = Thumbnail.PicPanel.CreateGraphics
        Try
            ' Without palette entries, the handle comes from GetHbitmap and bpp is not used.
            If GetUbound(cplt.Entries, 0) >= 0 Then
                lPtr = CInt(g.GetHdc)
                bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
                bi.bmiHeader.biWidth = bmp.Width
                bi.bmiHeader.biHeight = bmp.Height
                bi.bmiHeader.biBitCount = CShort(bpp)
                bi.bmiHeader.biPlanes = 1
                bi.bmiHeader.biCompression = 0
                bi.bmiHeader.biXPelsPerMeter = bmp.HorizontalResolution
                bi.bmiHeader.biYPelsPerMeter = bmp.VerticalResolution
                bi.bmiHeader.biClrUsed = cplt.Entries.Length
                bi.bmiHeader.biClrImportant = 0
                lDIB = CreateDIBSection(lPtr, bi, 1, dstBits, 0, 0)
                If lDIB = 0 Then
                    g.ReleaseHdc(lPtr)
                    lPtr = 0
                    g.Dispose()
                    Return (0)
                End If

                Dim rcart As Rectangle
                rcart = New Rectangle(0, 0, bmp.Width, bmp.Height)
                bmpData = bmp.LockBits(rcart, ImageLockMode.ReadOnly, bmp.PixelFormat)
                ' The DIB row size for width 10 at 4 bpp is (40 + 31) / 32 = 2.2, floored to 2,
                ' times 4 = 8 bytes; at 1 bpp, (10 + 31) / 32 = 1.28 gives 4 bytes.
                Dim lSize As Integer = CInt(Math.Floor(((bmp.Width * bpp + 31) / 32)) * 4)
                ' The single block copy of lSize times the height needs the locked rows to have
                ' the same padded size as the DIB rows; the earlier vertical flip puts the top row
                ' last, as a bottom-up DIB expects.
                CopyMemory(dstBits, bmpData.Scan0, (lSize * bmp.Height))
                bmp.UnlockBits(bmpData)
                'モノトーンでパレットをコールする場合　使用
                'モノトーンに変換している場合ＯＫだが

                Dim pRGBQUAD(cplt.Entries.Length - 1) As RGBQUAD
                Dim i As Integer
                For i = 0 To cplt.Entries.Length - 1
                    pRGBQUAD(i).rgbRed = cplt.Entries(i).R
                    pRGBQUAD(i).rgbGreen = cplt.Entries(i).G
                    pRGBQUAD(i).rgbBlue = cplt.Entries(i).B
                Next

                Dim Des4bppDC As Integer = CreateCompatibleDC(lPtr)
                Dim lOldObj As Integer = SelectObject(Des4bppDC, lDIB)
                SetDIBColorTable(Des4bppDC, 0, cplt.Entries.Length, pRGBQUAD(0))
                SelectObject(Des4bppDC, lOldObj)
                DeleteDC(Des4bppDC)
                g.ReleaseHdc(lPtr)
                lPtr = 0
                g.Dispose()
                Return (lDIB)
            Else
                ''　パレットがない
                Return (CInt(bmp.GetHbitmap))
            End If

        Catch
            'Halt happens
            If lDIB Then DeleteObject(lDIB)
            If lPtr Then g.ReleaseHdc(lPtr)
            Return (0)
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Deletes a file if it is present, retrying after errors; returns True when it is deleted and
    ''' False when it is missing or every attempt failed.
    ''' </summary>
    Public Function SafelyFileDelete(ByVal strFilePath As String) As Boolean
        Dim cnt As Integer

retry:
        Try
            If My.Computer.FileSystem.FileExists(strFilePath) Then
                My.Computer.FileSystem.DeleteFile(strFilePath)
                Return (True)
            Else
                Return (False)
            End If
            'ファイルもディレクトリと同様にExists関数で存在を確認すること

        Catch
            ' cnt goes from 0 to 3 before giving up, so there are up to four retries after the
            ' first try, with at most 8 seconds of blocking sleep; the existence check is repeated
            ' each time, so a file removed meanwhile gives False.
            If cnt <= 3 Then
                Thread.Sleep(2000)
                cnt += 1
                GoTo retry
            Else
                Return (False)
            End If
        End Try
    End Function

    Public Function SafelyFileReName(ByVal OrgFilePath As String, ByVal NewName As String, Optional ByVal FlagShowErrorMessage As Boolean = False) As Boolean
        Dim cnt As Integer
        Dim OrgName As String = Path.GetFileName(OrgFilePath)
        ' Names that differ only in letter case count as already done and return True, so a
        ' case-only rename never reaches RenameFile.
        If NewName.ToLower = OrgName.ToLower Then
            Return (True)
        End If

retry:
        Try
            ' NewName is a bare file name, so the file keeps its folder.
            My.Computer.FileSystem.RenameFile(OrgFilePath, NewName)
            Return (True)
        Catch e As Exception
            Dim ttmp As String = GetParentFolderPath(OrgFilePath)
            ' The separator is appended only when the parent path lacks one, so the target is the
            ' folder, the separator and NewName.
            If ttmp.Substring(ttmp.Length - 1, 1) <> m_strPathSeparatorChar Then
                ttmp = ttmp & m_strPathSeparatorChar
            End If
            ' After a failure, a file already holding NewName in that folder is deleted, ignoring
            ' errors, so the next attempt can take the name; that other file is lost.
            If My.Computer.FileSystem.FileExists(ttmp & NewName) Then
                Try
                    My.Computer.FileSystem.DeleteFile(ttmp & NewName)

                Catch

                End Try

            End If
            ' This follows the same retry pattern as SafelyFileDelete, four retries two seconds
            ' apart, and the exception from the last attempt supplies the message.
            If cnt <= 3 Then
                Thread.Sleep(2000)
                cnt += 1
                GoTo retry
            Else
                'ShowErrorMessage
                If FlagShowErrorMessage Then
                    ' The warning box appears only when requested, after every retry has failed,
                    ' and blocks the calling thread until it is dismissed.
                    MessageBox.Show(e.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Return (False)
            End If
        End Try
    End Function

End Module
End Namespace
