' Stands in for albumtif.dll, the program's native image library (rotation and flips, cutting,
' tone and colour corrections, histograms, filters, TIFF read and write, palette and memory
' helpers). Each Shared function here is one entry point of the DLL under its exported name; the
' Declares in cDrawPicture.vb are pointed at them. Bitmap handles are those of the GDI stand-in
' table (GdiHandles). A rectangle given as left, top, right, bottom that is empty means the whole
' picture; points (a count and the first of them) narrow the work to a polygon. Return values
' follow the callers: handles (0 on failure), or 0 / nonzero as each caller reads it.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET

    Public NotInheritable Class albumtif

        Private Sub New()
        End Sub

        Private Shared Function Points(ByRef first As Point, ByVal count As Integer) As Point()
            If count < 3 Then Return Nothing
            Return RefArray.Read(first, count)
        End Function

        Private Shared Function Area(ByVal hBitmap As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer,
                                     ByVal count As Integer, ByRef first As Point) As TifPixels
            Dim p As TifPixels = TifPixels.Open(hBitmap)
            If p Is Nothing Then Return Nothing
            p.Limit(l, t, r, b, Points(first, count))
            Return p
        End Function

        '==================================================================== TIFF

        ''' <summary>Reads a page of a TIFF (page -1: the first) into a new bitmap. 0 on success.</summary>
        Public Shared Function MakeTiffhBitmap(ByVal FileName As String, ByRef hBitmap As Integer, ByVal page As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef bitCount As Integer, ByVal flags As Integer) As Integer
            hBitmap = 0
            Try
                Dim data() As Byte = File.ReadAllBytes(FileName)
                Dim info As TiffStructure = TiffStructure.Parse(data, 0, data.Length)
                If info Is Nothing OrElse info.Ifds.Count = 0 Then Return -1
                Dim index As Integer = Math.Max(page, 0)
                If index >= info.Ifds.Count Then Return -1
                Dim b As Bitmap
                Using ms As New MemoryStream(data), img As Image = Image.FromStream(ms)
                    If index > 0 Then img.SelectActiveFrame(FrameDimension.Page, index)
                    b = CopyPicture(img)
                End Using
                Dim bits As Integer = TiffBits(info, info.Ifds(index))
                Dim xr As Double = info.Number(info.Ifds(index).Find(&H11A))
                Dim yr As Double = info.Number(info.Ifds(index).Find(&H11B))
                If xr > 0 AndAlso yr > 0 Then b.SetResolution(CSng(xr), CSng(yr))
                hBitmap = GdiHandles.AddBitmap(b, GdiHandles.BitCountOf(b.PixelFormat))
                Width = b.Width
                Height = b.Height
                bitCount = bits
                Return 0
            Catch
                Return -1
            End Try
        End Function

        ''' <summary>A picture of its own (not tied to a stream), indexed ones kept indexed.</summary>
        Friend Shared Function CopyPicture(ByVal img As Image) As Bitmap
            If (img.PixelFormat And PixelFormat.Indexed) <> 0 Then
                Return CType(img, Bitmap).Clone(New Rectangle(0, 0, img.Width, img.Height), img.PixelFormat)
            End If
            Dim b As New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
            GdiHandles.SameResolution(b, img)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.White)
                g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
            End Using
            Return b
        End Function

        Private Shared Function TiffBits(ByVal info As TiffStructure, ByVal ifd As TiffIfd) As Integer
            Dim bps As TiffEntry = ifd.Find(&H102)
            Dim spp As TiffEntry = ifd.Find(&H115)
            Dim per As Integer = If(bps Is Nothing, 1, CInt(info.Number(bps)))
            Dim n As Integer = If(spp Is Nothing, 1, CInt(info.Number(spp)))
            Return Math.Max(1, per * n)
        End Function

        Public Shared Function GetTiffPageNum(ByVal FileName As String) As Integer
            Try
                Dim data() As Byte = File.ReadAllBytes(FileName)
                Dim info As TiffStructure = TiffStructure.Parse(data, 0, data.Length)
                If info Is Nothing Then Return 0
                Return info.Ifds.Count
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>Size, bits per pixel and resolution of a TIFF page (page -1: the first). 0 on success.</summary>
        Public Shared Function GetTiffPicInfo(ByVal FileName As String, ByRef width As Integer, ByRef height As Integer, ByRef colorDepth As Integer,
                                              ByRef x_dencity As Integer, ByRef y_dencity As Integer, ByRef quality As Integer, ByVal page As Integer) As Integer
            Try
                Dim data() As Byte = File.ReadAllBytes(FileName)
                Dim info As TiffStructure = TiffStructure.Parse(data, 0, data.Length)
                If info Is Nothing OrElse info.Ifds.Count = 0 Then Return -1
                Dim ifd As TiffIfd = info.Ifds(Math.Min(Math.Max(page, 0), info.Ifds.Count - 1))
                width = CInt(info.Number(ifd.Find(&H100)))
                height = CInt(info.Number(ifd.Find(&H101)))
                colorDepth = TiffBits(info, ifd)
                Dim unitE As TiffEntry = ifd.Find(&H128)
                Dim unit As Integer = If(unitE Is Nothing, 2, CInt(info.Number(unitE)))
                Dim f As Double = If(unit = 3, 2.54, 1.0)
                x_dencity = CInt(Math.Round(info.Number(ifd.Find(&H11A)) * f))
                y_dencity = CInt(Math.Round(info.Number(ifd.Find(&H11B)) * f))
                If x_dencity <= 0 Then x_dencity = 96
                If y_dencity <= 0 Then y_dencity = x_dencity
                quality = 0
                Return 0
            Catch
                Return -1
            End Try
        End Function

        ''' <summary>Writes a bitmap as a TIFF with the given resolution (dpi). 0 on success.</summary>
        Public Shared Function SaveAsTiff(ByVal FileName As String, ByVal hBitmap As Integer, ByVal Res As Integer, ByVal flags As Integer) As Integer
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then Return -1
            Try
                TiffWriter.Save(FileName, New List(Of Bitmap) From {gb.Image}, New List(Of Integer) From {Res})
                Return 0
            Catch
                Return -1
            End Try
        End Function

        Private Shared tiffPath As String
        Private Shared ReadOnly tiffPages As New List(Of Bitmap)
        Private Shared ReadOnly tiffRes As New List(Of Integer)

        ''' <summary>Starts a TIFF of several pages (SaveAsTiffByPage adds, TiffClose writes). Nonzero on success.</summary>
        Public Shared Function TiffOpen(ByVal FileName As String) As Integer
            ClearPages()
            Try
                Using fs As New FileStream(FileName, FileMode.Create, FileAccess.Write)
                End Using
            Catch
                Return 0
            End Try
            tiffPath = FileName
            Return 1
        End Function

        Public Shared Function SaveAsTiffByPage(ByVal hBitmap As Integer, ByVal page As Integer, ByVal Res As Integer, ByVal flags As Integer) As Integer
            If tiffPath Is Nothing Then Return 0
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then Return 0
            tiffPages.Add(CType(gb.Image.Clone(), Bitmap))
            tiffRes.Add(Res)
            Return 1
        End Function

        Public Shared Function TiffClose() As Integer
            If tiffPath Is Nothing Then Return 0
            Dim ok As Integer = 1
            Try
                If tiffPages.Count > 0 Then TiffWriter.Save(tiffPath, tiffPages, tiffRes)
            Catch
                ok = 0
            End Try
            ClearPages()
            Return ok
        End Function

        Private Shared Sub ClearPages()
            For Each b As Bitmap In tiffPages
                b.Dispose()
            Next
            tiffPages.Clear()
            tiffRes.Clear()
            tiffPath = Nothing
        End Sub

        '==================================================================== geometry

        Private Shared Function Turned(ByVal hBitmap As Integer, ByVal how As RotateFlipType, ByRef w As Integer, ByRef h As Integer) As Integer
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then Return 0
            Dim b As Bitmap = CType(gb.Image.Clone(), Bitmap)
            b.RotateFlip(how)
            w = b.Width
            h = b.Height
            Return GdiHandles.AddBitmap(b, gb.BitCount)
        End Function

        ''' <summary>A new bitmap turned a quarter clockwise; the source stays.</summary>
        Public Shared Function Rotate90(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
            Return Turned(hBitmap, RotateFlipType.Rotate90FlipNone, iWidth, iHeight)
        End Function

        Public Shared Function Rotate180(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
            Return Turned(hBitmap, RotateFlipType.Rotate180FlipNone, iWidth, iHeight)
        End Function

        ''' <summary>A new bitmap turned a quarter counter-clockwise (270 clockwise).</summary>
        Public Shared Function Rotate270(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
            Return Turned(hBitmap, RotateFlipType.Rotate270FlipNone, iWidth, iHeight)
        End Function

        ''' <summary>
        ''' A new bitmap turned by an angle in degrees (clockwise for positive), on a canvas that
        ''' holds the whole turned picture, the corners white.
        ''' </summary>
        Public Shared Function RotateAnyAngle(ByVal hBitmap As Integer, ByVal dAngle As Single, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
            Dim a As Double = ((dAngle Mod 360) + 360) Mod 360
            If Math.Abs(a - Math.Round(a)) < 0.0001 Then
                Select Case CInt(Math.Round(a)) Mod 360
                    Case 0 : Return Turned(hBitmap, RotateFlipType.RotateNoneFlipNone, iWidth, iHight)
                    Case 90 : Return Turned(hBitmap, RotateFlipType.Rotate90FlipNone, iWidth, iHight)
                    Case 180 : Return Turned(hBitmap, RotateFlipType.Rotate180FlipNone, iWidth, iHight)
                    Case 270 : Return Turned(hBitmap, RotateFlipType.Rotate270FlipNone, iWidth, iHight)
                End Select
            End If
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then Return 0
            Dim src As Bitmap = gb.Image
            Dim rad As Double = a * Math.PI / 180
            Dim cs As Double = Math.Abs(Math.Cos(rad)), sn As Double = Math.Abs(Math.Sin(rad))
            Dim w As Integer = CInt(Math.Ceiling(src.Width * cs + src.Height * sn - 0.0001))
            Dim h As Integer = CInt(Math.Ceiling(src.Width * sn + src.Height * cs - 0.0001))
            Dim b As New Bitmap(Math.Max(1, w), Math.Max(1, h), PixelFormat.Format24bppRgb)
            GdiHandles.SameResolution(b, src)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.White)
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                g.PixelOffsetMode = PixelOffsetMode.HighQuality
                g.TranslateTransform(w / 2.0F, h / 2.0F)
                g.RotateTransform(CSng(a))
                g.DrawImage(src, New RectangleF(-src.Width / 2.0F, -src.Height / 2.0F, src.Width, src.Height), New RectangleF(0, 0, src.Width, src.Height), GraphicsUnit.Pixel)
            End Using
            iWidth = b.Width
            iHight = b.Height
            Return GdiHandles.AddBitmap(b, 24)
        End Function

        ''' <summary>Mirrors the bitmap left to right in place; nonzero on success.</summary>
        Public Shared Function FlipHorizontal(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
            Return Flip(hBitmap, RotateFlipType.RotateNoneFlipX, iWidth, iHight)
        End Function

        Public Shared Function FlipVertical(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
            Return Flip(hBitmap, RotateFlipType.RotateNoneFlipY, iWidth, iHight)
        End Function

        Private Shared Function Flip(ByVal hBitmap As Integer, ByVal how As RotateFlipType, ByRef w As Integer, ByRef h As Integer) As Integer
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then Return 0
            gb.Image.RotateFlip(how)
            w = gb.Width
            h = gb.Height
            Return hBitmap
        End Function

        ''' <summary>A new bitmap with the same picture.</summary>
        Public Shared Function CopyDIBSection(ByVal hBitmap As Integer) As Integer
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then Return 0
            Dim b As Bitmap = CType(gb.Image.Clone(), Bitmap)
            Return GdiHandles.AddBitmap(b, gb.BitCount)
        End Function

        ''' <summary>A new bitmap of the part left, top to right, bottom (right and bottom not included).</summary>
        Public Shared Function CutBitmap(ByVal hBitmapSrc As Integer, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer) As Integer
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmapSrc)
            If gb Is Nothing Then Return 0
            Dim r As Rectangle = Rectangle.FromLTRB(left, top, right, bottom)
            r.Intersect(New Rectangle(0, 0, gb.Width, gb.Height))
            If r.Width <= 0 OrElse r.Height <= 0 Then Return 0
            Dim b As Bitmap = gb.Image.Clone(r, gb.Image.PixelFormat)
            GdiHandles.SameResolution(b, gb.Image)
            Return GdiHandles.AddBitmap(b, gb.BitCount)
        End Function

        ''' <summary>1 when the point lies inside the polygon (even-odd rule), else 0.</summary>
        Public Shared Function IsPointInPolygon(ByRef pointTarget As Point, ByVal uiCountPoint As Integer, ByRef aPoint As Point) As Integer
            If uiCountPoint < 3 Then Return 0
            Dim pts() As Point = RefArray.Read(aPoint, uiCountPoint)
            Dim inside As Boolean = False
            Dim x As Double = pointTarget.X, y As Double = pointTarget.Y
            Dim j As Integer = pts.Length - 1
            For i As Integer = 0 To pts.Length - 1
                If ((pts(i).Y > y) <> (pts(j).Y > y)) AndAlso (x < (pts(j).X - pts(i).X) * (y - pts(i).Y) / (pts(j).Y - pts(i).Y) + pts(i).X) Then
                    inside = Not inside
                End If
                j = i
            Next
            Return If(inside, 1, 0)
        End Function

        ''' <summary>Makes blocks of size x size pixels inside the rectangle one colour (their average).</summary>
        Public Shared Function MozaicProc(ByVal hBitmap As Integer, ByVal size As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer) As Integer
            Dim p As TifPixels = TifPixels.Open(hBitmap)
            If p Is Nothing OrElse size < 1 Then Return 0
            p.Limit(l, t, r, b, Nothing)
            For by As Integer = p.Area.Top To p.Area.Bottom - 1 Step size
                For bx As Integer = p.Area.Left To p.Area.Right - 1 Step size
                    Dim x1 As Integer = Math.Min(bx + size, p.Area.Right), y1 As Integer = Math.Min(by + size, p.Area.Bottom)
                    Dim sum(2) As Long
                    Dim n As Long = 0
                    For y As Integer = by To y1 - 1
                        For x As Integer = bx To x1 - 1
                            Dim o As Integer = y * p.Stride + x * 3
                            sum(0) += p.Data(o) : sum(1) += p.Data(o + 1) : sum(2) += p.Data(o + 2)
                            n += 1
                        Next
                    Next
                    If n = 0 Then Continue For
                    For y As Integer = by To y1 - 1
                        For x As Integer = bx To x1 - 1
                            Dim o As Integer = y * p.Stride + x * 3
                            p.Data(o) = CByte(sum(0) \ n) : p.Data(o + 1) = CByte(sum(1) \ n) : p.Data(o + 2) = CByte(sum(2) \ n)
                        Next
                    Next
                Next
            Next
            p.Save()
            Return 1
        End Function

        '==================================================================== tone

        ''' <summary>Levels after a gamma curve: out = 255 * (in / 255) ^ (1 / gamma); gamma above 1 brightens.</summary>
        Public Shared Function AdjustGamma(ByVal hBitmap As Integer, ByVal gamma As Double, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal nCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
            If gamma <= 0 Then Return 0
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, nCount, aPoint)
            If p Is Nothing Then Return 0
            p.ApplyLut(TifPixels.Lut(Function(v) 255 * Math.Pow(v / 255.0, 1 / gamma)), channel)
            p.Save()
            Return 1
        End Function

        ''' <summary>Adds percentage % of the full scale to each level (negative darkens).</summary>
        Public Shared Function AdjustBrightness(ByVal hBitmap As Integer, ByVal percentage As Double, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            p.ApplyLut(TifPixels.Lut(Function(v) v + 255 * percentage / 100), channel)
            p.Save()
            Return 1
        End Function

        ''' <summary>Spreads the levels from the middle (128) by percentage % (negative narrows them).</summary>
        Public Shared Function AdjustContrast(ByVal hBitmap As Integer, ByVal percentage As Double, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim f As Double = Math.Max(0, 1 + percentage / 100)
            p.ApplyLut(TifPixels.Lut(Function(v) 128 + (v - 128) * f), channel)
            p.Save()
            Return 1
        End Function

        ''' <summary>Fills hist with the count of each level (channel 0 brightness, 1 red, 2 green, 3 blue).</summary>
        Public Shared Function GetHistogram(ByVal hBitmap As Integer, ByVal hist() As UInteger, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
            If hist Is Nothing Then Return 0
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim h() As Long = p.Histogram(channel)
            For i As Integer = 0 To Math.Min(255, hist.Length - 1)
                hist(i) = CUInt(Math.Min(h(i), UInteger.MaxValue))
            Next
            Return 1
        End Function

        ''' <summary>Stretches LowerLevel..UpperLevel to 0..255.</summary>
        Public Shared Function AdjustLinearContrast(ByVal hBitmap As Integer, ByVal LowerLevel As Integer, ByVal UpperLevel As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
            If UpperLevel <= LowerLevel Then Return 0
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            p.ApplyLut(TifPixels.Lut(Function(v) (v - LowerLevel) * 255.0 / (UpperLevel - LowerLevel)), channel)
            p.Save()
            Return 1
        End Function

        ''' <summary>Spreads the levels so that each is used about equally (histogram equalization).</summary>
        Public Shared Function HistEqualize(ByVal hBitmap As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim h() As Long = p.Histogram(channel)
            Dim total As Long = h.Sum()
            If total = 0 Then Return 0
            Dim cdf(255) As Double
            Dim acc As Long = 0
            For i As Integer = 0 To 255
                acc += h(i)
                cdf(i) = acc / CDbl(total)
            Next
            p.ApplyLut(TifPixels.Lut(Function(v) cdf(v) * 255), channel)
            p.Save()
            Return 1
        End Function

        ''' <summary>Weight of a partial correction: full up to level Zm, none from 2 x Zm.</summary>
        Private Shared Function Zone(ByVal v As Integer, ByVal zm As Integer) As Double
            If zm <= 0 Then Return 0
            If v <= zm Then Return 1
            If v >= 2 * zm Then Return 0
            Return (2 * zm - v) / CDbl(zm)
        End Function

        ''' <summary>A gamma curve applied to the dark levels only (up to Zm, fading out to 2 x Zm).</summary>
        Public Shared Function PartialAdjustGamma(ByVal hBitmap As Integer, ByVal gamma As Double, ByVal Zm As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
            If gamma <= 0 Then Return 0
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            p.ApplyLut(TifPixels.Lut(Function(v) v + (255 * Math.Pow(v / 255.0, 1 / gamma) - v) * Zone(v, Zm)), channel)
            p.Save()
            Return 1
        End Function

        Public Shared Function PartialAdjustBrightness(ByVal hBitmap As Integer, ByVal percentage As Double, ByVal Zm As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            p.ApplyLut(TifPixels.Lut(Function(v) v + 255 * percentage / 100 * Zone(v, Zm)), channel)
            p.Save()
            Return 1
        End Function

        ''' <summary>
        ''' Lifts the dark parts (shadow correction). Levels under n2 are raised by gamma curves,
        ''' gamma1 for the lowest range1 levels, gamma2 for the next range2 and gamma3 for the next
        ''' range3, each made stronger by p1, or by p2 when more than n1 per mille... of the pixels
        ''' lie under n1 (a dark picture); the lift fades out towards n2. contrast and brightness
        ''' (percent) follow; a nonzero last value also moves the darkest 0.5 % to black.
        ''' </summary>
        Public Shared Function ManualGammaCorrect(ByVal hBitmap As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer,
                                                  ByRef aPoint As Point, ByVal n1 As Integer, ByVal n2 As Integer,
                                                  ByVal p1 As Double, ByVal p2 As Double, ByVal gamma1 As Double,
                                                  ByVal gamma2 As Double, ByVal gamma3 As Double, ByVal range1 As Integer,
                                                  ByVal range2 As Integer, ByVal range3 As Integer, ByVal contrast As Integer,
                                                  ByVal brightness As Integer, ByVal channel As Integer) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim curve() As Byte = ShadowCurve(p, n1, n2, p1, p2, New Double() {gamma1, gamma2, gamma3}, New Integer() {range1, range2, range3}, contrast, brightness, channel)
            p.ApplyLut(curve, 0)
            p.Save()
            Return 1
        End Function

        ''' <summary>As ManualGammaCorrect, with brightness additions (percent of full scale) in place of gamma curves.</summary>
        Public Shared Function ManualBrightnessCorrect(ByVal hBitmap As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer,
                                                       ByVal PtCount As Integer, ByRef aPoint As Point, ByVal n1 As Integer,
                                                       ByVal n2 As Integer, ByVal p1 As Double, ByVal p2 As Double,
                                                       ByVal percentage1 As Double, ByVal percentage2 As Double, ByVal percentage3 As Double,
                                                       ByVal range1 As Integer, ByVal range2 As Integer, ByVal range3 As Integer,
                                                       ByVal contrast As Integer, ByVal brightness As Integer, ByVal channel As Integer) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim curve() As Byte = ShadowCurve(p, n1, n2, p1, p2, New Double() {-percentage1, -percentage2, -percentage3}, New Integer() {range1, range2, range3}, contrast, brightness, channel)
            p.ApplyLut(curve, 0)
            p.Save()
            Return 1
        End Function

        ''' <summary>The shadow curve of ManualGammaCorrect (negative amounts: brightness in percent).</summary>
        Private Shared Function ShadowCurve(ByVal p As TifPixels, ByVal n1 As Integer, ByVal n2 As Integer, ByVal p1 As Double, ByVal p2 As Double,
                                            ByVal amounts() As Double, ByVal ranges() As Integer, ByVal contrast As Integer, ByVal brightness As Integer, ByVal blackStretch As Integer) As Byte()
            Dim h() As Long = p.Histogram(0)
            Dim total As Long = Math.Max(1, h.Sum())
            Dim dark As Long = 0
            For i As Integer = 0 To Math.Min(255, Math.Max(0, n1) - 1)
                dark += h(i)
            Next
            Dim strength As Double = If(dark * 2 > total, p2, p1)
            Dim low As Integer = 0, high As Integer = 255
            If blackStretch <> 0 Then TifPixels.Ends(h, 0.005, low, high)
            Dim limit As Integer = Math.Max(1, Math.Min(255, n2))
            Dim curve(255) As Byte
            For v As Integer = 0 To 255
                Dim x As Double = If(low > 0 AndAlso low < 255, Math.Max(0, (v - low) * 255.0 / (255 - low)), v)
                If x < limit Then
                    Dim band As Integer = If(x < ranges(0), 0, If(x < ranges(0) + ranges(1), 1, 2))
                    Dim amount As Double = amounts(band)
                    Dim lifted As Double
                    If amount >= 0 Then
                        Dim g As Double = 1 + (Math.Max(amount, 0.01) - 1) * strength
                        If g <= 0 Then g = 0.01
                        lifted = 255 * Math.Pow(x / 255.0, 1 / g)
                    Else
                        lifted = x + 255 * (-amount) / 100 * strength
                    End If
                    Dim w As Double = (limit - x) / limit
                    x = x + (lifted - x) * w
                End If
                x = 128 + (x - 128) * (1 + contrast / 100.0) + 255 * brightness / 100.0 * 0.1
                curve(v) = TifPixels.Clamp(x)
            Next
            Return curve
        End Function

        ''' <summary>Stretches each colour channel so its darkest and lightest 0.5 % reach 0 and 255. 0 on failure.</summary>
        Public Shared Function AutoLevelCorrect(ByVal hBitmap As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim luts(2)() As Byte
            For c As Integer = 1 To 3
                Dim lo As Integer, hi As Integer
                TifPixels.Ends(p.Histogram(c), 0.005, lo, hi)
                If hi <= lo Then hi = lo + 1
                Dim lo2 As Integer = lo, hi2 As Integer = hi
                luts(c - 1) = TifPixels.Lut(Function(v) (v - lo2) * 255.0 / (hi2 - lo2))
            Next
            p.ApplyLut(luts(2), luts(1), luts(0))
            p.Save()
            Return 1
        End Function

        ''' <summary>Stretches the brightness so the darkest and lightest 0.5 % reach 0 and 255 (colours keep their balance).</summary>
        Public Shared Function AutoContrastCorrect(ByVal hBitmap As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim lo As Integer, hi As Integer
            TifPixels.Ends(p.Histogram(0), 0.005, lo, hi)
            If hi <= lo Then hi = lo + 1
            p.ApplyLut(TifPixels.Lut(Function(v) (v - lo) * 255.0 / (hi - lo)), 0)
            p.Save()
            Return 1
        End Function

        ''' <summary>
        ''' Over-exposure (white-out) correction with levels n1 &lt; n2 &lt; n3: A1 counts the pixels
        ''' of the area, A2 those at n1 or above, A3 those at n3 or above (washed out), A4 those the
        ''' correction changes. The levels from n1 up are pressed down so that 255 comes to n3,
        ''' following the power p1 below n2 and p2 above it. Returns 0 (nothing done) when no pixel
        ''' reaches n3.
        ''' </summary>
        Public Shared Function ManualOverExposureCorrect(ByVal hBitmap As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal n1 As Integer,
                                                         ByVal n2 As Integer, ByVal n3 As Integer, ByVal p1 As Double, ByVal p2 As Double,
                                                         ByRef A1 As Integer, ByRef A2 As Integer, ByRef A3 As Integer, ByRef A4 As Integer, ByVal channel As Integer) As Integer
            Dim dummy As Point
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, 0, dummy)
            If p Is Nothing Then Return 0
            Dim h() As Long = p.Histogram(channel)
            A1 = CInt(Math.Min(h.Sum(), Integer.MaxValue))
            A2 = 0 : A3 = 0 : A4 = 0
            For v As Integer = 0 To 255
                If v >= n1 Then A2 += CInt(h(v))
                If v >= n3 Then A3 += CInt(h(v))
            Next
            If A3 = 0 OrElse n1 >= 255 OrElse n3 <= n1 Then Return 0
            Dim curve(255) As Byte
            For v As Integer = 0 To 255
                If v < n1 Then
                    curve(v) = CByte(v)
                Else
                    Dim x As Double = (v - n1) / (255.0 - n1)
                    Dim k As Double = If(v < n2, Math.Max(p1, 0.01), Math.Max(p2, 0.01))
                    curve(v) = TifPixels.Clamp(n1 + (n3 - n1) * Math.Pow(x, k))
                End If
                If curve(v) <> v Then A4 += CInt(h(v))
            Next
            p.ApplyLut(curve, channel)
            p.Save()
            Return 1
        End Function

        ''' <summary>A gamma curve per colour (red, green, blue).</summary>
        Public Shared Function AdjustColorBalance(ByVal hBitmap As Integer, ByVal GammaRed As Double, ByVal GammaGreen As Double,
                                                  ByVal GammaBlue As Double, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point) As Integer
            If GammaRed <= 0 OrElse GammaGreen <= 0 OrElse GammaBlue <= 0 Then Return 0
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            p.ApplyLut(TifPixels.Lut(Function(v) 255 * Math.Pow(v / 255.0, 1 / GammaBlue)),
                       TifPixels.Lut(Function(v) 255 * Math.Pow(v / 255.0, 1 / GammaGreen)),
                       TifPixels.Lut(Function(v) 255 * Math.Pow(v / 255.0, 1 / GammaRed)))
            p.Save()
            Return 1
        End Function

        ''' <summary>Whether a hue (degrees) belongs to a colour range: 0 all, 1 reds, 2 yellows, 3 greens, 4 cyans, 5 blues, 6 magentas.</summary>
        Private Shared Function InRange(ByVal hue As Double, ByVal channel As Integer) As Boolean
            If channel <= 0 OrElse channel > 6 Then Return True
            Dim centre As Double = (channel - 1) * 60
            Dim d As Double = Math.Abs(((hue - centre + 540) Mod 360) - 180)
            Return d <= 30
        End Function

        ''' <summary>
        ''' Shifts hue (degrees), saturation and lightness (percent) of the pixels whose colour lies
        ''' in a range (channel, see InRange). 1 done, -1 stopped through lpFunc, 0 failure.
        ''' </summary>
        Public Shared Function AdjustHLSBalance(ByVal hBitmap As Integer, ByVal tmpHueValue As Integer, ByVal tmpSatValue As Integer,
                                                ByVal tmpLightValue As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer,
                                                ByRef aPoint As Point, ByVal channel As Integer, ByVal lpFunc As [Delegate]) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim ok As Boolean = p.Filter(Function(src, x, y, c)
                                             Dim o As Integer = y * p.Stride + x * 3
                                             Dim hh As Double, ll As Double, ss As Double
                                             TifPixels.ToHls(src(o + 2), src(o + 1), src(o), hh, ll, ss)
                                             If Not InRange(hh, channel) Then Return src(o + c)
                                             hh += tmpHueValue
                                             ss = Math.Min(1, Math.Max(0, ss * (1 + tmpSatValue / 100.0)))
                                             If tmpLightValue >= 0 Then
                                                 ll += (1 - ll) * tmpLightValue / 100.0
                                             Else
                                                 ll += ll * tmpLightValue / 100.0
                                             End If
                                             Dim rr As Integer, gg As Integer, bb As Integer
                                             TifPixels.FromHls(hh, ll, ss, rr, gg, bb)
                                             Return CByte(If(c = 0, bb, If(c = 1, gg, rr)))
                                         End Function, lpFunc)
            If Not ok Then Return -1
            p.Save()
            Return 1
        End Function

        ''' <summary>
        ''' Gives all pixels one hue (degrees) and saturation (percent), their lightness moved by
        ''' tmpLightValue percent (colouring, e.g. sepia). 1 done, -1 stopped, 0 failure.
        ''' </summary>
        Public Shared Function ApplySameHLSColor(ByVal hBitmap As Integer, ByVal tmpHueValue As Integer, ByVal tmpSatValue As Integer,
                                                 ByVal tmpLightValue As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer,
                                                 ByRef aPoint As Point, ByVal lpFunc As [Delegate]) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim ok As Boolean = p.Filter(Function(src, x, y, c)
                                             Dim o As Integer = y * p.Stride + x * 3
                                             Dim hh As Double, ll As Double, ss As Double
                                             TifPixels.ToHls(src(o + 2), src(o + 1), src(o), hh, ll, ss)
                                             If tmpLightValue >= 0 Then
                                                 ll += (1 - ll) * tmpLightValue / 100.0
                                             Else
                                                 ll += ll * tmpLightValue / 100.0
                                             End If
                                             Dim rr As Integer, gg As Integer, bb As Integer
                                             TifPixels.FromHls(tmpHueValue, ll, Math.Min(1, Math.Max(0, tmpSatValue / 100.0)), rr, gg, bb)
                                             Return CByte(If(c = 0, bb, If(c = 1, gg, rr)))
                                         End Function, lpFunc)
            If Not ok Then Return -1
            p.Save()
            Return 1
        End Function

        '==================================================================== filters

        Private Shared Function Mean3(ByVal p As TifPixels, ByVal src() As Byte, ByVal x As Integer, ByVal y As Integer, ByVal c As Integer) As Double
            Dim s As Integer = 0
            For dy As Integer = -1 To 1
                For dx As Integer = -1 To 1
                    s += p.At(src, x + dx, y + dy, c) * If(dx = 0 AndAlso dy = 0, 4, If(dx = 0 OrElse dy = 0, 2, 1))
                Next
            Next
            Return s / 16.0
        End Function

        ''' <summary>
        ''' Unsharp mask: each level moves away from its blurred neighbourhood by nAmount percent of
        ''' the difference, where the difference is above nThreshold. 1 done, -1 stopped, 0 failure.
        ''' </summary>
        Public Shared Function UnSharpMaskEasy(ByVal hBitmap As Integer, ByVal nAmount As Integer, ByVal nThreshold As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal lpFunc As [Delegate]) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim ok As Boolean = p.Filter(Function(src, x, y, c)
                                             Dim v As Integer = p.At(src, x, y, c)
                                             Dim d As Double = v - Mean3(p, src, x, y, c)
                                             If Math.Abs(d) <= nThreshold Then Return CByte(v)
                                             Return TifPixels.Clamp(v + d * nAmount / 100.0)
                                         End Function, lpFunc)
            If Not ok Then Return -1
            p.Save()
            Return 1
        End Function

        ''' <summary>
        ''' Sharpen or soften with a 3 x 3 neighbourhood: CONV_SHARP04 sharpens (0.4 of the
        ''' difference to the 4 neighbours), CONVO_SHARPEx sharpens strongly (8 neighbours),
        ''' CONV_SOFT04 / CONV_SOFT06 blend 40 % / 60 % of the neighbourhood mean in. 1 done, -1
        ''' stopped, 0 failure.
        ''' </summary>
        Public Shared Function EffectByConvolution(ByVal hBitmap As Integer, ByVal EnumType As String, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal lpFunc As [Delegate]) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim kind As String = If(EnumType, "").ToUpperInvariant()
            Dim calc As Func(Of Byte(), Integer, Integer, Integer, Byte)
            If kind.Contains("SHARPEX") Then
                calc = Function(src, x, y, c)
                           Dim s As Integer = 0
                           For dy As Integer = -1 To 1
                               For dx As Integer = -1 To 1
                                   If dx <> 0 OrElse dy <> 0 Then s += p.At(src, x + dx, y + dy, c)
                               Next
                           Next
                           Return TifPixels.Clamp(9 * p.At(src, x, y, c) - s)
                       End Function
            ElseIf kind.Contains("SHARP") Then
                calc = Function(src, x, y, c)
                           Dim v As Integer = p.At(src, x, y, c)
                           Dim s As Integer = p.At(src, x - 1, y, c) + p.At(src, x + 1, y, c) + p.At(src, x, y - 1, c) + p.At(src, x, y + 1, c)
                           Return TifPixels.Clamp(v + 0.4 * (4 * v - s))
                       End Function
            Else
                Dim w As Double = If(kind.Contains("06"), 0.6, 0.4)
                calc = Function(src, x, y, c)
                           Dim s As Integer = 0
                           For dy As Integer = -1 To 1
                               For dx As Integer = -1 To 1
                                   If dx <> 0 OrElse dy <> 0 Then s += p.At(src, x + dx, y + dy, c)
                               Next
                           Next
                           Return TifPixels.Clamp((1 - w) * p.At(src, x, y, c) + w * s / 8.0)
                       End Function
            End If
            If Not p.Filter(calc, lpFunc) Then Return -1
            p.Save()
            Return 1
        End Function

        ''' <summary>Median of the 3 x 3 neighbourhood per colour (removes noise). 1 done, -1 stopped, 0 failure.</summary>
        Public Shared Function MedianFilter(ByVal hBitmap As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal lpFunc As [Delegate]) As Integer
            Dim p As TifPixels = Area(hBitmap, l, t, r, b, PtCount, aPoint)
            If p Is Nothing Then Return 0
            Dim ok As Boolean = p.Filter(Function(src, x, y, c)
                                             Dim v(8) As Integer
                                             Dim k As Integer = 0
                                             For dy As Integer = -1 To 1
                                                 For dx As Integer = -1 To 1
                                                     v(k) = p.At(src, x + dx, y + dy, c)
                                                     k += 1
                                                 Next
                                             Next
                                             Array.Sort(v)
                                             Return CByte(v(4))
                                         End Function, lpFunc)
            If Not ok Then Return -1
            p.Save()
            Return 1
        End Function

        ''' <summary>Gaussian blur of radius zone pixels inside the rectangle. 1 done, -1 stopped, 0 failure.</summary>
        Public Shared Function MakeGaussianBlur(ByVal hBitmap As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal zone As Integer, ByVal lpFunc As [Delegate]) As Integer
            Dim p As TifPixels = TifPixels.Open(hBitmap)
            If p Is Nothing Then Return 0
            p.Limit(l, t, r, b, Nothing)
            Dim rad As Integer = Math.Max(1, zone)
            Dim sigma As Double = rad / 2.0
            Dim k(2 * rad) As Double
            Dim sum As Double = 0
            For i As Integer = -rad To rad
                k(i + rad) = Math.Exp(-(i * i) / (2 * sigma * sigma))
                sum += k(i + rad)
            Next
            For i As Integer = 0 To k.Length - 1
                k(i) /= sum
            Next
            ' across, then down
            Dim tmp() As Byte = CType(p.Data.Clone(), Byte())
            For y As Integer = p.Area.Top To p.Area.Bottom - 1
                For x As Integer = p.Area.Left To p.Area.Right - 1
                    For c As Integer = 0 To 2
                        Dim s As Double = 0
                        For i As Integer = -rad To rad
                            s += k(i + rad) * p.At(p.Data, x + i, y, c)
                        Next
                        tmp(y * p.Stride + x * 3 + c) = TifPixels.Clamp(s)
                    Next
                Next
                If (y - p.Area.Top) Mod 32 = 0 AndAlso Not TifPixels.Report(lpFunc, CInt((y - p.Area.Top) * 50L \ Math.Max(1, p.Area.Height))) Then Return -1
            Next
            For y As Integer = p.Area.Top To p.Area.Bottom - 1
                For x As Integer = p.Area.Left To p.Area.Right - 1
                    For c As Integer = 0 To 2
                        Dim s As Double = 0
                        For i As Integer = -rad To rad
                            s += k(i + rad) * p.At(tmp, x, y + i, c)
                        Next
                        p.Data(y * p.Stride + x * 3 + c) = TifPixels.Clamp(s)
                    Next
                Next
                If (y - p.Area.Top) Mod 32 = 0 AndAlso Not TifPixels.Report(lpFunc, 50 + CInt((y - p.Area.Top) * 50L \ Math.Max(1, p.Area.Height))) Then Return -1
            Next
            TifPixels.Report(lpFunc, 100)
            p.Save()
            Return 1
        End Function

        '==================================================================== palettes and memory

        ''' <summary>
        ''' Bits per pixel of a bitmap; FlagColor tells whether its palette holds colours (not only
        ''' greys); lpPallet gets a palette handle for bitmaps of 8 bits or fewer (FreePallet frees it).
        ''' </summary>
        Public Shared Function GetBppPallet(ByVal hBitmap As Integer, ByRef bitCount As Integer, ByRef FlagColor As Boolean, ByRef lpPallet As Integer) As Integer
            lpPallet = 0
            FlagColor = False
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then
                bitCount = 0
                Return 0
            End If
            bitCount = gb.BitCount
            If (gb.Image.PixelFormat And PixelFormat.Indexed) <> 0 Then
                Dim entries() As Color = gb.Image.Palette.Entries
                For Each c As Color In entries
                    If c.R <> c.G OrElse c.G <> c.B Then
                        FlagColor = True
                        Exit For
                    End If
                Next
                Dim pal As New GdiPalette
                pal.Colors = CType(entries.Clone(), Color())
                lpPallet = GdiHandles.Add(pal)
            End If
            Return 1
        End Function

        Public Shared Function FreePallet(ByVal lpPallet As Integer) As Integer
            If TypeOf GdiHandles.Get(lpPallet) Is GdiPalette Then GdiHandles.Remove(lpPallet)
            Return 1
        End Function

        ''' <summary>
        ''' Copies height rows from lpSrc (rows of lengthSrc bytes, top-down; a native address the
        ''' program kept as an Integer) to lpDest (the memory of a DIB section, rows of lengthDest
        ''' bytes) in reverse order, which is how a bottom-up DIB holds a top-down picture.
        ''' </summary>
        Public Shared Function CopyMemoryUpSideDown(ByVal lpDest As Integer, ByVal lpSrc As Integer, ByVal lengthDest As Integer, ByVal lengthSrc As Integer, ByVal height As Integer) As Integer
            Dim dest As GdiMemory = TryCast(GdiHandles.Get(lpDest), GdiMemory)
            If dest Is Nothing OrElse height <= 0 Then Return 0
            Dim srcMem As GdiMemory = TryCast(GdiHandles.Get(lpSrc), GdiMemory)
            Dim src() As Byte
            If srcMem IsNot Nothing Then
                src = srcMem.Read(0, lengthSrc * height)
            Else
                src = NativeAddress.ReadBytes(lpSrc, Math.Abs(lengthSrc) * height)
            End If
            If src Is Nothing Then Return 0
            Dim n As Integer = Math.Min(lengthDest, Math.Abs(lengthSrc))
            For i As Integer = 0 To height - 1
                dest.Write((height - 1 - i) * lengthDest, src, i * Math.Abs(lengthSrc), n)
            Next
            Return 1
        End Function

        ''' <summary>
        ''' Whether two pictures held in memory (native addresses kept as Integers, with their row
        ''' lengths and bits per pixel) show the same colours.
        ''' </summary>
        Public Shared Function IsSameClipBoardPic(ByVal lppPixel1 As Integer, ByVal lppPixel2 As Integer, ByVal length1 As Integer, ByVal length2 As Integer, ByVal bitCount1 As Integer, ByVal bitCount2 As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Boolean
            If nWidth <= 0 OrElse nHeight <= 0 Then Return False
            Dim a() As Byte = NativeAddress.ReadBytes(lppPixel1, Math.Abs(length1) * nHeight)
            Dim b() As Byte = NativeAddress.ReadBytes(lppPixel2, Math.Abs(length2) * nHeight)
            If a Is Nothing OrElse b Is Nothing Then Return False
            Dim s1 As Integer = bitCount1 \ 8, s2 As Integer = bitCount2 \ 8
            If s1 < 3 OrElse s2 < 3 Then Return False
            For y As Integer = 0 To nHeight - 1
                For x As Integer = 0 To nWidth - 1
                    Dim o1 As Integer = y * Math.Abs(length1) + x * s1
                    Dim o2 As Integer = y * Math.Abs(length2) + x * s2
                    If a(o1) <> b(o2) OrElse a(o1 + 1) <> b(o2 + 1) OrElse a(o1 + 2) <> b(o2 + 2) Then Return False
                Next
            Next
            Return True
        End Function

        '==================================================================== item ID lists

        ''' <summary>An item ID list (PIDL) for a folder or file path (ShellTree's PIDLs, freed with FreeCoTaskMem). Zero when the path does not exist.</summary>
        Public Shared Function GetItemIdListFromPath(ByVal strPath As String) As IntPtr
            If String.IsNullOrEmpty(strPath) Then Return IntPtr.Zero
            If Not Directory.Exists(strPath) AndAlso Not File.Exists(strPath) Then Return IntPtr.Zero
            Return ShellTree.ShellPidl.FromPath(strPath)
        End Function

        ''' <summary>1 when two item ID lists name the same item.</summary>
        Public Shared Function IsEqualItemID(ByVal pID1 As IntPtr, ByVal pID2 As IntPtr) As Integer
            Return If(ShellTree.ShellPidl.IsEqual(pID1, pID2), 1, 0)
        End Function

    End Class

End Namespace
