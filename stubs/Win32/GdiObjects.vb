' Stands in for the objects that Windows GDI keeps behind its handles (bitmaps and DIB sections,
' pens, brushes, fonts, regions, palettes, enhanced metafiles, memory): the Win32 and album*.dll
' stand-ins keep them here as System.Drawing objects, under small Integer handles of their own,
' since the program keeps every handle in an Integer.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET

    Public MustInherit Class GdiObject
        Public Handle As Integer
        Public Stock As Boolean
        Public Overridable Sub Free()
        End Sub
    End Class

    ''' <summary>A bitmap (HBITMAP): a DIB section, a compatible bitmap or a picture loaded by the stand-ins.</summary>
    Public Class GdiBitmap
        Inherits GdiObject
        Public Image As Bitmap
        Public BitCount As Integer
        ''' <summary>Rows of its memory (the DIB bits) run bottom-up, as in a DIB with a positive height.</summary>
        Public BottomUp As Boolean = True
        ''' <summary>Made by Bitmap.GetHbitmap: the native image belongs to GDI+, not to this table.</summary>
        Public Foreign As Boolean
        Public BitsHandle As Integer
        Public XPelsPerMeter As Integer
        Public YPelsPerMeter As Integer

        Public Sub New(ByVal img As Bitmap, ByVal bits As Integer)
            Image = img
            BitCount = bits
        End Sub

        Public ReadOnly Property Width As Integer
            Get
                Return Image.Width
            End Get
        End Property

        Public ReadOnly Property Height As Integer
            Get
                Return Image.Height
            End Get
        End Property

        ''' <summary>Bytes in one row of its DIB memory (rounded up to 4 bytes).</summary>
        Public ReadOnly Property Stride As Integer
            Get
                Return ((Image.Width * BitCount + 31) \ 32) * 4
            End Get
        End Property

        ''' <summary>The image in a format GDI+ can draw on (indexed pictures become 24 bpp).</summary>
        Public Function Drawable() As Bitmap
            If (Image.PixelFormat And PixelFormat.Indexed) <> 0 OrElse GdiHandles.BitCountOf(Image.PixelFormat) = 16 Then
                Dim b As New Bitmap(Image.Width, Image.Height, PixelFormat.Format24bppRgb)
                GdiHandles.SameResolution(b, Image)
                Using g As Graphics = Graphics.FromImage(b)
                    g.DrawImage(Image, 0, 0, Image.Width, Image.Height)
                End Using
                Replace(b)
            End If
            Return Image
        End Function

        ''' <summary>Puts another picture in place of its image (the handle stays the same).</summary>
        Public Sub Replace(ByVal b As Bitmap)
            If b Is Image Then Return
            If Not Foreign AndAlso Image IsNot Nothing Then Image.Dispose()
            Foreign = False
            Image = b
        End Sub

        Public Overrides Sub Free()
            If Image IsNot Nothing Then Image.Dispose()
            Image = Nothing
            If BitsHandle <> 0 Then GdiHandles.Remove(BitsHandle)
        End Sub
    End Class

    ''' <summary>The memory of a DIB section (the ppvBits of CreateDIBSection) or a block of bytes.</summary>
    Public Class GdiMemory
        Inherits GdiObject
        Public Owner As GdiBitmap
        Public Data As Byte()
        ''' <summary>A native address (from PointerOfInteger / PointerOfByte) this memory stands for.</summary>
        Public Address As IntPtr
        ''' <summary>A second address that writes go to as well (PointerOfInteger's copy below 2 GB).</summary>
        Public Mirror As IntPtr

        ''' <summary>A handle for a native address (kept in a ring of the latest 256).</summary>
        Public Shared Function ForAddress(ByVal p As IntPtr) As Integer
            Dim m As New GdiMemory With {.Address = p}
            Dim h As Integer = GdiHandles.Add(m)
            SyncLock recent
                recent.Enqueue(h)
                If recent.Count > 256 Then GdiHandles.Remove(recent.Dequeue())
            End SyncLock
            Return h
        End Function

        Private Shared ReadOnly recent As New Queue(Of Integer)

        ''' <summary>A handle for a block of bytes (an ANSI string ends with its zero).</summary>
        Public Shared Function ForBytes(ByVal data() As Byte) As Integer
            Return GdiHandles.Add(New GdiMemory With {.Data = data})
        End Function

        ''' <summary>Writes bytes at an offset of this memory (for a DIB: into its pixel rows).</summary>
        Public Sub Write(ByVal offset As Integer, ByVal src As Byte(), ByVal srcIndex As Integer, ByVal count As Integer)
            If Address <> IntPtr.Zero Then
                Marshal.Copy(src, srcIndex, IntPtr.Add(Address, offset), count)
                If Mirror <> IntPtr.Zero Then Marshal.Copy(src, srcIndex, IntPtr.Add(Mirror, offset), count)
                Return
            End If
            If Owner Is Nothing Then
                Array.Copy(src, srcIndex, Data, offset, Math.Min(count, Data.Length - offset))
                Return
            End If
            Dim img As Bitmap = Owner.Image
            Dim stride As Integer = Owner.Stride
            Dim h As Integer = img.Height
            Dim bd As BitmapData = img.LockBits(New Rectangle(0, 0, img.Width, h), ImageLockMode.ReadWrite, img.PixelFormat)
            Try
                Dim done As Integer = 0
                While done < count
                    Dim pos As Integer = offset + done
                    Dim memRow As Integer = pos \ stride
                    If memRow >= h Then Exit While
                    Dim col As Integer = pos Mod stride
                    Dim n As Integer = Math.Min(stride - col, count - done)
                    Dim row As Integer = If(Owner.BottomUp, h - 1 - memRow, memRow)
                    Dim usable As Integer = Math.Min(n, Math.Abs(bd.Stride) - col)
                    If usable > 0 Then Marshal.Copy(src, srcIndex + done, IntPtr.Add(bd.Scan0, row * bd.Stride + col), usable)
                    done += n
                End While
            Finally
                img.UnlockBits(bd)
            End Try
        End Sub

        ''' <summary>Reads bytes at an offset of this memory.</summary>
        Public Function Read(ByVal offset As Integer, ByVal count As Integer) As Byte()
            Dim result(Math.Max(count, 1) - 1) As Byte
            If Address <> IntPtr.Zero Then
                If count > 0 Then Marshal.Copy(IntPtr.Add(Address, offset), result, 0, count)
                Return result
            End If
            If Owner Is Nothing Then
                Array.Copy(Data, offset, result, 0, Math.Max(0, Math.Min(count, Data.Length - offset)))
                Return result
            End If
            Dim img As Bitmap = Owner.Image
            Dim stride As Integer = Owner.Stride
            Dim h As Integer = img.Height
            Dim bd As BitmapData = img.LockBits(New Rectangle(0, 0, img.Width, h), ImageLockMode.ReadOnly, img.PixelFormat)
            Try
                Dim done As Integer = 0
                While done < count
                    Dim pos As Integer = offset + done
                    Dim memRow As Integer = pos \ stride
                    If memRow >= h Then Exit While
                    Dim col As Integer = pos Mod stride
                    Dim n As Integer = Math.Min(stride - col, count - done)
                    Dim row As Integer = If(Owner.BottomUp, h - 1 - memRow, memRow)
                    Dim usable As Integer = Math.Min(n, Math.Abs(bd.Stride) - col)
                    If usable > 0 Then Marshal.Copy(IntPtr.Add(bd.Scan0, row * bd.Stride + col), result, done, usable)
                    done += n
                End While
            Finally
                img.UnlockBits(bd)
            End Try
            Return result
        End Function
    End Class

    Public Class GdiPen
        Inherits GdiObject
        Public Style As Integer
        Public Width As Integer
        Public Color As Integer
        Public EndCap As Integer
        Public Join As Integer
        Public Dashes As Single()

        Public Function MakePen() As Pen
            Dim p As New Pen(GdiColor.ToColor(Color), Math.Max(1, Width))
            Select Case Style And &HF
                Case 1 : p.DashStyle = DashStyle.Dash
                Case 2 : p.DashStyle = DashStyle.Dot
                Case 3 : p.DashStyle = DashStyle.DashDot
                Case 4 : p.DashStyle = DashStyle.DashDotDot
                Case 7
                    If Dashes IsNot Nothing AndAlso Dashes.Length > 0 Then p.DashPattern = Dashes
            End Select
            If (Style And &H10000) <> 0 Then
                ' PS_GEOMETRIC: end caps and joins count
                Select Case EndCap
                    Case &H0 : p.StartCap = LineCap.Round : p.EndCap = LineCap.Round
                    Case &H100 : p.StartCap = LineCap.Square : p.EndCap = LineCap.Square
                    Case &H200 : p.StartCap = LineCap.Flat : p.EndCap = LineCap.Flat
                End Select
                Select Case Join
                    Case &H0 : p.LineJoin = LineJoin.Round
                    Case &H1000 : p.LineJoin = LineJoin.Bevel
                    Case &H2000 : p.LineJoin = LineJoin.Miter
                End Select
            ElseIf Width > 1 Then
                p.StartCap = LineCap.Round
                p.EndCap = LineCap.Round
                p.LineJoin = LineJoin.Round
            End If
            Return p
        End Function

        Public ReadOnly Property IsNull As Boolean
            Get
                Return (Style And &HF) = 5
            End Get
        End Property
    End Class

    Public Class GdiBrush
        Inherits GdiObject
        ''' <summary>BS_SOLID 0, BS_NULL 1, BS_HATCHED 2, BS_PATTERN 3</summary>
        Public Style As Integer
        Public Color As Integer
        Public Hatch As Integer
        Public Pattern As Bitmap

        Public ReadOnly Property IsNull As Boolean
            Get
                Return Style = 1
            End Get
        End Property

        Public Function MakeBrush(ByVal dc As GdiDC) As Brush
            Select Case Style
                Case 2
                    Dim hs As HatchStyle
                    Select Case Hatch
                        Case 0 : hs = HatchStyle.Horizontal
                        Case 1 : hs = HatchStyle.Vertical
                        Case 2 : hs = HatchStyle.ForwardDiagonal
                        Case 3 : hs = HatchStyle.BackwardDiagonal
                        Case 4 : hs = HatchStyle.Cross
                        Case Else : hs = HatchStyle.DiagonalCross
                    End Select
                    Dim back As Color = If(dc IsNot Nothing AndAlso dc.BkMode = 1, Drawing.Color.Transparent, GdiColor.ToColor(If(dc Is Nothing, &HFFFFFF, dc.BkColor)))
                    Return New HatchBrush(hs, GdiColor.ToColor(Color), back)
                Case 3
                    If Pattern IsNot Nothing Then
                        Dim tb As New TextureBrush(Pattern, WrapMode.Tile)
                        If dc IsNot Nothing Then tb.TranslateTransform(dc.BrushOrgX, dc.BrushOrgY)
                        Return tb
                    End If
            End Select
            Return New SolidBrush(GdiColor.ToColor(Color))
        End Function

        Public Overrides Sub Free()
            If Pattern IsNot Nothing Then Pattern.Dispose()
            Pattern = Nothing
        End Sub
    End Class

    Public Class GdiFont
        Inherits GdiObject
        Public Font As Font
        ''' <summary>Angle of the text line in tenths of a degree, counter-clockwise.</summary>
        Public Escapement As Integer
        Public Height As Integer

        Public Overrides Sub Free()
            If Font IsNot Nothing Then Font.Dispose()
            Font = Nothing
        End Sub
    End Class

    Public Class GdiRegion
        Inherits GdiObject
        Public Region As Region

        Public Overrides Sub Free()
            If Region IsNot Nothing Then Region.Dispose()
            Region = Nothing
        End Sub
    End Class

    Public Class GdiPalette
        Inherits GdiObject
        Public Colors As Color()
    End Class

    Public Class GdiMetaFile
        Inherits GdiObject
        Public MetaFile As Imaging.Metafile
        ''' <summary>The metafile's bytes, for copies.</summary>
        Public Data As Byte()

        Public Overrides Sub Free()
            If MetaFile IsNot Nothing Then MetaFile.Dispose()
            MetaFile = Nothing
        End Sub
    End Class

    ''' <summary>COLORREF (0x00BBGGRR) to and from Color.</summary>
    Public NotInheritable Class GdiColor
        Private Sub New()
        End Sub

        Public Shared Function ToColor(ByVal c As Integer) As Color
            Return Drawing.Color.FromArgb(c And &HFF, (c >> 8) And &HFF, (c >> 16) And &HFF)
        End Function

        Public Shared Function FromColor(ByVal c As Color) As Integer
            Return CInt(c.R) Or (CInt(c.G) << 8) Or (CInt(c.B) << 16)
        End Function
    End Class

    ''' <summary>
    ''' The handle table. Handles are small positive Integers whose low four bits are 6, so they
    ''' never equal the low bits of a 16-byte aligned native address that the program keeps in an
    ''' Integer (GetHdc, GetHbitmap); such values are looked up as native objects instead.
    ''' </summary>
    Public NotInheritable Class GdiHandles
        Private Shared ReadOnly table As New Dictionary(Of Integer, GdiObject)
        Private Shared nextId As Integer = 1
        Private Shared ReadOnly sync As New Object

        Private Sub New()
        End Sub

        Public Shared Function Add(ByVal obj As GdiObject) As Integer
            SyncLock sync
                Dim h As Integer = (nextId << 4) Or 6
                nextId += 1
                If nextId >= &H7FFFFFF Then nextId = 1
                table(h) = obj
                obj.Handle = h
                Return h
            End SyncLock
        End Function

        Public Shared Function [Get](ByVal h As Integer) As GdiObject
            If h = 0 Then Return Nothing
            SyncLock sync
                Dim o As GdiObject = Nothing
                If table.TryGetValue(h, o) Then Return o
            End SyncLock
            Return Nothing
        End Function

        Public Shared Sub Remove(ByVal h As Integer)
            SyncLock sync
                table.Remove(h)
            End SyncLock
        End Sub

        ''' <summary>Keeps an object under a value of the caller's choosing (a native address below 2 GB).</summary>
        Public Shared Sub Keep(ByVal h As Integer, ByVal obj As GdiObject)
            SyncLock sync
                obj.Handle = h
                table(h) = obj
            End SyncLock
        End Sub

        ''' <summary>Adds a picture as a new bitmap handle.</summary>
        Public Shared Function AddBitmap(ByVal img As Bitmap, Optional ByVal bitCount As Integer = 0) As Integer
            If img Is Nothing Then Return 0
            If bitCount = 0 Then bitCount = BitCountOf(img.PixelFormat)
            Return Add(New GdiBitmap(img, bitCount))
        End Function

        ''' <summary>
        ''' The bitmap behind a handle: one of this table, or the low bits of a Bitmap.GetHbitmap
        ''' value (kept from then on under that value).
        ''' </summary>
        Public Shared Function GetBitmap(ByVal h As Integer) As GdiBitmap
            Dim o As GdiObject = [Get](h)
            If o IsNot Nothing Then Return TryCast(o, GdiBitmap)
            If h = 0 OrElse (h And &HF) <> 0 Then Return Nothing
            Dim p As IntPtr = NativeAddress.Recover(h, 64, NativeAddress.Kind.ImageObject)
            If p = IntPtr.Zero Then Return Nothing
            Dim img As Bitmap = NativeAddress.WrapImage(p)
            If img Is Nothing Then Return Nothing
            Dim gb As New GdiBitmap(img, 32)
            gb.Foreign = True
            Keep(h, gb)
            Return gb
        End Function

        ''' <summary>
        ''' The device context behind a handle: one made by CreateCompatibleDC, or the low bits of a
        ''' Graphics.GetHdc value (kept from then on under that value while its Graphics has the
        ''' hdc out; Nothing when no live Graphics has).
        ''' </summary>
        Public Shared Function GetDC(ByVal h As Integer) As GdiDC
            Dim o As GdiObject = [Get](h)
            Dim known As GdiDC = TryCast(o, GdiDC)
            If known IsNot Nothing AndAlso (h And &HF) = 0 AndAlso Not NativeAddress.HdcOut(known.Surface) Then
                ' its Graphics gave the hdc back or is gone: the value now comes from another GetHdc
                known.Free()
                Remove(h)
                o = Nothing
            End If
            If o IsNot Nothing Then
                If known IsNot Nothing Then known.Revalidate()
                Return known
            End If
            If h = 0 OrElse (h And &HF) <> 0 Then Return Nothing
            Dim p As IntPtr = NativeAddress.Recover(h, 128, NativeAddress.Kind.GraphicsObject)
            If p = IntPtr.Zero Then Return Nothing
            Dim dc As New GdiDC
            dc.Surface = p
            Keep(h, dc)
            Return dc
        End Function

        ''' <summary>The device context of a Graphics whose hdc the program holds as an IntPtr.</summary>
        Public Shared Function GetDC(ByVal hdc As IntPtr) As GdiDC
            Dim h As Integer = LowBits(hdc)
            If hdc.ToInt64 = h Then Return GetDC(h)
            Dim known As GdiDC = TryCast([Get](h), GdiDC)
            ' one kept under these low bits for another Graphics is forgotten
            If known IsNot Nothing AndAlso known.Surface = hdc Then Return known
            Dim dc As New GdiDC
            dc.Surface = hdc
            Keep(h, dc)
            Return dc
        End Function

        ''' <summary>The low 32 bits of a native value, as the program keeps them.</summary>
        Public Shared Function LowBits(ByVal p As IntPtr) As Integer
            Return CInt((p.ToInt64 << 32) >> 32)
        End Function

        ''' <summary>
        ''' A Bitmap copy of a bitmap handle's picture (what Image.FromHbitmap gives for a GDI
        ''' handle; the handle stays with the caller). Nothing for an unknown handle.
        ''' </summary>
        Public Shared Function ImageFromHbitmap(ByVal hBitmap As Integer, Optional ByVal hPalette As Integer = 0) As Bitmap
            Dim gb As GdiBitmap = GetBitmap(hBitmap)
            If gb Is Nothing OrElse gb.Image Is Nothing Then Return Nothing
            SyncLock gb
                Return CType(gb.Image.Clone(), Bitmap)
            End SyncLock
        End Function

        ''' <summary>Gives a picture the resolution of another (when that one has one).</summary>
        Public Shared Sub SameResolution(ByVal dst As Bitmap, ByVal src As Image)
            If src.HorizontalResolution > 0 AndAlso src.VerticalResolution > 0 Then dst.SetResolution(src.HorizontalResolution, src.VerticalResolution)
        End Sub

        Public Shared Function BitCountOf(ByVal pf As PixelFormat) As Integer
            Select Case pf
                Case PixelFormat.Format1bppIndexed : Return 1
                Case PixelFormat.Format4bppIndexed : Return 4
                Case PixelFormat.Format8bppIndexed : Return 8
                Case PixelFormat.Format16bppArgb1555, PixelFormat.Format16bppGrayScale, PixelFormat.Format16bppRgb555, PixelFormat.Format16bppRgb565 : Return 16
                Case PixelFormat.Format24bppRgb : Return 24
                Case PixelFormat.Format48bppRgb : Return 48
                Case PixelFormat.Format64bppArgb, PixelFormat.Format64bppPArgb : Return 64
                Case Else : Return 32
            End Select
        End Function

        Public Shared Function FormatOf(ByVal bitCount As Integer) As PixelFormat
            Select Case bitCount
                Case 1 : Return PixelFormat.Format1bppIndexed
                Case 4 : Return PixelFormat.Format4bppIndexed
                Case 8 : Return PixelFormat.Format8bppIndexed
                Case 16 : Return PixelFormat.Format16bppRgb555
                Case 32 : Return PixelFormat.Format32bppRgb
                Case Else : Return PixelFormat.Format24bppRgb
            End Select
        End Function
    End Class

End Namespace
