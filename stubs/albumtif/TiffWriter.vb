' Stands in for the TIFF writer inside albumtif.dll: writes one or more pictures as the pages of a
' baseline TIFF (RGB, 8 bits per sample, uncompressed, with its resolution), since GDI+ under Mono
' neither writes the resolution nor adds pages.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET

    Friend NotInheritable Class TiffWriter

        Private Sub New()
        End Sub

        Public Shared Sub Save(ByVal path As String, ByVal pages As List(Of Bitmap), ByVal dpi As List(Of Integer))
            Dim t As New TiffStructure
            t.LittleEndian = True
            Dim strips As New List(Of Byte())
            For i As Integer = 0 To pages.Count - 1
                Dim img As Bitmap = pages(i)
                Dim w As Integer = img.Width, h As Integer = img.Height
                Dim rgb(w * h * 3 - 1) As Byte
                Using b As New Bitmap(w, h, PixelFormat.Format24bppRgb)
                    Using g As Graphics = Graphics.FromImage(b)
                        g.DrawImage(img, New Rectangle(0, 0, w, h), 0, 0, w, h, GraphicsUnit.Pixel)
                    End Using
                    Dim bd As BitmapData = b.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
                    Dim row(bd.Stride - 1) As Byte
                    For y As Integer = 0 To h - 1
                        Marshal.Copy(IntPtr.Add(bd.Scan0, y * bd.Stride), row, 0, bd.Stride)
                        For x As Integer = 0 To w - 1
                            Dim o As Integer = (y * w + x) * 3
                            rgb(o) = row(x * 3 + 2)
                            rgb(o + 1) = row(x * 3 + 1)
                            rgb(o + 2) = row(x * 3)
                        Next
                    Next
                    b.UnlockBits(bd)
                End Using
                strips.Add(rgb)
                Dim res As Integer = If(i < dpi.Count AndAlso dpi(i) > 0, dpi(i), CInt(Math.Max(1, img.HorizontalResolution)))
                Dim ifd As New TiffIfd
                ifd.Put(t.MakeEntry(&HFE, 4, New Long() {If(pages.Count > 1, 2, 0)}))
                ifd.Put(t.MakeEntry(&H100, 4, New Long() {w}))
                ifd.Put(t.MakeEntry(&H101, 4, New Long() {h}))
                ifd.Put(t.MakeEntry(&H102, 3, New Long() {8, 8, 8}))
                ifd.Put(t.MakeEntry(&H103, 3, New Long() {1}))
                ifd.Put(t.MakeEntry(&H106, 3, New Long() {2}))
                ifd.Put(t.MakeEntry(&H111, 4, New Long() {0}))
                ifd.Put(t.MakeEntry(&H115, 3, New Long() {3}))
                ifd.Put(t.MakeEntry(&H116, 4, New Long() {h}))
                ifd.Put(t.MakeEntry(&H117, 4, New Long() {rgb.Length}))
                ifd.Put(t.MakeRational(&H11A, New Long() {res, 1}))
                ifd.Put(t.MakeRational(&H11B, New Long() {res, 1}))
                ifd.Put(t.MakeEntry(&H11C, 3, New Long() {1}))
                ifd.Put(t.MakeEntry(&H128, 3, New Long() {2}))
                If pages.Count > 1 Then ifd.Put(t.MakeEntry(&H129, 3, New Long() {i, pages.Count}))
                t.Ifds.Add(ifd)
            Next
            ' directories first, then the pixel data of each page; StripOffsets are set once the
            ' size of the directories is known (it does not change with their values)
            Dim head() As Byte = t.Serialize()
            Dim pos As Long = head.Length
            For i As Integer = 0 To t.Ifds.Count - 1
                t.Ifds(i).Put(t.MakeEntry(&H111, 4, New Long() {pos}))
                pos += strips(i).Length
            Next
            head = t.Serialize()
            Using fs As New FileStream(path, FileMode.Create, FileAccess.Write)
                fs.Write(head, 0, head.Length)
                For Each s As Byte() In strips
                    fs.Write(s, 0, s.Length)
                Next
            End Using
        End Sub

    End Class

End Namespace
