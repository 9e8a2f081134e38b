Option Strict Off
Option Explicit On

' Tests of the image operations of the drawing layer as the program calls them: the
' thumbnail rotate-and-save, saving a picture with a quality and EXIF, or in the format
' of its extension, and drawing a PNG with an alpha channel.
Namespace FreePhotomasterPro.NET

    Public MustInherit Class ImageSupport

        ''' <summary>
        ''' A JPEG of w x h: left half red, right half blue, top left quarter black; with an EXIF
        ''' block holding the shooting date when one is given (DateTimeOriginal, 0x9003).
        ''' </summary>
        Friend Shared Function MakeJpeg(ByVal path As String, ByVal w As Integer, ByVal h As Integer, Optional ByVal shot As String = Nothing) As String
            Dim jpeg() As Byte
            Using b As New Bitmap(w, h), g = Graphics.FromImage(b), ms As New IO.MemoryStream
                g.FillRectangle(Brushes.Red, 0, 0, w \ 2, h)
                g.FillRectangle(Brushes.Blue, w \ 2, 0, w - w \ 2, h)
                g.FillRectangle(Brushes.Black, 0, 0, w \ 4, h \ 4)
                Dim enc = Imaging.ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = Imaging.ImageFormat.Jpeg.Guid)
                Dim ps As New Imaging.EncoderParameters(1)
                ps.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.Quality, 90L)
                b.Save(ms, enc, ps)
                jpeg = ms.ToArray()
            End Using
            If shot IsNot Nothing Then
                ' little-endian TIFF: IFD0 with the EXIF pointer, the EXIF IFD with the date
                Dim t As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("Exif" & vbNullChar & vbNullChar & "II"))
                Dim u16 = Sub(v As Integer) t.AddRange(BitConverter.GetBytes(CUShort(v)))
                Dim u32 = Sub(v As Integer) t.AddRange(BitConverter.GetBytes(CUInt(v)))
                u16(42) : u32(8)
                u16(1) : u16(&H8769) : u16(4) : u32(1) : u32(26) : u32(0)
                u16(1) : u16(&H9003) : u16(2) : u32(20) : u32(44) : u32(0)
                t.AddRange(Text.Encoding.ASCII.GetBytes(shot & vbNullChar))
                Dim seg As New List(Of Byte) From {&HFF, &HD8, &HFF, &HE1, CByte((t.Count + 2) >> 8), CByte((t.Count + 2) And 255)}
                seg.AddRange(t)
                seg.AddRange(jpeg.Skip(2))
                jpeg = seg.ToArray()
            End If
            IO.File.WriteAllBytes(path, jpeg)
            Return path
        End Function

        ''' <summary>Starts the main window and chooses folder dir in its folder tree, as a click there does.</summary>
        Protected Shared Function ShowFolder(ByVal dir As String) As Thumbnail
            Dim main = StartMainWindow()
            Ui(Sub() main.Tv1.SelectedNode = FindNode(main.Tv1.Nodes, dir))
            Dim until = Date.Now.AddSeconds(20)
            Do Until Ui(Function() cDrawPicture.mstrPath = dir & IO.Path.DirectorySeparatorChar AndAlso main.intFileKen > 0) OrElse Date.Now > until
                Pump(200)
            Loop
            WaitIdle()
            Return main
        End Function

        Private Shared Function FindNode(ByVal nodes As TreeNodeCollection, ByVal dir As String) As TreeNode
            For Each n As TreeNode In nodes
                Dim p = If(TryCast(n.Tag, cShItem)?.Path, "")
                If p.TrimEnd("/"c) = dir Then Return n
                ' the virtual folders (desktop, computer) and the real folders on the way down
                If n.Level = 0 OrElse Not p.StartsWith("/") OrElse p = "/" OrElse dir.StartsWith(p.TrimEnd("/"c) & "/") Then
                    n.Expand()
                    Dim r = FindNode(n.Nodes, dir)
                    If r IsNot Nothing Then Return r
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>Waits until the main window has finished drawing (its menus ignore clicks while it draws).</summary>
        Friend Shared Sub WaitIdle()
            Dim until = Date.Now.AddSeconds(20)
            Do While Ui(Function() cAlbumLayout.m_FlagDraw) AndAlso Date.Now < until
                Pump(200)
            Loop
        End Sub

        Friend Shared Function Near(ByVal c As Color, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, Optional ByVal tol As Integer = 40) As Boolean
            Return Math.Abs(c.R - r) <= tol AndAlso Math.Abs(c.G - g) <= tol AndAlso Math.Abs(c.B - b) <= tol
        End Function

    End Class

    Public Class ThumbnailRotateTests
        Inherits ImageSupport

        ' The thumbnail menu 右90度回転して保存 turns the selected pictures and overwrites them, a
        ' JPEG keeping its EXIF shooting date, a GIF staying a GIF.
        <Fact>
        Public Sub Right90RotateSaveTurnsTheFileAndKeepsItsDate()
            Dim dir = NewFolder("rot")
            Dim file = MakeJpeg(IO.Path.Combine(dir, "a.jpg"), 80, 40, "2021:05:06 07:08:09")
            Dim gif = MakePicture(IO.Path.Combine(dir, "b.gif"), 60, 32, Color.White)   ' a GIF goes its own way in
            Dim main = ShowFolder(dir)
            For Each name In {"a.jpg", "b.gif"}
                Ui(Sub()
                       ' the thumbnail of the file selected, as a click on it does
                       Dim index = Array.IndexOf(cDrawPicture.strMyFile, name) - 1
                       main.ThumbnailRefresh(index)
                       cPublicVar.PicNumStorage(1) = index
                       main.mnuRight90RotateSave.PerformClick()
                   End Sub)
            Next
            Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(file)))
                Assert.Equal(40, b.Width) : Assert.Equal(80, b.Height)
                ' the black top-left corner is now at the top right, red above blue
                Assert.True(Near(b.GetPixel(35, 5), 0, 0, 0))
                Assert.True(Near(b.GetPixel(5, 5), 255, 0, 0))
                Assert.True(Near(b.GetPixel(20, 70), 0, 0, 255))
            End Using
            Dim shot As String = New String(vbNullChar, 30)
            Assert.NotEqual(0, cDrawPicture.GetTimeInfo(file, shot))
            Assert.StartsWith("2021:05:06 07:08:09", shot)
            Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(gif)))
                Assert.Equal(Imaging.ImageFormat.Gif.Guid, b.RawFormat.Guid)
                Assert.Equal(32, b.Width) : Assert.Equal(60, b.Height)
                Assert.True(Near(b.GetPixel(28, 3), 0, 0, 0)) : Assert.True(Near(b.GetPixel(3, 3), 255, 255, 255))
            End Using
        End Sub

    End Class

    Public Class JpegSaveTests
        Inherits ImageSupport

        ' A picture saved as a new JPEG with a quality keeps the source's EXIF date; overwriting
        ' keeps the source's quality instead, with a floor of 60.
        <Fact>
        Public Sub SaveTakesTheGivenQualityOverwriteKeepsTheSourceQuality()
            Dim dir = NewFolder("jpg")
            Dim src = MakeJpeg(IO.Path.Combine(dir, "src.jpg"), 64, 48, "2019:12:31 23:59:58")
            Dim dst = IO.Path.Combine(dir, "dst.jpg")
            Ui(Sub()
                   Dim h, w, hh As Integer
                   Assert.Equal(0, cDrawPicture.DrawPic(src, h, 0, 0, False, w, hh))
                   Assert.True(cDrawPicture.ViewSaveOverWriteEx(h, src, dst, 35, EnumSubSampling.MM_422, True, False, False, 0))
                   Dim info As cAPIFunctions.PictureInfo
                   cDrawPicture.JPGInfo(dst, 0, 0, info)
                   Assert.InRange(info.quality, 33, 37)
                   Dim shot As String = New String(vbNullChar, 30)
                   Assert.NotEqual(0, cDrawPicture.GetTimeInfo(dst, shot))
                   Assert.StartsWith("2019:12:31 23:59:58", shot)
                   ' overwrite: the quality 35 of dst rises to the floor 60, the 35 asked for is not used
                   Assert.True(cDrawPicture.ViewSaveOverWriteEx(h, dst, dst, 35, EnumSubSampling.MM_422, True, False, True, 0))
                   cDrawPicture.JPGInfo(dst, 0, 0, info)
                   Assert.InRange(info.quality, 58, 62)
                   cAPIFunctions.DeleteObject(h)
               End Sub)
        End Sub

        ' The same save writes PNG, BMP and TIFF by the extension of the target (TIFF through the
        ' TIFF writer, whose 0 means success), each with the picture's pixels.
        <Fact>
        Public Sub OtherExtensionsAreWrittenInTheirFormats()
            Dim dir = NewFolder("fmt")
            Dim src = MakeJpeg(IO.Path.Combine(dir, "src.jpg"), 64, 48)
            Ui(Sub()
                   Dim h, w, hh As Integer
                   cDrawPicture.DrawPic(src, h, 0, 0, False, w, hh)
                   Dim formats As New Dictionary(Of String, Imaging.ImageFormat) From {{".png", Imaging.ImageFormat.Png}, {".bmp", Imaging.ImageFormat.Bmp}, {".tif", Imaging.ImageFormat.Tiff}}
                   For Each ext In formats.Keys
                       Dim dst = IO.Path.Combine(dir, "dst" & ext)
                       Assert.True(cDrawPicture.ViewSaveOverWriteEx(h, src, dst, 90, EnumSubSampling.MM_422, True, False, False, 0), ext)
                       Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(dst)))
                           Assert.Equal(formats(ext).Guid, b.RawFormat.Guid)
                           Assert.Equal(64, b.Width)
                           Assert.True(Near(b.GetPixel(5, 5), 0, 0, 0), ext)
                           Assert.True(Near(b.GetPixel(60, 40), 0, 0, 255), ext)
                       End Using
                   Next
                   cAPIFunctions.DeleteObject(h)
               End Sub)
        End Sub

    End Class

    Public Class PngDrawTests
        Inherits ImageSupport

        ' A PNG with an alpha channel, every pixel opaque, is drawn (thumbnail, viewer)
        ' as its pixels are: its corner colour is not made transparent and so white.
        <Fact>
        Public Sub OpaquePngWithAlphaKeepsItsColours()
            Dim file = IO.Path.Combine(NewFolder("png"), "a.png")
            Using b As New Bitmap(40, 30, Imaging.PixelFormat.Format32bppArgb), g = Graphics.FromImage(b)
                g.Clear(Color.Red) : g.FillRectangle(Brushes.White, 10, 10, 10, 10)
                b.Save(file, Imaging.ImageFormat.Png)
            End Using
            Ui(Sub()
                   Dim h, w, hh As Integer
                   Assert.Equal(0, cDrawPicture.DrawPic(file, h, 0, 0, False, w, hh))
                   Using b = cDrawPicture.GetBitmapImage(h)
                       Assert.True(Near(b.GetPixel(2, 2), 255, 0, 0), b.GetPixel(2, 2).ToString())
                       Assert.True(Near(b.GetPixel(15, 15), 255, 255, 255))
                   End Using
                   cAPIFunctions.DeleteObject(h)
               End Sub)
        End Sub

    End Class

End Namespace
