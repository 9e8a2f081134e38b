' Applies a separable Gaussian blur to an image given as a bitmap handle and returns a new bitmap
' handle for the result. GaussianBlurXY turns the handle into a managed bitmap and locks it and a
' copy of it as 32-bit ARGB. It copies both into byte arrays, blurs rows from the first array into
' the second, then blurs columns from the second back into the first. It writes the result back
' and converts it to a handle. AdjustByte clamps each computed channel into a byte, and GethBitmap
' copies a GDI bitmap into a new white-filled DIB section of a chosen bit depth.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Module mBlur
	'----------------------------------------------------------------------------------------------------
	'  機能      : ぼかし（ガウス）
	'  返り値    : True / False
	'  機能説明  :
	'  備考      :
	'  使用例    : result = GaussianBlurXY(cImage.hBitmap, zone)
	'----------------------------------------------------------------------------------------------------
	Private Function GethBitmap(ByVal hBitmap As Integer, ByVal bitCount As Integer) As Integer
		' Returns a new DIB section the same size as hBitmap, at the given bit depth, with the
		' source pixels copied in. It returns 0 if creation fails or any step raises an error; the
		' caller owns the returned handle.
		Dim bm As cPublicVar.BitmapEx
		Dim lpBits As Integer
		Dim lDC As Integer
		Dim lpRect As cAPIFunctions.RECTEx
		Dim iBuf As Integer
		Dim bi As cPublicVar.BITMAPINFO
		bi = New cPublicVar.BITMAPINFO
		Dim lWidth As Integer
		' The panel's graphics object only lends a reference device context for CreateDIBSection
		' and the memory DCs; the success and creation-failure paths release that HDC and dispose
		' g.
		Dim g As System.Drawing.Graphics = Thumbnail.PicPanel.CreateGraphics
		Dim rBitmap As Integer
		rBitmap = 0

		On Error GoTo ExitGethBitmap
		' Width and height come from the source bitmap object, so the DIB section matches it pixel
		' for pixel.
		cAPIFunctions.GetBitmapObject(hBitmap, Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), bm)
		lWidth = bm.bmWidth
		iBuf = bm.bmHeight
		lDC = g.GetHdc.ToInt32
		'ビット深度の設定
		bi.bmiHeader.biSize = Runtime.InteropServices.Marshal.SizeOf(bi.bmiHeader)
		bi.bmiHeader.biWidth = lWidth
		' A positive biHeight gives a bottom-up DIB; biCompression 0 is BI_RGB, meaning
		' uncompressed pixels.
		bi.bmiHeader.biHeight = iBuf
		bi.bmiHeader.biBitCount = CShort(bitCount)
		bi.bmiHeader.biPlanes = 1
		bi.bmiHeader.biCompression = 0
		bi.bmiHeader.biClrImportant = 0
		'Bitmap の描画先ハンドルを取得
		rBitmap = cAPIFunctions.CreateDIBSection(lDC, bi, 0, lpBits, 0, 0)
		' CreateDIBSection returns 0 on failure, so the function returns 0 after giving back the
		' borrowed HDC.
		If rBitmap = 0 Then
			g.ReleaseHdc(lDC)
			lDC = 0
			g.Dispose()
			GethBitmap = rBitmap
			Exit Function
		End If
		Dim hMemDC1 As Integer
		Dim hMemDC2 As Integer
		Dim hBrush As Integer
		Dim iOldBrush As Integer
		Dim bRet As Integer
		Dim iOldOriginalBitmap As Integer
		Dim iOldScaledBitmap As Integer

		hMemDC1 = cAPIFunctions.CreateCompatibleDC(lDC)
		' The previously selected objects are kept so both bitmaps can be deselected before their
		' DCs are deleted, leaving hBitmap and rBitmap usable afterwards.
		iOldOriginalBitmap = cAPIFunctions.SelectObject(hMemDC1, hBitmap)
		'空のビットマップのメモリDC と関連付け
		hMemDC2 = cAPIFunctions.CreateCompatibleDC(lDC)
		iOldScaledBitmap = cAPIFunctions.SelectObject(hMemDC2, rBitmap)
		Call cAPIFunctions.SetRect(lpRect, 0, 0, lWidth, iBuf)
		' The target is filled white first, so it starts from a known white background before the
		' copy.
		hBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
		iOldBrush = cAPIFunctions.SelectObject(hMemDC2, hBrush)
		Call cAPIFunctions.FillRect(hMemDC2, lpRect, hBrush)
		' The brush is deselected before DeleteObject, because a brush still selected into a DC
		' should not be deleted.
		Call cAPIFunctions.SelectObject(hMemDC2, iOldBrush)
		Call cAPIFunctions.DeleteObject(hBrush)

		' HALFTONE needs the brush origin reset right after it.
		Call cAPIFunctions.SetStretchBltMode(hMemDC2, cAPIFunctions.HALFTONE)
		cAPIFunctions.SetBrushOrgEx(hMemDC2, 0, 0, 0)
		' SRCCOPY is a plain 1:1 copy; GDI converts the pixels to the target bit depth.
		bRet = cAPIFunctions.BitBlt(hMemDC2, 0, 0, lWidth, iBuf, hMemDC1, 0, 0, cAPIFunctions.SRCCOPY)

		'メモリDC と Bitmap の関連付けを解除して解放
		Call cAPIFunctions.SelectObject(hMemDC1, iOldOriginalBitmap)
		Call cAPIFunctions.DeleteDC(hMemDC1)

		Call cAPIFunctions.SelectObject(hMemDC2, iOldScaledBitmap)
		Call cAPIFunctions.DeleteDC(hMemDC2)
		g.ReleaseHdc(lDC)
		lDC = 0
		g.Dispose()
		GethBitmap = rBitmap
		Exit Function

