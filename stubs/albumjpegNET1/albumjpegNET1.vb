' Stands in for albumjpegNET1.dll, the program's native JPEG library: loading a JPEG into a bitmap
' handle (or its EXIF thumbnail), saving a bitmap as JPEG with a quality, resolution and the EXIF
' of another file, reading picture size, density, quality, shooting date, orientation and the EXIF
' and GPS tags as text, adding and removing GPS tags and the EXIF thumbnail, the thumbnail cache
' files (Catalog.phm, the list catalog), and small pointer helpers. Each Shared function is one
' entry point under its exported name; the Declares in cDrawPicture.vb are pointed at them.
' Strings handed back "into a buffer" fill the caller's String up to its length with the text and
' zeros, and the return value is the text's length (the length needed when the buffer is Nothing).
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Linq
Imports System.Text

Namespace FreePhotomasterPro.NET

    Partial Public NotInheritable Class albumjpegNET1

        Private Sub New()
        End Sub

        ''' <summary>Puts text into the caller's buffer (its length kept, rest zeros); returns the text length.</summary>
        Private Shared Function Fill(ByRef buffer As String, ByVal text As String) As Integer
            If buffer IsNot Nothing AndAlso buffer.Length > 0 Then
                If text.Length >= buffer.Length Then
                    buffer = text.Substring(0, buffer.Length - 1) & ChrW(0)
                Else
                    buffer = text & New String(ChrW(0), buffer.Length - text.Length)
                End If
            End If
            Return text.Length
        End Function

        '==================================================================== loading

        ''' <summary>
        ''' Loads a JPEG into a new bitmap. With PicW and PicH given (a thumbnail) the picture comes
        ''' no larger than needed to fill PicW x PicH, from the EXIF thumbnail when FlagUseExifPic is
        ''' set and the thumbnail is large enough. bW, bH: the picture's own size (the bitmap may be
        ''' smaller); Orientation: the EXIF orientation (0 when there is none). 0 on success.
        ''' </summary>
        Public Shared Function JPEGGetPicture(ByVal FileSTR As String, ByRef hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal FlagUseExifPic As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer, ByRef Orientation As Integer) As Integer
            hBitmap = 0
            Try
                Dim data() As Byte = File.ReadAllBytes(FileSTR)
                Dim j As JpegFile = JpegFile.Parse(data)
                If j Is Nothing Then Return -1
                Dim exif As TiffStructure = j.Exif()
                Orientation = OrientationOf(exif)
                Dim src() As Byte = data
                If FlagUseExifPic <> 0 AndAlso PicW > 0 AndAlso PicH > 0 AndAlso exif IsNot Nothing AndAlso exif.Ifds.Count > 1 AndAlso exif.Ifds(1).Thumbnail IsNot Nothing Then
                    Dim t As JpegFile = JpegFile.Parse(exif.Ifds(1).Thumbnail)
                    If t IsNot Nothing AndAlso (t.Width >= PicW OrElse t.Height >= PicH) Then src = exif.Ifds(1).Thumbnail
                End If
                Dim b As Bitmap = Decode(src, j.Components)
                If b Is Nothing Then Return -1
                If PicW > 0 AndAlso PicH > 0 AndAlso (b.Width > PicW * 2 OrElse b.Height > PicH * 2) Then
                    Dim f As Double = Math.Max(PicW / CDbl(b.Width), PicH / CDbl(b.Height))
                    Dim small As Bitmap = Scale(b, Math.Max(1, CInt(Math.Ceiling(b.Width * f))), Math.Max(1, CInt(Math.Ceiling(b.Height * f))))
                    b.Dispose()
                    b = small
                End If
                Dim dx As Integer, dy As Integer
                j.Density(dx, dy)
                If dx > 0 AndAlso dy > 0 Then b.SetResolution(dx, dy)
                bitCount = If(j.Components = 1, 8, 24)
                hBitmap = GdiHandles.AddBitmap(b, GdiHandles.BitCountOf(b.PixelFormat))
                bW = j.Width
                bH = j.Height
                Return 0
            Catch
                hBitmap = 0
                Return -1
            End Try
        End Function

        ''' <summary>A JPEG decoded into a picture of its own: 8 bpp grey for one component, else 24 bpp.</summary>
        Friend Shared Function Decode(ByVal data() As Byte, ByVal components As Integer) As Bitmap
            Using ms As New MemoryStream(data), img As Image = Image.FromStream(ms)
                Dim b As New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
                GdiHandles.SameResolution(b, img)
                Using g As Graphics = Graphics.FromImage(b)
                    g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                End Using
                If components = 1 Then
                    Dim gray As Bitmap = ToGray8(b)
                    b.Dispose()
                    Return gray
                End If
                Return b
            End Using
        End Function

        Private Shared Function ToGray8(ByVal b As Bitmap) As Bitmap
            Dim w As Integer = b.Width, h As Integer = b.Height
            Dim g8 As New Bitmap(w, h, PixelFormat.Format8bppIndexed)
            GdiHandles.SameResolution(g8, b)
            Dim pal As ColorPalette = g8.Palette
            For i As Integer = 0 To 255
                pal.Entries(i) = Color.FromArgb(i, i, i)
            Next
            g8.Palette = pal
            Dim sd As BitmapData = b.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Dim dd As BitmapData = g8.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed)
            Dim srow(sd.Stride - 1) As Byte, drow(dd.Stride - 1) As Byte
            For y As Integer = 0 To h - 1
                Runtime.InteropServices.Marshal.Copy(IntPtr.Add(sd.Scan0, y * sd.Stride), srow, 0, sd.Stride)
                For x As Integer = 0 To w - 1
                    drow(x) = srow(x * 3 + 1)
                Next
                Runtime.InteropServices.Marshal.Copy(drow, 0, IntPtr.Add(dd.Scan0, y * dd.Stride), dd.Stride)
            Next
            g8.UnlockBits(dd)
            b.UnlockBits(sd)
            Return g8
        End Function

        Private Shared Function Scale(ByVal b As Bitmap, ByVal w As Integer, ByVal h As Integer) As Bitmap
            Dim s As New Bitmap(w, h, If((b.PixelFormat And PixelFormat.Indexed) <> 0, PixelFormat.Format24bppRgb, b.PixelFormat))
            GdiHandles.SameResolution(s, b)
            Using g As Graphics = Graphics.FromImage(s)
                g.InterpolationMode = InterpolationMode.HighQualityBilinear
                g.PixelOffsetMode = PixelOffsetMode.HighQuality
                g.DrawImage(b, New Rectangle(0, 0, w, h), 0, 0, b.Width, b.Height, GraphicsUnit.Pixel)
            End Using
            Return s
        End Function

        Private Shared Function OrientationOf(ByVal exif As TiffStructure) As Integer
            If exif Is Nothing OrElse exif.Ifds.Count = 0 Then Return 0
            Dim e As TiffEntry = exif.Ifds(0).Find(&H112)
            If e Is Nothing Then Return 0
            Return CInt(exif.Number(e))
        End Function

        '==================================================================== sizes and info

        ''' <summary>Size of a JPEG from its frame header. 0 on success.</summary>
        Public Shared Function GetPicSizeInfo(ByVal FileSTR As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing OrElse j.Width = 0 Then Return -1
            nWidth = j.Width
            nHeight = j.Height
            Return 0
        End Function

        ''' <summary>Size of a BMP file from its header. 0 on success.</summary>
        Public Shared Function GetBitmapSize(ByVal FileSTR As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer
            Try
                Using fs As New FileStream(FileSTR, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New BinaryReader(fs)
                    If r.ReadUInt16() <> &H4D42 Then Return -1
                    fs.Position = 14
                    Dim hs As Integer = r.ReadInt32()
                    If hs = 12 Then
                        nWidth = r.ReadUInt16()
                        nHeight = r.ReadUInt16()
                    Else
                        nWidth = r.ReadInt32()
                        nHeight = Math.Abs(r.ReadInt32())
                    End If
                    Return 0
                End Using
            Catch
                Return -1
            End Try
        End Function

        ''' <summary>Width, height, bits per pixel, density (dpi) and estimated quality of a JPEG. 0 on success.</summary>
        Public Shared Function GetPicInfo(ByVal FileSTR As String, ByVal OffSet As Integer, ByVal Mode As Integer, ByRef width As Integer, ByRef height As Integer,
                                          ByRef colorDepth As Integer, ByRef x_dencity As Integer, ByRef y_dencity As Integer, ByRef quality As Integer) As Integer
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing OrElse j.Width = 0 Then Return -1
            width = j.Width
            height = j.Height
            colorDepth = j.Components * j.Precision
            Dim dx As Integer, dy As Integer
            j.Density(dx, dy)
            If dx <= 0 Then
                Dim exif As TiffStructure = j.Exif()
                If exif IsNot Nothing AndAlso exif.Ifds.Count > 0 Then
                    Dim unitE As TiffEntry = exif.Ifds(0).Find(&H128)
                    Dim f As Double = If(unitE IsNot Nothing AndAlso exif.Number(unitE) = 3, 2.54, 1.0)
                    dx = CInt(Math.Round(exif.Number(exif.Ifds(0).Find(&H11A)) * f))
                    dy = CInt(Math.Round(exif.Number(exif.Ifds(0).Find(&H11B)) * f))
                End If
            End If
            If dx <= 0 Then dx = 96
            If dy <= 0 Then dy = dx
            x_dencity = dx
            y_dencity = dy
            quality = j.Quality()
            Return 0
        End Function

        ''' <summary>The shooting date and time ("YYYY:MM:DD HH:MM:SS"). Nonzero when found.</summary>
        Public Shared Function GetPicTimeInfo(ByVal FileSTR As String, ByRef strTimeInfo As String) As Integer
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing Then Return 0
            Dim t As String = ShotTime(j.Exif())
            If t = "" Then Return 0
            Return Fill(strTimeInfo, t)
        End Function

        ''' <summary>Shooting date and time (empty when none) and picture size. Nonzero for a JPEG.</summary>
        Public Shared Function GetPicTimeSizeInfo(ByVal FileSTR As String, ByRef strTime As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing Then Return 0
            nWidth = j.Width
            nHeight = j.Height
            Fill(strTime, ShotTime(j.Exif()))
            Return 1
        End Function

        Private Shared Function ShotTime(ByVal exif As TiffStructure) As String
            If exif Is Nothing Then Return ""
            For Each tag As Integer In New Integer() {&H9003, &H9004, &H132}
                Dim s As String = exif.Text(exif.FindEntry(tag))
                If s.Length >= 19 Then Return s.Substring(0, 19)
            Next
            Return ""
        End Function

        ''' <summary>The EXIF orientation (1..8), 0 when there is none.</summary>
        Public Shared Function GetJPEGOrientation(ByVal FileSTR As String) As Integer
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing Then Return 0
            Return OrientationOf(j.Exif())
        End Function

        ''' <summary>The EXIF orientation through Orientation. 0 when the file has one.</summary>
        Public Shared Function GetOrientation(ByVal FileSTR As String, ByRef Orientation As Integer) As Integer
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing Then Return -1
            Dim o As Integer = OrientationOf(j.Exif())
            If o = 0 Then Return -1
            Orientation = o
            Return 0
        End Function

        '==================================================================== EXIF text

        Private Shared Sub Line(ByVal sb As StringBuilder, ByVal label As String, ByVal value As String)
            sb.Append(label).Append(" : ").Append(value).Append(vbCrLf)
        End Sub

        Private Shared Function Rational(ByVal t As TiffStructure, ByVal e As TiffEntry, ByVal format As String) As String
            Return t.Number(e).ToString(format)
        End Function

        ''' <summary>Degrees, minutes, seconds of a GPS position as "35度30分18.00秒".</summary>
        Private Shared Function Dms(ByVal t As TiffStructure, ByVal e As TiffEntry) As String
            Dim d As Double = t.Number(e, 0), m As Double = t.Number(e, 1), s As Double = t.Number(e, 2)
            Return CInt(Math.Floor(d)).ToString() & "度" & CInt(Math.Floor(m)).ToString() & "分" & (s + (m - Math.Floor(m)) * 60 + (d - Math.Floor(d)) * 3600).ToString("0.00") & "秒"
        End Function

        Private Shared Sub GpsLines(ByVal sb As StringBuilder, ByVal t As TiffStructure, ByVal gps As TiffIfd)
            Dim latRef As String = t.Text(gps.Find(1)), lonRef As String = t.Text(gps.Find(3))
            If gps.Find(2) IsNot Nothing Then
                Line(sb, "緯度の南北", If(latRef = "S", "南緯", "北緯"))
                Line(sb, "緯度", Dms(t, gps.Find(2)))
            End If
            If gps.Find(4) IsNot Nothing Then
                Line(sb, "経度の東西", If(lonRef = "W", "西経", "東経"))
                Line(sb, "経度", Dms(t, gps.Find(4)))
            End If
            If gps.Find(6) IsNot Nothing Then Line(sb, "高度", Rational(t, gps.Find(6), "0.##") & "m")
            If gps.Find(&H11) IsNot Nothing Then Line(sb, "撮影方向", Rational(t, gps.Find(&H11), "0.##") & "度" & If(t.Text(gps.Find(&H10)) = "M", "(磁北)", "(真北)"))
        End Sub

        ''' <summary>The GPS position as text lines ("緯度の南北 : 北緯" ...). Returns the text length (0: none).</summary>
        Public Shared Function GetGPSIDOKEIDOInfomation(ByVal lpFileName As String, ByRef strIDOKEIDO As String) As Integer
            Dim j As JpegFile = JpegFile.Load(lpFileName)
            If j Is Nothing Then Return 0
            Dim t As TiffStructure = j.Exif()
            If t Is Nothing OrElse t.Ifds.Count = 0 Then Return 0
            Dim gps As TiffIfd = t.SubIfd(t.Ifds(0), TiffStructure.TagGps)
            If gps Is Nothing Then Return 0
            Dim sb As New StringBuilder
            GpsLines(sb, t, gps)
            If sb.Length = 0 Then Return 0
            Return Fill(strIDOKEIDO, sb.ToString())
        End Function

        Private Shared ReadOnly ExposurePrograms As String() = {"未定義", "マニュアル", "ノーマルプログラム", "絞り優先", "シャッター優先", "クリエイティブプログラム", "アクションプログラム", "ポートレートモード", "ランドスケープモード"}
        Private Shared ReadOnly MeteringModes As String() = {"不明", "平均", "中央重点", "スポット", "マルチスポット", "分割測光", "部分測光"}

        ''' <summary>The EXIF shooting data and GPS tags as text lines. Returns the text length (0: no EXIF).</summary>
        Public Shared Function GetExifInfomation(ByVal FileSTR As String, ByRef strExif As String) As Integer
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing Then Return 0
            Dim t As TiffStructure = j.Exif()
            If t Is Nothing OrElse t.Ifds.Count = 0 Then Return 0
            Dim ifd0 As TiffIfd = t.Ifds(0)
            Dim ex As TiffIfd = t.SubIfd(ifd0, TiffStructure.TagExif)
            Dim sb As New StringBuilder
            sb.Append("(Exif 撮影情報)").Append(vbCrLf)
            If ifd0.Find(&H10F) IsNot Nothing Then Line(sb, "メーカー名", t.Text(ifd0.Find(&H10F)))
            If ifd0.Find(&H110) IsNot Nothing Then Line(sb, "機種名", t.Text(ifd0.Find(&H110)))
            If ifd0.Find(&H131) IsNot Nothing Then Line(sb, "ソフトウェア", t.Text(ifd0.Find(&H131)))
            If ifd0.Find(&H132) IsNot Nothing Then Line(sb, "更新日時", t.Text(ifd0.Find(&H132)))
            If ifd0.Find(&H112) IsNot Nothing Then Line(sb, "画像方向", CInt(t.Number(ifd0.Find(&H112))).ToString())
            If ex IsNot Nothing Then
                If ex.Find(&H9003) IsNot Nothing Then Line(sb, "撮影日時", t.Text(ex.Find(&H9003)))
                If ex.Find(&H9004) IsNot Nothing Then Line(sb, "デジタル化日時", t.Text(ex.Find(&H9004)))
                Dim et As TiffEntry = ex.Find(&H829A)
                If et IsNot Nothing Then
                    Dim v As Double = t.Number(et)
                    Line(sb, "露出時間", If(v > 0 AndAlso v < 1, "1/" & Math.Round(1 / v).ToString(), v.ToString("0.#")) & "秒")
                End If
                If ex.Find(&H829D) IsNot Nothing Then Line(sb, "F値", "F" & Rational(t, ex.Find(&H829D), "0.0"))
                If ex.Find(&H8822) IsNot Nothing Then
                    Dim v As Integer = CInt(t.Number(ex.Find(&H8822)))
                    Line(sb, "露出プログラム", If(v >= 0 AndAlso v < ExposurePrograms.Length, ExposurePrograms(v), v.ToString()))
                End If
                If ex.Find(&H8827) IsNot Nothing Then Line(sb, "ISO感度", CInt(t.Number(ex.Find(&H8827))).ToString())
                If ex.Find(&H9000) IsNot Nothing Then Line(sb, "Exifバージョン", Encoding.ASCII.GetString(ex.Find(&H9000).Data))
                If ex.Find(&H9204) IsNot Nothing Then Line(sb, "露出補正値", Rational(t, ex.Find(&H9204), "0.0") & "EV")
                If ex.Find(&H9205) IsNot Nothing Then Line(sb, "開放F値", "F" & Math.Pow(Math.Sqrt(2), t.Number(ex.Find(&H9205))).ToString("0.0"))
                If ex.Find(&H9207) IsNot Nothing Then
                    Dim v As Integer = CInt(t.Number(ex.Find(&H9207)))
                    Line(sb, "測光方式", If(v >= 0 AndAlso v < MeteringModes.Length, MeteringModes(v), "その他"))
                End If
                If ex.Find(&H9209) IsNot Nothing Then Line(sb, "フラッシュ", If((CInt(t.Number(ex.Find(&H9209))) And 1) <> 0, "発光", "非発光"))
                If ex.Find(&H920A) IsNot Nothing Then Line(sb, "焦点距離", Rational(t, ex.Find(&H920A), "0.0") & "mm")
                If ex.Find(&HA001) IsNot Nothing Then Line(sb, "色空間", If(t.Number(ex.Find(&HA001)) = 1, "sRGB", "未校正"))
                If ex.Find(&HA002) IsNot Nothing Then Line(sb, "画像の幅", CInt(t.Number(ex.Find(&HA002))).ToString())
                If ex.Find(&HA003) IsNot Nothing Then Line(sb, "画像の高さ", CInt(t.Number(ex.Find(&HA003))).ToString())
                If ex.Find(&HA403) IsNot Nothing Then Line(sb, "ホワイトバランス", If(t.Number(ex.Find(&HA403)) = 0, "オート", "マニュアル"))
            End If
            Dim gps As TiffIfd = t.SubIfd(ifd0, TiffStructure.TagGps)
            If gps IsNot Nothing Then
                sb.Append("(GPS情報)").Append(vbCrLf)
                GpsLines(sb, t, gps)
            End If
            Return Fill(strExif, sb.ToString())
        End Function

        ''' <summary>The JPEG file data (size, colours, density, coding, quality) as text lines. Returns the text length.</summary>
        Public Shared Function GetJPEGFileInfomation(ByVal FileSTR As String, ByRef strJPEGFile As String) As Integer
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing Then Return 0
            Dim sb As New StringBuilder
            sb.Append("(JPEGファイル情報)").Append(vbCrLf)
            Line(sb, "画像サイズ", j.Width.ToString() & " x " & j.Height.ToString())
            Line(sb, "色数", If(j.Components = 1, "8bit (グレースケール)", (j.Components * j.Precision).ToString() & "bit (フルカラー)"))
            Dim dx As Integer, dy As Integer
            j.Density(dx, dy)
            If dx > 0 Then Line(sb, "解像度", dx.ToString() & " x " & dy.ToString() & " dpi")
            Line(sb, "ファイルサイズ", j.Length.ToString("#,0") & " バイト")
            Line(sb, "圧縮方式", If(j.Progressive, "プログレッシブ", "ベースライン"))
            If j.Components = 3 Then Line(sb, "サンプリング", If(j.HSampling = 1 AndAlso j.VSampling = 1, "4:4:4", If(j.VSampling = 1, "4:2:2", "4:2:0")))
            Dim q As Integer = j.Quality()
            If q > 0 Then Line(sb, "画質", q.ToString())
            Dim t As TiffStructure = j.Exif()
            Line(sb, "Exifサムネイル", If(t IsNot Nothing AndAlso t.Ifds.Count > 1 AndAlso t.Ifds(1).Thumbnail IsNot Nothing, "あり", "なし"))
            Return Fill(strJPEGFile, sb.ToString())
        End Function

        '==================================================================== saving

        ''' <summary>
        ''' Saves a bitmap as a JPEG of a quality (0..100) with a density (dpi). With FlagSaveExif
        ''' the EXIF of pszCopyFileName goes along: as it is with FlagSaveExifWithoutEdit, otherwise
        ''' with the new picture size, orientation 1, the density, and with FlagThumbnail a new EXIF
        ''' thumbnail (else none). 1 on success, 0 on failure. (GDI+ chooses the chroma subsampling
        ''' and writes baseline JPEG, so SubSampling and Progression are not followed.)
        ''' </summary>
        Public Shared Function SaveBmpAsJpeg(ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal pszCopyFileName As String, ByVal ResX As Integer, ByVal ResY As Integer, ByVal Quality As Integer, ByVal FlagSaveExifWithoutEdit As Boolean, ByVal FlagSaveExif As Boolean, ByVal FlagThumbnail As Boolean, ByVal SubSampling As Integer, ByVal Progression As Integer) As Integer
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then Return 0
            Try
                Dim exif As TiffStructure = Nothing
                If FlagSaveExif AndAlso Not String.IsNullOrEmpty(pszCopyFileName) Then
                    Dim srcJ As JpegFile = JpegFile.Load(pszCopyFileName)
                    If srcJ IsNot Nothing Then exif = srcJ.Exif()
                End If
                Dim j As JpegFile = JpegFile.Parse(Encode(gb.Image, Quality))
                If j Is Nothing Then Return 0
                Segments(j, ResX, ResY)
                If exif IsNot Nothing AndAlso exif.Ifds.Count > 0 Then
                    If Not FlagSaveExifWithoutEdit Then
                        Dim ifd0 As TiffIfd = exif.Ifds(0)
                        ifd0.Put(exif.MakeEntry(&H112, 3, New Long() {1}))
                        If ResX > 0 Then
                            ifd0.Put(exif.MakeRational(&H11A, New Long() {ResX, 1}))
                            ifd0.Put(exif.MakeRational(&H11B, New Long() {If(ResY > 0, ResY, ResX), 1}))
                            ifd0.Put(exif.MakeEntry(&H128, 3, New Long() {2}))
                        End If
                        Dim ex As TiffIfd = exif.SubIfd(ifd0, TiffStructure.TagExif)
                        If ex IsNot Nothing Then
                            ex.Put(exif.MakeEntry(&HA002, 4, New Long() {gb.Width}))
                            ex.Put(exif.MakeEntry(&HA003, 4, New Long() {gb.Height}))
                        End If
                        If FlagThumbnail Then
                            SetThumbnail(exif, MakeThumbnail(gb.Image))
                        ElseIf exif.Ifds.Count > 1 Then
                            exif.Ifds.RemoveRange(1, exif.Ifds.Count - 1)
                        End If
                    End If
                    j.SetExif(exif)
                End If
                File.WriteAllBytes(pszFileName, j.ToBytes())
                Return 1
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>Saves a bitmap as a JPEG of a quality and density, without EXIF. 1 on success.</summary>
        Public Shared Function SaveJpeg(ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal ResX As Integer, ByVal Quality As Integer, ByVal SubSampling As Integer) As Integer
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then Return 0
            Try
                Dim j As JpegFile = JpegFile.Parse(Encode(gb.Image, Quality))
                If j Is Nothing Then Return 0
                Segments(j, ResX, ResX)
                File.WriteAllBytes(pszFileName, j.ToBytes())
                Return 1
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>The GDI+ JPEG of a picture at a quality.</summary>
        Friend Shared Function Encode(ByVal img As Image, ByVal quality As Integer) As Byte()
            Dim codec As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
            Using ps As New EncoderParameters(1)
                ps.Param(0) = New EncoderParameter(Imaging.Encoder.Quality, CLng(Math.Max(1, Math.Min(100, quality))))
                Using ms As New MemoryStream
                    If (img.PixelFormat And PixelFormat.Indexed) <> 0 OrElse GdiHandles.BitCountOf(img.PixelFormat) <> 24 Then
                        Using b As New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
                            Using g As Graphics = Graphics.FromImage(b)
                                g.Clear(Color.White)
                                g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                            End Using
                            b.Save(ms, codec, ps)
                        End Using
                    Else
                        img.Save(ms, codec, ps)
                    End If
                    Return ms.ToArray()
                End Using
            End Using
        End Function

        ''' <summary>Keeps only the coding segments GDI+ wrote and puts a JFIF segment with the density first.</summary>
        Private Shared Sub Segments(ByVal j As JpegFile, ByVal resX As Integer, ByVal resY As Integer)
            j.Segments.RemoveAll(Function(s) s.Marker >= &HE0 AndAlso s.Marker <= &HEF)
            j.SetDensity(resX, resY)
        End Sub

        ''' <summary>A 160 x 120 (at most) JPEG of a picture, for the EXIF thumbnail.</summary>
        Private Shared Function MakeThumbnail(ByVal img As Image) As Byte()
            Dim f As Double = Math.Min(160.0 / img.Width, 120.0 / img.Height)
            If f > 1 Then f = 1
            Using b As Bitmap = Scale(CType(img, Bitmap), Math.Max(1, CInt(img.Width * f)), Math.Max(1, CInt(img.Height * f)))
                Dim j As JpegFile = JpegFile.Parse(Encode(b, 75))
                j.Segments.RemoveAll(Function(s) s.Marker >= &HE0 AndAlso s.Marker <= &HEF)
                Return j.ToBytes()
            End Using
        End Function

        ''' <summary>Puts a thumbnail (JPEG bytes) into IFD1 of an EXIF block.</summary>
        Private Shared Sub SetThumbnail(ByVal exif As TiffStructure, ByVal jpeg() As Byte)
            If exif.Ifds.Count > 1 Then exif.Ifds.RemoveRange(1, exif.Ifds.Count - 1)
            Dim ifd1 As New TiffIfd
            ifd1.Put(exif.MakeEntry(&H103, 3, New Long() {6}))
            ifd1.Put(exif.MakeRational(&H11A, New Long() {72, 1}))
            ifd1.Put(exif.MakeRational(&H11B, New Long() {72, 1}))
            ifd1.Put(exif.MakeEntry(&H128, 3, New Long() {2}))
            ifd1.Thumbnail = jpeg
            exif.Ifds.Add(ifd1)
        End Sub

        '==================================================================== EXIF thumbnail and GPS

        Public Shared Function IsExifThumbnailExist(ByVal FileSTR As String) As Boolean
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing Then Return False
            Dim t As TiffStructure = j.Exif()
            Return t IsNot Nothing AndAlso t.Ifds.Count > 1 AndAlso t.Ifds(1).Thumbnail IsNot Nothing
        End Function

        ''' <summary>Writes DestFileSTR: SrcFileSTR with the JPEG ThumbnailFileSTR as its EXIF thumbnail.</summary>
        Public Shared Function AddExifThumbnail(ByVal SrcFileSTR As String, ByVal DestFileSTR As String, ByVal ThumbnailFileSTR As String) As Boolean
            Try
                Dim j As JpegFile = JpegFile.Load(SrcFileSTR)
                Dim thumb As JpegFile = JpegFile.Load(ThumbnailFileSTR)
                If j Is Nothing OrElse thumb Is Nothing Then Return False
                thumb.Segments.RemoveAll(Function(s) s.Marker >= &HE0 AndAlso s.Marker <= &HEF)
                Dim t As TiffStructure = If(j.Exif(), NewExif())
                SetThumbnail(t, thumb.ToBytes())
                j.SetExif(t)
                File.WriteAllBytes(DestFileSTR, j.ToBytes())
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>Writes DestFileSTR: SrcFileSTR without its EXIF thumbnail.</summary>
        Public Shared Function RemoveExifThumbnail(ByVal SrcFileSTR As String, ByVal DestFileSTR As String) As Boolean
            Try
                Dim j As JpegFile = JpegFile.Load(SrcFileSTR)
                If j Is Nothing Then Return False
                Dim t As TiffStructure = j.Exif()
                If t IsNot Nothing AndAlso t.Ifds.Count > 1 Then
                    t.Ifds.RemoveRange(1, t.Ifds.Count - 1)
                    j.SetExif(t)
                End If
                File.WriteAllBytes(DestFileSTR, j.ToBytes())
                Return True
            Catch
                Return False
            End Try
        End Function

        Private Shared Function NewExif() As TiffStructure
            Dim t As New TiffStructure With {.LittleEndian = False}
            Dim ifd0 As New TiffIfd
            Dim ex As New TiffIfd
            ex.Put(New TiffEntry With {.Tag = &H9000, .Type = 7, .Count = 4, .Data = Encoding.ASCII.GetBytes("0230")})
            ifd0.Put(New TiffEntry With {.Tag = TiffStructure.TagExif, .Type = 4, .Count = 1, .Data = New Byte(3) {}, .SubIfd = ex})
            t.Ifds.Add(ifd0)
            Return t
        End Function

        ''' <summary>1 when the file's EXIF holds a GPS position, else 0.</summary>
        Public Shared Function HasExifGPSInfo(ByVal FileSTR As String) As Integer
            Dim j As JpegFile = JpegFile.Load(FileSTR)
            If j Is Nothing Then Return 0
            Dim t As TiffStructure = j.Exif()
            If t Is Nothing OrElse t.Ifds.Count = 0 Then Return 0
            Dim gps As TiffIfd = t.SubIfd(t.Ifds(0), TiffStructure.TagGps)
            Return If(gps IsNot Nothing AndAlso gps.Find(2) IsNot Nothing AndAlso gps.Find(4) IsNot Nothing, 1, 0)
        End Function

        ''' <summary>
        ''' Writes outFileSTR: srcFileSTR with GPS tags from gpsdata (version, latitude and
        ''' longitude with their N/S and E/W, altitude, image direction; as numerator and
        ''' denominator pairs). 1 on success.
        ''' </summary>
        Public Shared Function AddExifGPS(ByVal srcFileSTR As String, ByVal outFileSTR As String, ByVal gpsdata As Object) As Integer
            Try
                Dim j As JpegFile = JpegFile.Load(srcFileSTR)
                If j Is Nothing Then Return 0
                Dim t As TiffStructure = If(j.Exif(), NewExif())
                Dim g As Object = gpsdata
                Dim gps As New TiffIfd
                gps.Put(New TiffEntry With {.Tag = 0, .Type = 1, .Count = 4, .Data = New Byte() {CByte(g.version1), CByte(g.version2), CByte(g.version3), CByte(g.version4)}})
                gps.Put(New TiffEntry With {.Tag = 1, .Type = 2, .Count = 2, .Data = New Byte() {CByte(g.piLatRef), 0}})
                gps.Put(t.MakeRational(2, New Long() {CLng(g.LatDegnum), CLng(g.LatDegdenom), CLng(g.LatMinnum), CLng(g.LatMindenom), CLng(g.LatSecnum), CLng(g.LatSecdenom)}))
                gps.Put(New TiffEntry With {.Tag = 3, .Type = 2, .Count = 2, .Data = New Byte() {CByte(g.piLonRef), 0}})
                gps.Put(t.MakeRational(4, New Long() {CLng(g.LonDegnum), CLng(g.LonDegdenom), CLng(g.LonMinnum), CLng(g.LonMindenom), CLng(g.LonSecnum), CLng(g.LonSecdenom)}))
                If CLng(g.Altitudedenom) <> 0 Then
                    gps.Put(New TiffEntry With {.Tag = 5, .Type = 1, .Count = 1, .Data = New Byte() {If(CLng(g.Altitudenum) < 0, CByte(1), CByte(0))}})
                    gps.Put(t.MakeRational(6, New Long() {Math.Abs(CLng(g.Altitudenum)), CLng(g.Altitudedenom)}))
                End If
                If CLng(g.ImageDirectiondenom) <> 0 Then
                    Dim refc As Integer = CInt(g.piImageDirectionRef)
                    gps.Put(New TiffEntry With {.Tag = &H10, .Type = 2, .Count = 2, .Data = New Byte() {CByte(If(refc = 0, Asc("T"), refc)), 0}})
                    gps.Put(t.MakeRational(&H11, New Long() {CLng(g.ImageDirectionnum), CLng(g.ImageDirectiondenom)}))
                End If
                t.Ifds(0).Put(New TiffEntry With {.Tag = TiffStructure.TagGps, .Type = 4, .Count = 1, .Data = New Byte(3) {}, .SubIfd = gps})
                j.SetExif(t)
                File.WriteAllBytes(outFileSTR, j.ToBytes())
                Return 1
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>Writes outFileSTR: srcFileSTR without GPS tags. 1 on success.</summary>
        Public Shared Function RemoveExifGPS(ByVal srcFileSTR As String, ByVal outFileSTR As String) As Integer
            Try
                Dim j As JpegFile = JpegFile.Load(srcFileSTR)
                If j Is Nothing Then Return 0
                Dim t As TiffStructure = j.Exif()
                If t IsNot Nothing AndAlso t.Ifds.Count > 0 Then
                    t.Ifds(0).Remove(TiffStructure.TagGps)
                    j.SetExif(t)
                End If
                File.WriteAllBytes(outFileSTR, j.ToBytes())
                Return 1
            Catch
                Return 0
            End Try
        End Function

        '==================================================================== palettes and pointers

        ''' <summary>Gives the destination DIB the palette of the source bitmap (grey or black and white when it has none).</summary>
        Public Shared Function DIBSectionAttachPalette(ByVal hBitmapSrc As Integer, ByVal hBitmapDest As Integer) As Integer
            Dim src As GdiBitmap = GdiHandles.GetBitmap(hBitmapSrc)
            Dim dst As GdiBitmap = GdiHandles.GetBitmap(hBitmapDest)
            If src Is Nothing OrElse dst Is Nothing Then Return 0
            If (dst.Image.PixelFormat And PixelFormat.Indexed) = 0 Then Return 0
            Dim pal As ColorPalette = dst.Image.Palette
            Dim n As Integer = pal.Entries.Length
            If (src.Image.PixelFormat And PixelFormat.Indexed) <> 0 Then
                Dim from() As Color = src.Image.Palette.Entries
                For i As Integer = 0 To Math.Min(n, from.Length) - 1
                    pal.Entries(i) = from(i)
                Next
            Else
                For i As Integer = 0 To n - 1
                    Dim v As Integer = If(n <= 1, 0, i * 255 \ (n - 1))
                    pal.Entries(i) = Color.FromArgb(v, v, v)
                Next
            End If
            dst.Image.Palette = pal
            Return 1
        End Function

        Private Shared ReadOnly lowCells As New Queue(Of IntPtr)

        ''' <summary>
        ''' The address of an Integer, as a real address below 2 GB (it fits the Integer the program
        ''' keeps) holding a copy of the value; the Win32 stand-ins that write through it write to
        ''' the variable itself as well. The latest 32 stay valid.
        ''' </summary>
        Public Shared Function PointerOfInteger(ByRef intVal As Integer) As Integer
            Dim low As IntPtr = ShellTree.ShellPidl.Alloc(8)
            Runtime.InteropServices.Marshal.WriteInt32(low, intVal)
            Dim key As Integer = GdiHandles.LowBits(low)
            GdiHandles.Keep(key, New GdiMemory With {.Address = RefArray.Address(intVal), .Mirror = low})
            SyncLock lowCells
                lowCells.Enqueue(low)
                If lowCells.Count > 32 Then
                    Dim old As IntPtr = lowCells.Dequeue()
                    GdiHandles.Remove(GdiHandles.LowBits(old))
                    ShellTree.ShellPidl.Free(old)
                End If
            End SyncLock
            Return key
        End Function

        ''' <summary>A handle standing for the address of a byte (the first of a buffer).</summary>
        Public Shared Function PointerOfByte(ByRef intVal As Byte) As Integer
            Return GdiMemory.ForAddress(RefArray.Address(intVal))
        End Function

    End Class

End Namespace