ExitGethBitmap:
		' Error path: the DIB section, if one was created, is deleted, the HDC is released if
		' still held, and 0 is returned.
		If rBitmap Then
			Call cAPIFunctions.DeleteObject(rBitmap)
		End If
		If lDC Then
			g.ReleaseHdc(lDC)
		End If
		GethBitmap = 0
	End Function

    ''' <summary>
    ''' Blurs the whole image, or only the pixels inside lpRect when it is non-empty, with radius 3
    ''' × zone. Returns the handle from cDrawPicture.GethBitmapFromImage, or 0 when hBitmap is 0, no
    ''' image is obtained or the radius is out of range.
    ''' </summary>
    Public Function GaussianBlurXY(ByVal hBitmap As Integer, ByVal zone As Integer, ByVal lpRect As cAPIFunctions.RECTEx) As Integer
        '-- Check parameters
        Dim sys1 As Integer
        Dim sys2 As Integer
        Dim bitCount As Integer
        GaussianBlurXY = 0
        If hBitmap = 0 Then
            Exit Function
        End If
        Dim filterWeight() As Double

        Dim s As Integer
        '-- Create buffer 
        Dim Stride1st As Integer
        Dim PixelSize As Integer
        Dim pImage As System.Drawing.Bitmap
        pImage = cDrawPicture.GetBitmapImage(hBitmap)
        If pImage Is Nothing Then
            Exit Function
        End If
        ' The kernel stops at three times zone on each side, where the weight exp(-4.5) is about
        ' 1.1 percent of the centre weight.
        s = zone * 3
        '-- Get source/target buffer information
        Dim srcWidth As Integer
        Dim srcHeight As Integer
        srcWidth = pImage.Width
        srcHeight = pImage.Height

        ' The radius must be positive and below a fifth of the shorter side. For a 100×80 image,
        ' 80 \ 5 = 16, so zone 5 (s = 15) passes, zone 6 (s = 18) returns 0, and zone 0 or less
        ' also returns 0.
        If s <= 0 Or s >= Math.Min(srcWidth, srcHeight) \ 5 Then
            Exit Function
        End If

        'ガウス関数の重み計算
        ReDim filterWeight(s)
        ' filterWeight(i) is the weight at distance i on either side, for i from 0 to s. Dividing
        ' by total only rescales the weights, and the blur loops divide by totalWeight or sumA, so
        ' the scale cancels out.
        Dim total As Double = 0
        For i As Integer = 0 To s
            ' With zone = 2, s = 6 and the raw weights are exp(0) = 1, exp(-1/8) ≈ 0.882,
            ' exp(-4/8) ≈ 0.607, exp(-9/8) ≈ 0.325, and so on down to exp(-36/8) ≈ 0.011.
            filterWeight(i) = Math.Exp(-i * i / (2 * zone * zone))
            total += filterWeight(i)
        Next
        For i As Integer = 0 To s
            filterWeight(i) /= total
        Next
        Dim nLoopX As Integer
        Dim nLoopY As Integer
        Dim totalWeight As Double
        Dim weight As Double
        Dim sumR As Double
        Dim sumG As Double
        Dim sumB As Double
        Dim sumA As Double
        Dim q As Integer
        Dim p As Integer
        Dim pDst As Integer
        Dim pSrc As Integer

        Dim tImage As System.Drawing.Bitmap
        ' tImage starts as a copy of the source, so pixels outside lpRect in the intermediate
        ' buffer already hold the original colours when the vertical pass reads them as
        ' neighbours.
        tImage = New System.Drawing.Bitmap(pImage)
        If tImage Is Nothing Then
            Exit Function
        End If
        Dim imgRect As Rectangle
        imgRect = New Rectangle(0, 0, srcWidth, srcHeight)
        Dim bitmapDataSrc As System.Drawing.Imaging.BitmapData
        bitmapDataSrc = pImage.LockBits(imgRect, Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)    'ロックモードをRead/Writeに変更する
        Dim pPointerSrc As IntPtr
        pPointerSrc = bitmapDataSrc.Scan0

        Dim tmpbitmapData As System.Drawing.Imaging.BitmapData
        tmpbitmapData = tImage.LockBits(imgRect, Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)    'ロックモードをRead/Writeに変更する
        Dim tmpPointer As IntPtr
        tmpPointer = tmpbitmapData.Scan0

        Stride1st = bitmapDataSrc.Stride
        ' Both buffers are locked as Format32bppArgb, so this gives 4 bytes per pixel, laid out in
        ' memory as B, G, R, A at offsets 0 to 3.
        PixelSize = Stride1st / bitmapDataSrc.Width
        Dim SizeInBytes As Integer
        SizeInBytes = Stride1st * srcHeight
        Dim tmpARGB() As Byte
        ReDim tmpARGB(SizeInBytes - 1)
        Dim ARGB() As Byte
        ReDim ARGB(SizeInBytes - 1)
        ' The passes work on managed copies of the locked buffers: ARGB is the horizontal source
        ' and final destination, and tmpARGB is the intermediate.
        System.Runtime.InteropServices.Marshal.Copy(tmpPointer, tmpARGB, 0, SizeInBytes)
        System.Runtime.InteropServices.Marshal.Copy(pPointerSrc, ARGB, 0, SizeInBytes)

        'X方向
        For nLoopY = 0 To srcHeight - 1
            ' A nonzero IsRectEmpty means no region was given and every row is processed.
            ' Otherwise only rows intTop to intBottom inclusive are processed, and within them
            ' only columns intLeft to intRight inclusive.
            If cAPIFunctions.IsRectEmpty(lpRect) <> 0 OrElse (nLoopY >= lpRect.intTop AndAlso nLoopY <= lpRect.intBottom) Then
                For nLoopX = 0 To srcWidth - 1
                    If cAPIFunctions.IsRectEmpty(lpRect) <> 0 OrElse (nLoopX >= lpRect.intLeft AndAlso nLoopX <= lpRect.intRight) Then
                        totalWeight = 0
                        sumA = 0
                        sumR = 0
                        sumG = 0
                        sumB = 0
                        'ドット周辺の色との平均による
                        For q = nLoopX - s To nLoopX + s
                            ' Taps past the left or right edge are skipped, and totalWeight adds
                            ' only the taps used, so edge pixels are averaged over fewer
                            ' neighbours without fading.
                            If q < 0 Or q >= srcWidth Then
                            Else
                                pSrc = Stride1st * nLoopY + q * PixelSize
                                weight = filterWeight(Math.Abs(q - nLoopX))
                                sumA = sumA + ARGB(pSrc + 3) * weight
                                ' Colour sums are weighted by each neighbour's alpha as well as
                                ' its filter weight, so transparent pixels add no colour; dividing
                                ' by sumA then gives the alpha-weighted mean colour.
                                sumR = sumR + ARGB(pSrc + 2) * weight * ARGB(pSrc + 3)
                                sumG = sumG + ARGB(pSrc + 1) * weight * ARGB(pSrc + 3)
                                sumB = sumB + ARGB(pSrc + 0) * weight * ARGB(pSrc + 3)
                                totalWeight += weight
                            End If
                        Next
                        pDst = Stride1st * nLoopY + nLoopX * PixelSize
                        ' With two taps of weight 1, one opaque red (A = 255, R = 255) and one
                        ' fully transparent, alpha becomes 255 / 2 ≈ 128 and red stays 255 × 255 /
                        ' 255 = 255. If all taps are transparent, sumA is 0 and the pixel is
                        ' cleared instead of dividing by zero.
                        If sumA > 0 Then
                            tmpARGB(pDst + 3) = AdjustByte(sumA / totalWeight)
                            tmpARGB(pDst + 2) = AdjustByte(sumR / sumA)
                            tmpARGB(pDst + 1) = AdjustByte(sumG / sumA)
                            tmpARGB(pDst + 0) = AdjustByte(sumB / sumA)
                        Else
                            tmpARGB(pDst + 3) = 0
                            tmpARGB(pDst + 2) = 0
                            tmpARGB(pDst + 1) = 0
                            tmpARGB(pDst + 0) = 0
                        End If
                    End If
                Next
            End If
        Next
        'Y方向
        For nLoopY = 0 To srcHeight - 1
            ' The vertical pass reads the row-blurred tmpARGB and writes ARGB, with the same
            ' rectangle test, edge skipping and alpha weighting as the horizontal pass.
            If cAPIFunctions.IsRectEmpty(lpRect) <> 0 OrElse (nLoopY >= lpRect.intTop AndAlso nLoopY <= lpRect.intBottom) Then
                For nLoopX = 0 To srcWidth - 1
                    If cAPIFunctions.IsRectEmpty(lpRect) <> 0 OrElse (nLoopX >= lpRect.intLeft AndAlso nLoopX <= lpRect.intRight) Then
                        totalWeight = 0
                        sumA = 0
                        sumR = 0
                        sumG = 0
                        sumB = 0
                        'ドット周辺の色との平均による
                        For q = nLoopY - s To nLoopY + s
                            If q < 0 Or q >= srcHeight Then
                            Else
                                p = Stride1st * q + nLoopX * PixelSize
                                weight = filterWeight(Math.Abs(q - nLoopY))
                                sumA = sumA + tmpARGB(p + 3) * weight
                                sumR = sumR + tmpARGB(p + 2) * weight * tmpARGB(p + 3)
                                sumG = sumG + tmpARGB(p + 1) * weight * tmpARGB(p + 3)
                                sumB = sumB + tmpARGB(p + 0) * weight * tmpARGB(p + 3)
                                totalWeight += weight
                            End If
                        Next
                        pDst = Stride1st * nLoopY + nLoopX * PixelSize
                        If sumA > 0 Then
                            ARGB(pDst + 3) = AdjustByte(sumA / totalWeight)
                            ARGB(pDst + 2) = AdjustByte(sumR / sumA)
                            ARGB(pDst + 1) = AdjustByte(sumG / sumA)
                            ARGB(pDst + 0) = AdjustByte(sumB / sumA)
                        Else
                            ARGB(pDst + 3) = 0
                            ARGB(pDst + 2) = 0
                            ARGB(pDst + 1) = 0
                            ARGB(pDst + 0) = 0
                        End If
                    End If
                Next
            End If
        Next
        ' Both arrays are copied back before unlocking; pImage then holds the blurred pixels and
        ' is turned into the returned bitmap handle.
        System.Runtime.InteropServices.Marshal.Copy(tmpARGB, 0, tmpPointer, SizeInBytes)
        System.Runtime.InteropServices.Marshal.Copy(ARGB, 0, pPointerSrc, SizeInBytes)
        tImage.UnlockBits(tmpbitmapData)
        pImage.UnlockBits(bitmapDataSrc)
        tImage.Dispose()
        tImage = Nothing
        '---- フルカラー(24bit)DIBセクションに新しい画像を書き込む
        GaussianBlurXY = cDrawPicture.GethBitmapFromImage(pImage, bitCount, sys1, sys2)
    End Function
    ''' <summary>
    ''' Clamps an integer to 0 to 255; for example, -5 gives 0 and 300 gives 255.
    ''' </summary>
    Public Function AdjustByte(ByVal value As Integer) As Byte
        If value < 0 Then
            Return 0
        ElseIf value > &HFF Then
            Return &HFF
        Else
            Return CByte(value)
        End If
    End Function

    ''' <summary>
    ''' Clamps a double to 0 to 255, and CByte rounds values inside the range, so 127.6 gives 128.
    ''' </summary>
    Public Function AdjustByte(ByVal value As Double) As Byte
        If value < 0 Then
            Return 0
        ElseIf value > &HFF Then
            Return &HFF
        Else
            Return CByte(value)
        End If
    End Function
End Module
End Namespace
