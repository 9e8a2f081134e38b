' Stands in for gdi32.dll (and msimg32's AlphaBlend) as the program calls it: pens, brushes, fonts,
' regions, bitmaps and DIB sections, memory device contexts, lines, rectangles, ellipses, arcs,
' polygons, text, flood fill, blits and stretch blits, ROP2 and the other DC modes, enhanced
' metafiles. Each Shared function is one export under its own name; the program's Declares are
' pointed at them. Handles are those of GdiHandles; a device context is a memory DC of this table
' or the low bits of a Graphics.GetHdc value, drawn on through Graphics.FromHdc.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.IO
Imports System.Text

Namespace FreePhotomasterPro.NET

    Public NotInheritable Class Gdi32

        Private Sub New()
        End Sub

        Private Shared Function DC(ByVal hdc As Integer) As GdiDC
            Return GdiHandles.GetDC(hdc)
        End Function

        '==================================================================== objects

        Public Shared Function CreatePen(ByVal nPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
            Return GdiHandles.Add(New GdiPen With {.Style = nPenStyle, .Width = nWidth, .Color = crColor})
        End Function

        ''' <summary>ExtCreatePen: style (with end cap and join bits), width, brush colour, and user dash lengths.</summary>
        Public Shared Function ExtCreatePen(ByVal dwPenStyle As Integer, ByVal dwWidth As Integer, ByVal lbStyle As Integer, ByVal lbColor As Integer, ByVal lbHatch As Integer, ByVal dashes() As Integer) As Integer
            Dim p As New GdiPen With {.Style = (dwPenStyle And &HF) Or (dwPenStyle And &HF0000), .Width = dwWidth, .Color = lbColor, .EndCap = dwPenStyle And &HF00, .Join = dwPenStyle And &HF000}
            ' lbHatch is not used, and a hatched or pattern lbStyle gives a plain pen of lbColor,
            ' unlike gdi32, where a geometric pen strokes with the brush's hatch or pattern; only
            ' lbStyle 1 (BS_NULL) is honoured, as the null pen style 5.
            If lbStyle = 1 Then p.Style = 5
            If dashes IsNot Nothing AndAlso dashes.Length > 0 Then
                Dim w As Single = Math.Max(1, dwWidth)
                p.Dashes = dashes.Select(Function(d) Math.Max(0.1F, d / w)).ToArray()
            End If
            Return GdiHandles.Add(p)
        End Function

        Public Shared Function CreateSolidBrush(ByVal crColor As Integer) As Integer
            Return GdiHandles.Add(New GdiBrush With {.Style = 0, .Color = crColor})
        End Function

        Public Shared Function CreateHatchBrush(ByVal nIndex As Integer, ByVal crColor As Integer) As Integer
            Return GdiHandles.Add(New GdiBrush With {.Style = 2, .Color = crColor, .Hatch = nIndex})
        End Function

        ''' <summary>CreateBrushIndirect from the LOGBRUSH style, colour and hatch.</summary>
        Public Shared Function CreateBrushIndirect(ByVal lbStyle As Integer, ByVal lbColor As Integer, ByVal lbHatch As Integer) As Integer
            Dim b As New GdiBrush With {.Style = lbStyle, .Color = lbColor, .Hatch = lbHatch}
            ' Style 5 is BS_DIBPATTERN, whose lbHatch in gdi32 is a memory handle to a packed DIB;
            ' here it is looked up as a bitmap handle like style 3 (BS_PATTERN), and both end up
            ' as style 3.
            If lbStyle = 3 OrElse lbStyle = 5 Then
                ' a pattern brush: lbHatch is a bitmap handle
                Dim gb As GdiBitmap = GdiHandles.GetBitmap(lbHatch)
                If gb IsNot Nothing Then b.Pattern = CType(gb.Image.Clone(), Bitmap)
                b.Style = 3
            End If
            Return GdiHandles.Add(b)
        End Function

        Public Shared Function GetStockObject(ByVal nIndex As Integer) As Integer
            Return GdiStock.Get(nIndex)
        End Function

        ''' <summary>CreateFontA: height (negative: character height) in pixels, escapement, weight, italic, underline, strike-out, face.</summary>
        Public Shared Function CreateFontA(ByVal nHeight As Integer, ByVal nWidth As Integer, ByVal nEscapement As Integer, ByVal nOrientation As Integer, ByVal fnWeight As Integer, ByVal fdwItalic As Integer, ByVal fdwUnderline As Integer, ByVal fdwStrikeOut As Integer, ByVal fdwCharSet As Integer, ByVal fdwOutputPrecision As Integer, ByVal fdwClipPrecision As Integer, ByVal fdwQuality As Integer, ByVal fdwPitchAndFamily As Integer, ByVal lpszFace As String) As Integer
            Dim style As FontStyle = FontStyle.Regular
            If fnWeight >= 600 Then style = style Or FontStyle.Bold
            If fdwItalic <> 0 Then style = style Or FontStyle.Italic
            If fdwUnderline <> 0 Then style = style Or FontStyle.Underline
            If fdwStrikeOut <> 0 Then style = style Or FontStyle.Strikeout
            ' nWidth, nOrientation, the character set, precision, quality and pitch are ignored,
            ' and any weight below 600 is regular; gdi32's font mapper takes all of them into
            ' account.
            Dim px As Single = Math.Abs(nHeight)
            ' A height of 0 gives 12 pixels here, where gdi32 chooses its own default size.
            If px = 0 Then px = 12
            ' A positive height is the cell height in gdi32 (character height plus internal
            ' leading); here it is only approximated by taking 85 percent of it as the em size, so
            ' 20 gives 17 pixels.
            If nHeight > 0 Then px *= 0.85F
            Dim face As String = If(String.IsNullOrEmpty(lpszFace), SystemFonts.DefaultFont.FontFamily.Name, lpszFace.TrimEnd(ChrW(0)))
            Dim fnt As Font
            Try
                fnt = New Font(face, px, style, GraphicsUnit.Pixel)
            Catch
                fnt = New Font(SystemFonts.DefaultFont.FontFamily, px, style, GraphicsUnit.Pixel)
            End Try
            Return GdiHandles.Add(New GdiFont With {.Font = fnt, .Escapement = nEscapement, .Height = nHeight})
        End Function

        Public Shared Function CreateRectRgn(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            Return GdiHandles.Add(New GdiRegion With {.Region = New Region(Drawing.Rectangle.FromLTRB(Math.Min(X1, X2), Math.Min(Y1, Y2), Math.Max(X1, X2), Math.Max(Y1, Y2)))})
        End Function

        Public Shared Function CreatePolygonRgn(ByRef lpPoint As Point, ByVal nCount As Integer, ByVal nPolyFillMode As Integer) As Integer
            Dim pts() As Point = RefArray.Read(lpPoint, nCount)
            Dim path As New GraphicsPath(If(nPolyFillMode = 2, FillMode.Winding, FillMode.Alternate))
            If pts.Length >= 3 Then path.AddPolygon(pts)
            Return GdiHandles.Add(New GdiRegion With {.Region = New Region(path)})
        End Function

        ''' <summary>CombineRgn: RGN_AND 1, RGN_OR 2, RGN_XOR 3, RGN_DIFF 4, RGN_COPY 5. Returns the region kind (NULLREGION 1, COMPLEXREGION 3).</summary>
        Public Shared Function CombineRgn(ByVal hDestRgn As Integer, ByVal hSrcRgn1 As Integer, ByVal hSrcRgn2 As Integer, ByVal nCombineMode As Integer) As Integer
            Dim d As GdiRegion = TryCast(GdiHandles.Get(hDestRgn), GdiRegion)
            Dim a As GdiRegion = TryCast(GdiHandles.Get(hSrcRgn1), GdiRegion)
            Dim b As GdiRegion = TryCast(GdiHandles.Get(hSrcRgn2), GdiRegion)
            If d Is Nothing OrElse a Is Nothing Then Return 0
            Dim r As Region = a.Region.Clone()
            If nCombineMode <> 5 Then
                If b Is Nothing Then Return 0
                Select Case nCombineMode
                    Case 1 : r.Intersect(b.Region)
                    Case 2 : r.Union(b.Region)
                    Case 3 : r.Xor(b.Region)
                    Case 4 : r.Exclude(b.Region)
                End Select
            End If
            d.Region.Dispose()
            d.Region = r
            Using bm As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bm)
                ' Only NULLREGION (1) or COMPLEXREGION (3) comes back; gdi32 returns SIMPLEREGION
                ' (2) when the result is a single rectangle.
                Return If(r.IsEmpty(g), 1, 3)
            End Using
        End Function

        ''' <summary>Deletes a pen, brush, font, region, bitmap or palette (stock objects stay). Nonzero when it existed.</summary>
        Public Shared Function DeleteObject(ByVal hObject As Integer) As Integer
            Dim o As GdiObject = GdiHandles.Get(hObject)
            If o Is Nothing Then
                If hObject = 0 OrElse (hObject And &HF) <> 0 Then Return 0
                ' a Bitmap.GetHbitmap value not seen before (not one just deleted: it is not read again)
                SyncLock freedForeign
                    If freedForeign.Contains(hObject) Then Return 0
                End SyncLock
                Dim gb As GdiBitmap = GdiHandles.GetBitmap(hObject)
                If gb Is Nothing Then Return 0
                o = gb
            End If
            If o.Stock OrElse TypeOf o Is GdiDC Then Return 1
            Dim foreign As Boolean = TypeOf o Is GdiBitmap AndAlso CType(o, GdiBitmap).Foreign
            o.Free()
            GdiHandles.Remove(hObject)
            If foreign Then
                SyncLock freedForeign
                    freedForeign.Add(hObject)
                    freedOrder.Enqueue(hObject)
                    If freedOrder.Count > 64 Then freedForeign.Remove(freedOrder.Dequeue())
                End SyncLock
            End If
            Return 1
        End Function

        Private Shared ReadOnly freedForeign As New HashSet(Of Integer)
        Private Shared ReadOnly freedOrder As New Queue(Of Integer)

        Public Shared Function DeleteObject(ByVal hObject As IntPtr) As Integer
            Return DeleteObject(GdiHandles.LowBits(hObject))
        End Function

        '==================================================================== bitmaps

        ''' <summary>
        ''' A DIB section of width x height (height negative: top-down) and bitCount bits. ppvBits
        ''' gets a handle standing for its memory (CopyMemory and CopyMemoryUpSideDown write there).
        ''' </summary>
        Public Shared Function CreateDIBSection(ByVal hdc As Integer, ByVal width As Integer, ByVal height As Integer, ByVal bitCount As Integer, ByVal xPelsPerMeter As Integer, ByVal yPelsPerMeter As Integer, ByVal iUsage As Integer, ByRef ppvBits As Integer) As Integer
            If width <= 0 OrElse height = 0 Then
                ppvBits = 0
                Return 0
            End If
            Dim bits As Integer = If(bitCount <= 0, 24, bitCount)
            Dim pf As PixelFormat = GdiHandles.FormatOf(bits)
            Dim b As Bitmap
            Try
                b = New Bitmap(width, Math.Abs(height), pf)
            Catch
                ppvBits = 0
                Return 0
            End Try
            If (pf And PixelFormat.Indexed) = 0 AndAlso bits <> 16 Then
                Using g As Graphics = Graphics.FromImage(b)
                    g.Clear(Color.Black)
                End Using
            End If
            If xPelsPerMeter > 0 AndAlso yPelsPerMeter > 0 Then b.SetResolution(xPelsPerMeter, yPelsPerMeter)
            Dim gb As New GdiBitmap(b, bits) With {.BottomUp = height > 0}
            Dim h As Integer = GdiHandles.Add(gb)
            gb.BitsHandle = GdiHandles.Add(New GdiMemory With {.Owner = gb})
            ppvBits = gb.BitsHandle
            Return h
        End Function

        Public Shared Function CreateCompatibleBitmap(ByVal hdc As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Integer
            If nWidth <= 0 OrElse nHeight <= 0 Then Return 0
            ' The bitmap is always 24 bits per pixel, whereas gdi32 takes the format of hdc, which
            ' for a new memory DC still holding its default bitmap gives a monochrome bitmap.
            Dim b As New Bitmap(nWidth, nHeight, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.Black)
            End Using
            Return GdiHandles.AddBitmap(b, 24)
        End Function

        ''' <summary>GetObject for a bitmap: type 0, size, row bytes, 1 plane, bits per pixel, memory handle.</summary>
        Public Shared Function GetObjectA(ByVal hObject As Integer, ByVal nCount As Integer, ByRef bmType As Integer, ByRef bmWidth As Integer, ByRef bmHeight As Integer,
                                          ByRef bmWidthBytes As Integer, ByRef bmPlanes As Integer, ByRef bmBitsPixel As Integer, ByRef bmBits As Integer) As Integer
            ' Only bitmaps are answered: a pen, brush, font or palette handle gives 0 here, while
            ' gdi32 fills the matching LOGPEN, LOGBRUSH or LOGFONT, or the palette's entry count.
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hObject)
            If gb Is Nothing OrElse gb.Image Is Nothing Then Return 0
            bmType = 0
            bmWidth = gb.Width
            bmHeight = gb.Height
            bmWidthBytes = gb.Stride
            bmPlanes = 1
            bmBitsPixel = gb.BitCount
            bmBits = gb.BitsHandle
            Return If(nCount > 0, Math.Min(nCount, 24), 24)
        End Function

        ''' <summary>Sets colours of the palette of the DIB selected into a DC (entries with rgbRed, rgbGreen, rgbBlue).</summary>
        Public Shared Function SetDIBColorTable(Of T)(ByVal hdc As Integer, ByVal iStart As Integer, ByVal cEntries As Integer, ByRef pcRGBQuad As T) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing OrElse Not d.IsMemory Then Return 0
            Dim gb As GdiBitmap = d.Bitmap
            If gb Is Nothing OrElse (gb.Image.PixelFormat And PixelFormat.Indexed) = 0 Then Return 0
            Dim entries() As T = RefArray.Read(pcRGBQuad, cEntries)
            Dim pal As ColorPalette = gb.Image.Palette
            Dim n As Integer = 0
            For i As Integer = 0 To entries.Length - 1
                Dim k As Integer = iStart + i
                If k >= pal.Entries.Length Then Exit For
                Dim e As Object = entries(i)
                pal.Entries(k) = Color.FromArgb(CInt(e.rgbRed), CInt(e.rgbGreen), CInt(e.rgbBlue))
                n += 1
            Next
            gb.Image.Palette = pal
            Return n
        End Function

        '==================================================================== device contexts

        ''' <summary>A memory DC (holding a 1 x 1 bitmap until one is selected).</summary>
        Public Shared Function CreateCompatibleDC(ByVal hdc As Integer) As Integer
            Return GdiHandles.Add(New GdiDC)
        End Function

        Public Shared Function CreateCompatibleDC(ByVal hdc As IntPtr) As Integer
            Return CreateCompatibleDC(0)
        End Function

        Public Shared Function DeleteDC(ByVal hdc As Integer) As Integer
            Dim d As GdiDC = TryCast(GdiHandles.Get(hdc), GdiDC)
            If d Is Nothing Then Return 0
            d.Free()
            If d.IsMemory OrElse d.Owner IsNot Nothing Then GdiHandles.Remove(hdc)
            Return 1
        End Function

        ''' <summary>Selects a bitmap, pen, brush, font or region; returns the one it replaces (for a region: its kind).</summary>
        Public Shared Function SelectObject(ByVal hdc As Integer, ByVal hObject As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim o As GdiObject = GdiHandles.Get(hObject)
            If o Is Nothing Then o = GdiHandles.GetBitmap(hObject)
            If o Is Nothing Then Return 0
            Dim old As Integer
            SyncLock d
                ' A bitmap is taken even if another DC already holds it, whereas gdi32 refuses to
                ' select a bitmap into a second DC at the same time.
                If TypeOf o Is GdiBitmap Then
                    old = d.BitmapHandle
                    d.BitmapHandle = hObject
                ElseIf TypeOf o Is GdiPen Then
                    old = d.PenHandle
                    d.PenHandle = hObject
                ElseIf TypeOf o Is GdiBrush Then
                    old = d.BrushHandle
                    d.BrushHandle = hObject
                ElseIf TypeOf o Is GdiFont Then
                    old = d.FontHandle
                    d.FontHandle = hObject
                ElseIf TypeOf o Is GdiRegion Then
                    Return SelectClipRgn(hdc, hObject)
                ElseIf TypeOf o Is GdiPalette Then
                    old = d.PaletteHandle
                    d.PaletteHandle = hObject
                End If
            End SyncLock
            Return old
        End Function

        Public Shared Function SelectClipRgn(ByVal hdc As Integer, ByVal hRgn As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            If d.Clip IsNot Nothing Then d.Clip.Dispose()
            d.Clip = Nothing
            Dim r As GdiRegion = TryCast(GdiHandles.Get(hRgn), GdiRegion)
            If r Is Nothing Then Return 2
            d.Clip = r.Region.Clone()
            ' Any selected region is reported as COMPLEXREGION (3), even a single rectangle or an
            ' empty one, where gdi32 returns the region's actual kind.
            Return 3
        End Function

        Public Shared Function ExcludeClipRect(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            If d.Clip Is Nothing Then d.Clip = New Region(New Drawing.Rectangle(-100000, -100000, 200000, 200000))
            d.Clip.Exclude(Drawing.Rectangle.FromLTRB(X1, Y1, X2, Y2))
            ' Always COMPLEXREGION here; gdi32 returns the kind of the resulting clip region.
            Return 3
        End Function

        Public Shared Function SetROP2(ByVal hdc As Integer, ByVal nDrawMode As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim old As Integer = d.Rop2
            If nDrawMode >= 1 AndAlso nDrawMode <= 16 Then d.Rop2 = nDrawMode
            Return old
        End Function

        Public Shared Function GetROP2(ByVal hdc As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            Return If(d Is Nothing, 0, d.Rop2)
        End Function

        Public Shared Function SetBkMode(ByVal hdc As Integer, ByVal nBkMode As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim old As Integer = d.BkMode
            d.BkMode = nBkMode
            Return old
        End Function

        Public Shared Function SetBkColor(ByVal hdc As Integer, ByVal crColor As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return -1
            Dim old As Integer = d.BkColor
            d.BkColor = crColor
            Return old
        End Function

        Public Shared Function SetTextColor(ByVal hdc As Integer, ByVal crColor As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return -1
            Dim old As Integer = d.TextColor
            d.TextColor = crColor
            Return old
        End Function

        Public Shared Function SetTextAlign(ByVal hdc As Integer, ByVal wFlags As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return -1
            Dim old As Integer = d.TextAlign
            d.TextAlign = wFlags
            Return old
        End Function

        Public Shared Function SetStretchBltMode(ByVal hdc As Integer, ByVal nStretchMode As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim old As Integer = d.StretchMode
            d.StretchMode = nStretchMode
            Return old
        End Function

        Public Shared Function SetBrushOrgEx(ByVal hdc As Integer, ByVal nXOrg As Integer, ByVal nYOrg As Integer, ByVal lppt As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            ' lppt is ignored and the previous origin is not written out, unlike gdi32, which
            ' stores it there when lppt is not null.
            d.BrushOrgX = nXOrg
            d.BrushOrgY = nYOrg
            Return 1
        End Function

        Public Shared Function SetMapMode(ByVal hdc As Integer, ByVal nMapMode As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim old As Integer = d.MapMode
            d.MapMode = nMapMode
            Return old
        End Function

        Public Shared Function SetPolyFillMode(ByVal hdc As Integer, ByVal iPolyFillMode As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim old As Integer = d.PolyFillMode
            d.PolyFillMode = iPolyFillMode
            Return old
        End Function

        '==================================================================== lines and shapes

        Private Shared Function PenOf(ByVal d As GdiDC) As GdiPen
            Dim p As GdiPen = d.Pen
            If p Is Nothing Then p = TryCast(GdiHandles.Get(GdiStock.Get(7)), GdiPen)
            Return p
        End Function

        Private Shared Function Grow(ByVal r As Drawing.Rectangle, ByVal p As GdiPen) As Drawing.Rectangle
            Dim w As Integer = If(p Is Nothing, 1, Math.Max(1, p.Width))
            r.Inflate(w + 1, w + 1)
            Return r
        End Function

        Public Shared Function MoveToEx(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByRef lpPoint As Point) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            lpPoint = New Point(d.PosX, d.PosY)
            d.PosX = x
            d.PosY = y
            Return 1
        End Function

        Public Shared Function MoveToEx(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal lpPoint As Integer) As Integer
            Dim dummy As Point
            ' This overload never reports the old position, even for a nonzero lpPoint, where
            ' gdi32 writes it to that address.
            Return MoveToEx(hdc, x, y, dummy)
        End Function

        ''' <summary>A line from the current position to (x, y), the end pixel left out; the position moves there.</summary>
        Public Shared Function LineTo(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim p As GdiPen = PenOf(d)
            Dim x0 As Integer = d.PosX, y0 As Integer = d.PosY
            d.PosX = x
            d.PosY = y
            If p.IsNull Then Return 1
            Dim bounds As Drawing.Rectangle = Grow(Drawing.Rectangle.FromLTRB(Math.Min(x0, x), Math.Min(y0, y), Math.Max(x0, x), Math.Max(y0, y)), p)
            d.Draw(bounds, Sub(g)
                               Using pen As Pen = p.MakePen()
                                   If p.Width <= 1 AndAlso (p.Style And &HF) = 0 Then
                                       ' one pixel wide: GDI leaves the last pixel out
                                       Dim dx As Integer = x - x0, dy As Integer = y - y0
                                       Dim n As Integer = Math.Max(Math.Abs(dx), Math.Abs(dy))
                                       If n = 0 Then Return
                                       Dim ex As Single = x0 + dx * (n - 1) / CSng(n), ey As Single = y0 + dy * (n - 1) / CSng(n)
                                       If n = 1 Then
                                           g.FillRectangle(New SolidBrush(pen.Color), x0, y0, 1, 1)
                                       Else
                                           g.DrawLine(pen, x0, y0, ex, ey)
                                       End If
                                   Else
                                       g.DrawLine(pen, x0, y0, x, y)
                                   End If
                               End Using
                           End Sub)
            Return 1
        End Function

        Public Shared Function Polyline(ByVal hdc As Integer, ByRef lpPoint As Point, ByVal nCount As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing OrElse nCount < 2 Then Return 0
            Dim pts() As Point = RefArray.Read(lpPoint, nCount)
            Dim p As GdiPen = PenOf(d)
            If p.IsNull Then Return 1
            d.Draw(Grow(Bounds(pts), p), Sub(g)
                                             Using pen As Pen = p.MakePen()
                                                 g.DrawLines(pen, pts)
                                             End Using
                                         End Sub)
            Return 1
        End Function

        Public Shared Function PolyBezier(ByVal hdc As Integer, ByRef lpPoint As Point, ByVal nCount As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing OrElse nCount < 4 Then Return 0
            Dim pts() As Point = RefArray.Read(lpPoint, nCount)
            Dim p As GdiPen = PenOf(d)
            If p.IsNull Then Return 1
            d.Draw(Grow(Bounds(pts), p), Sub(g)
                                             Using pen As Pen = p.MakePen()
                                                 g.DrawBeziers(pen, pts.Take(1 + ((pts.Length - 1) \ 3) * 3).ToArray())
                                             End Using
                                         End Sub)
            Return 1
        End Function

        Private Shared Function Bounds(ByVal pts() As Point) As Drawing.Rectangle
            Dim l As Integer = pts.Min(Function(q) q.X), t As Integer = pts.Min(Function(q) q.Y)
            Dim r As Integer = pts.Max(Function(q) q.X), b As Integer = pts.Max(Function(q) q.Y)
            Return Drawing.Rectangle.FromLTRB(l, t, r + 1, b + 1)
        End Function

        ''' <summary>Fills a shape with the DC's brush and outlines it with its pen.</summary>
        Private Shared Function Shape(ByVal d As GdiDC, ByVal bounds As Drawing.Rectangle, ByVal path As GraphicsPath, ByVal outline As Boolean) As Integer
            Dim p As GdiPen = PenOf(d)
            Dim br As GdiBrush = d.Brush
            d.Draw(Grow(bounds, p), Sub(g)
                                        If br IsNot Nothing AndAlso Not br.IsNull Then
                                            Using b As Brush = br.MakeBrush(d)
                                                g.FillPath(b, path)
                                            End Using
                                        End If
                                        If outline AndAlso Not p.IsNull Then
                                            Using pen As Pen = p.MakePen()
                                                g.DrawPath(pen, path)
                                            End Using
                                        End If
                                    End Sub)
            path.Dispose()
            Return 1
        End Function

        ''' <summary>Rectangle (left, top, right, bottom; right and bottom left out).</summary>
        Public Shared Function Rectangle(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim r As Drawing.Rectangle = Drawing.Rectangle.FromLTRB(Math.Min(X1, X2), Math.Min(Y1, Y2), Math.Max(X1, X2), Math.Max(Y1, Y2))
            If r.Width < 1 OrElse r.Height < 1 Then Return 1
            Dim path As New GraphicsPath
            Dim pw As Integer = Math.Max(1, PenOf(d).Width)
            If pw <= 1 Then
                path.AddRectangle(New Drawing.Rectangle(r.X, r.Y, r.Width - 1, r.Height - 1))
            Else
                path.AddRectangle(New RectangleF(r.X + pw / 2.0F - 0.5F, r.Y + pw / 2.0F - 0.5F, r.Width - pw, r.Height - pw))
            End If
            Return Shape(d, r, path, True)
        End Function

        Public Shared Function Ellipse(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim r As Drawing.Rectangle = Drawing.Rectangle.FromLTRB(Math.Min(X1, X2), Math.Min(Y1, Y2), Math.Max(X1, X2), Math.Max(Y1, Y2))
            If r.Width < 1 OrElse r.Height < 1 Then Return 1
            Dim path As New GraphicsPath
            path.AddEllipse(New Drawing.Rectangle(r.X, r.Y, r.Width - 1, r.Height - 1))
            Return Shape(d, r, path, True)
        End Function

        Public Shared Function Polygon(ByVal hdc As Integer, ByRef lpPoint As Point, ByVal nCount As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing OrElse nCount < 2 Then Return 0
            Dim pts() As Point = RefArray.Read(lpPoint, nCount)
            Dim path As New GraphicsPath(If(d.PolyFillMode = 2, FillMode.Winding, FillMode.Alternate))
            path.AddPolygon(pts)
            Return Shape(d, Bounds(pts), path, True)
        End Function

        Private Shared Function Angle(ByVal cx As Double, ByVal cy As Double, ByVal x As Integer, ByVal y As Integer, ByVal rx As Double, ByVal ry As Double) As Double
            Return Math.Atan2((y - cy) / Math.Max(ry, 0.5), (x - cx) / Math.Max(rx, 0.5)) * 180 / Math.PI
        End Function

        ''' <summary>An arc of the ellipse in X1..Y2, counter-clockwise from the ray through (X3, Y3) to the ray through (X4, Y4).</summary>
        Public Shared Function Arc(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal X3 As Integer, ByVal Y3 As Integer, ByVal X4 As Integer, ByVal Y4 As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim r As Drawing.Rectangle = Drawing.Rectangle.FromLTRB(Math.Min(X1, X2), Math.Min(Y1, Y2), Math.Max(X1, X2), Math.Max(Y1, Y2))
            If r.Width < 2 OrElse r.Height < 2 Then Return 1
            Dim cx As Double = r.X + r.Width / 2.0, cy As Double = r.Y + r.Height / 2.0
            Dim a1 As Double = Angle(cx, cy, X3, Y3, r.Width / 2.0, r.Height / 2.0)
            Dim a2 As Double = Angle(cx, cy, X4, Y4, r.Width / 2.0, r.Height / 2.0)
            Dim sweep As Double = ((a1 - a2) Mod 360 + 360) Mod 360
            If sweep = 0 Then sweep = 360
            Dim p As GdiPen = PenOf(d)
            If p.IsNull Then Return 1
            d.Draw(Grow(r, p), Sub(g)
                                   Using pen As Pen = p.MakePen()
                                       g.DrawArc(pen, New Drawing.Rectangle(r.X, r.Y, r.Width - 1, r.Height - 1), CSng(a1), CSng(-sweep))
                                   End Using
                               End Sub)
            Return 1
        End Function

        Public Shared Function SetPixelV(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            d.Paint(Sub(g)
                        Using b As New SolidBrush(GdiColor.ToColor(crColor))
                            g.FillRectangle(b, x, y, 1, 1)
                        End Using
                    End Sub)
            Return 1
        End Function

        Public Shared Function SetPixel(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer) As Integer
            SetPixelV(hdc, x, y, crColor)
            ' crColor is returned as requested, even when hdc is unknown; gdi32 returns the colour
            ' actually set, which can be a nearer match on a palette or low-depth surface, and -1
            ' on failure.
            Return crColor
        End Function

        Public Shared Function GetPixel(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return -1
            Using b As Bitmap = d.ReadArea(New Drawing.Rectangle(x, y, 1, 1))
                If b Is Nothing Then Return -1
                Return GdiColor.FromColor(b.GetPixel(0, 0))
            End Using
        End Function

        Public Shared Function FillRgn(ByVal hdc As Integer, ByVal hRgn As Integer, ByVal hBrush As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            Dim r As GdiRegion = TryCast(GdiHandles.Get(hRgn), GdiRegion)
            Dim br As GdiBrush = TryCast(GdiHandles.Get(hBrush), GdiBrush)
            If d Is Nothing OrElse r Is Nothing OrElse br Is Nothing OrElse br.IsNull Then Return 0
            Dim bounds As Drawing.Rectangle
            Using bm As New Bitmap(1, 1), g0 As Graphics = Graphics.FromImage(bm)
                bounds = Drawing.Rectangle.Ceiling(r.Region.GetBounds(g0))
            End Using
            d.Draw(bounds, Sub(g)
                               Using b As Brush = br.MakeBrush(d)
                                   g.FillRegion(b, r.Region)
                               End Using
                           End Sub)
            Return 1
        End Function

        ''' <summary>Fills an area with the DC's brush: FLOODFILLBORDER (0) up to pixels of crColor, FLOODFILLSURFACE (1) the pixels of crColor.</summary>
        Public Shared Function ExtFloodFill(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer, ByVal wFillType As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim br As GdiBrush = d.Brush
            If br Is Nothing OrElse br.IsNull Then Return 0
            Dim s As Size = d.SurfaceSize()
            ' Surfaces wider than 16384 pixels make the fill fail here (0), a limit gdi32 does not
            ' have.
            If s.Width > 16384 OrElse x < 0 OrElse y < 0 OrElse x >= s.Width OrElse y >= s.Height Then Return 0
            Dim area As New Drawing.Rectangle(0, 0, s.Width, s.Height)
            Dim px As Bitmap = d.ReadArea(area)
            If px Is Nothing Then Return 0
            Dim w As Integer = s.Width, h As Integer = s.Height
            Dim bd As BitmapData = px.LockBits(area, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim data(bd.Stride * h - 1) As Byte
            Runtime.InteropServices.Marshal.Copy(bd.Scan0, data, 0, data.Length)
            px.UnlockBits(bd)
            Dim target As Color = GdiColor.ToColor(crColor)
            Dim stride As Integer = bd.Stride
            Dim match As Func(Of Integer, Integer, Boolean) = Function(xx, yy)
                                                                  Dim o As Integer = yy * stride + xx * 4
                                                                  Dim same As Boolean = data(o + 2) = target.R AndAlso data(o + 1) = target.G AndAlso data(o) = target.B
                                                                  Return If(wFillType = 0, Not same, same)
                                                              End Function
            If Not match(x, y) Then
                px.Dispose()
                Return 0
            End If
            Dim mask(w * h - 1) As Boolean
            Dim stack As New Stack(Of Point)
            stack.Push(New Point(x, y))
            While stack.Count > 0
                Dim p As Point = stack.Pop()
                Dim lx As Integer = p.X
                While lx > 0 AndAlso Not mask(p.Y * w + lx - 1) AndAlso match(lx - 1, p.Y)
                    lx -= 1
                End While
                Dim rx As Integer = p.X
                While rx < w - 1 AndAlso Not mask(p.Y * w + rx + 1) AndAlso match(rx + 1, p.Y)
                    rx += 1
                End While
                For xx As Integer = lx To rx
                    mask(p.Y * w + xx) = True
                    If p.Y > 0 AndAlso Not mask((p.Y - 1) * w + xx) AndAlso match(xx, p.Y - 1) Then stack.Push(New Point(xx, p.Y - 1))
                    If p.Y < h - 1 AndAlso Not mask((p.Y + 1) * w + xx) AndAlso match(xx, p.Y + 1) Then stack.Push(New Point(xx, p.Y + 1))
                Next
            End While
            px.Dispose()
            Using region As New Region(New Drawing.Rectangle(0, 0, 0, 0))
                For yy As Integer = 0 To h - 1
                    Dim xx As Integer = 0
                    While xx < w
                        If mask(yy * w + xx) Then
                            Dim x0 As Integer = xx
                            While xx < w AndAlso mask(yy * w + xx)
                                xx += 1
                            End While
                            region.Union(New Drawing.Rectangle(x0, yy, xx - x0, 1))
                        Else
                            xx += 1
                        End If
                    End While
                Next
                d.Paint(Sub(g)
                            Using b As Brush = br.MakeBrush(d)
                                g.FillRegion(b, region)
                            End Using
                        End Sub)
            End Using
            Return 1
        End Function

        '==================================================================== blits

        Public Shared Function BitBlt(ByVal hDestDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
            Dim d As GdiDC = DC(hDestDC)
            If d Is Nothing Then Return 0
            Return If(d.Blt(x, y, nWidth, nHeight, DC(hSrcDC), xSrc, ySrc, nWidth, nHeight, dwRop), 1, 0)
        End Function

        Public Shared Function StretchBlt(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal dwRop As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Return If(d.Blt(x, y, nWidth, nHeight, DC(hSrcDC), xSrc, ySrc, nSrcWidth, nSrcHeight, dwRop), 1, 0)
        End Function

        Public Shared Function PatBlt(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal dwRop As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Return If(d.Blt(x, y, nWidth, nHeight, Nothing, 0, 0, 0, 0, dwRop), 1, 0)
        End Function

        ''' <summary>
        ''' AlphaBlend: blendFunction holds BlendOp, BlendFlags, SourceConstantAlpha and AlphaFormat
        ''' in its four bytes (AC_SRC_ALPHA: the source's own alpha counts as well).
        ''' </summary>
        Public Shared Function AlphaBlend(ByVal hdcDest As Integer, ByVal xDest As Integer, ByVal yDest As Integer, ByVal wDest As Integer, ByVal hDest As Integer, ByVal hdcSrc As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal wSrc As Integer, ByVal hSrc As Integer, ByVal blendFunction As Integer) As Integer
            Dim d As GdiDC = DC(hdcDest), s As GdiDC = DC(hdcSrc)
            If d Is Nothing OrElse s Is Nothing Then Return 0
            Dim alpha As Single = ((blendFunction >> 16) And &HFF) / 255.0F
            Dim useSrcAlpha As Boolean = ((blendFunction >> 24) And &HFF) <> 0
            Dim owned As Boolean
            Dim img As Bitmap = s.SourceImage(New Drawing.Rectangle(xSrc, ySrc, wSrc, hSrc), owned)
            If img Is Nothing Then Return 0
            Try
                Using ia As New ImageAttributes
                    Dim cm As New ColorMatrix With {.Matrix33 = alpha}
                    ia.SetColorMatrix(cm)
                    Dim src As Image = img
                    Dim tmp As Bitmap = Nothing
                    Dim sx As Integer = xSrc, sy As Integer = ySrc
                    If Not useSrcAlpha AndAlso Image.IsAlphaPixelFormat(img.PixelFormat) Then
                        tmp = New Bitmap(wSrc, hSrc, PixelFormat.Format24bppRgb)
                        Using tg As Graphics = Graphics.FromImage(tmp)
                            tg.DrawImage(img, New Drawing.Rectangle(0, 0, wSrc, hSrc), xSrc, ySrc, wSrc, hSrc, GraphicsUnit.Pixel)
                        End Using
                        src = tmp
                        sx = 0 : sy = 0
                    End If
                    d.Paint(Sub(g)
                                g.InterpolationMode = If(d.StretchMode = 4, InterpolationMode.HighQualityBicubic, InterpolationMode.NearestNeighbor)
                                g.DrawImage(src, New Drawing.Rectangle(xDest, yDest, wDest, hDest), sx, sy, wSrc, hSrc, GraphicsUnit.Pixel, ia)
                            End Sub)
                    If tmp IsNot Nothing Then tmp.Dispose()
                End Using
            Finally
                If owned Then img.Dispose()
            End Try
            Return 1
        End Function

        '==================================================================== text

        Private Shared Function FontOf(ByVal d As GdiDC) As GdiFont
            Dim f As GdiFont = d.Font
            If f Is Nothing OrElse f.Font Is Nothing Then f = TryCast(GdiHandles.Get(GdiStock.Get(13)), GdiFont)
            Return f
        End Function

        ''' <summary>The first count bytes (in the ANSI code page) of a string, as the A functions take it; count -1: all.</summary>
        Public Shared Function AnsiPrefix(ByVal s As String, ByVal count As Integer) As String
            If s Is Nothing Then Return ""
            s = s.TrimEnd(ChrW(0))
            If count < 0 Then Return s
            Dim enc As Encoding = TiffStructure.AnsiEncoding
            Dim bytes As Integer = 0
            Dim i As Integer = 0
            While i < s.Length
                Dim n As Integer = enc.GetByteCount(s.Substring(i, 1))
                If bytes + n > count Then Exit While
                bytes += n
                i += 1
            End While
            Return s.Substring(0, i)
        End Function

        Private Shared ReadOnly TextFormat As StringFormat = MakeTextFormat()

        Private Shared Function MakeTextFormat() As StringFormat
            Dim f As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            f.FormatFlags = f.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoClip
            Return f
        End Function

        Private Shared Function Measure(ByVal text As String, ByVal f As Font) As SizeF
            Using bm As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bm)
                Dim s As SizeF = g.MeasureString(If(text = "", " ", text), f, New PointF(0, 0), TextFormat)
                If text = "" Then s.Width = 0
                Return New SizeF(s.Width, Math.Max(s.Height, f.GetHeight(g)))
            End Using
        End Function

        ''' <summary>TextOutA: text at (x, y) placed by the text alignment, in the DC's font and text colour, background by its mode.</summary>
        Public Shared Function TextOutA(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal lpString As String, ByVal nCount As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim text As String = AnsiPrefix(lpString, nCount)
            Dim gf As GdiFont = FontOf(d)
            Dim f As Font = gf.Font
            Dim sz As SizeF = Measure(text, f)
            If (d.TextAlign And 1) <> 0 Then
                x = d.PosX
                y = d.PosY
                d.PosX += CInt(sz.Width)
            End If
            Dim ox As Single = 0, oy As Single = 0
            Select Case d.TextAlign And 6
                Case 2 : ox = -sz.Width
                Case 6 : ox = -sz.Width / 2
            End Select
            Select Case d.TextAlign And 24
                Case 8 : oy = -sz.Height
                Case 24
                    Using bm As New Bitmap(1, 1), g0 As Graphics = Graphics.FromImage(bm)
                        oy = -f.FontFamily.GetCellAscent(f.Style) * f.Size / f.FontFamily.GetEmHeight(f.Style)
                    End Using
            End Select
            Dim angle As Single = -gf.Escapement / 10.0F
            Dim reach As Integer = CInt(Math.Ceiling(Math.Max(sz.Width, sz.Height))) + 4
            d.Draw(New Drawing.Rectangle(x - reach, y - reach, reach * 2, reach * 2), Sub(g)
                                                                                          Dim state As GraphicsState = g.Save()
                                                                                          g.TranslateTransform(x, y)
                                                                                          If angle <> 0 Then g.RotateTransform(angle)
                                                                                          g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
                                                                                          If d.BkMode <> 1 Then
                                                                                              Using bb As New SolidBrush(GdiColor.ToColor(d.BkColor))
                                                                                                  g.FillRectangle(bb, ox, oy, sz.Width, sz.Height)
                                                                                              End Using
                                                                                          End If
                                                                                          Using tb As New SolidBrush(GdiColor.ToColor(d.TextColor))
                                                                                              g.DrawString(text, f, tb, ox, oy, TextFormat)
                                                                                          End Using
                                                                                          g.Restore(state)
                                                                                      End Sub)
            Return 1
        End Function

        Public Shared Function GetTextExtentPoint32A(ByVal hdc As Integer, ByVal lpsz As String, ByVal cbString As Integer, ByRef lpSize As Size) As Integer
            Dim d As GdiDC = DC(hdc)
            ' An unknown hdc still measures with the default font and returns 1, where gdi32 fails
            ' with 0.
            Dim f As Font = If(d Is Nothing, SystemFonts.DefaultFont, FontOf(d).Font)
            Dim s As SizeF = Measure(AnsiPrefix(lpsz, cbString), f)
            lpSize = New Size(CInt(Math.Ceiling(s.Width)), CInt(Math.Ceiling(s.Height)))
            Return 1
        End Function

        ''' <summary>
        ''' DrawText(Ex): text in a rectangle by the DT_ flags (centre 1, right 2, vcentre 4, bottom
        ''' 8, word break &amp;H10, single line &amp;H20, calc rect &amp;H400); returns the text height.
        ''' </summary>
        Public Shared Function DrawText(ByVal hdc As Integer, ByVal lpsz As String, ByVal nCount As Integer, ByRef left As Integer, ByRef top As Integer, ByRef right As Integer, ByRef bottom As Integer, ByVal format As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            If d Is Nothing Then Return 0
            Dim text As String = AnsiPrefix(lpsz, nCount)
            Dim f As Font = FontOf(d).Font
            ' TextFormat carries NoClip, so text running past the rectangle is drawn even without
            ' DT_NOCLIP (&H100), where gdi32 clips to the rectangle; an & is drawn as itself
            ' whatever the flags, where gdi32 underlines the next character unless DT_NOPREFIX is
            ' set.
            Dim sf As New StringFormat(TextFormat)
            If (format And 1) <> 0 Then sf.Alignment = StringAlignment.Center
            If (format And 2) <> 0 Then sf.Alignment = StringAlignment.Far
            If (format And &H20) <> 0 Then
                sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
                If (format And 4) <> 0 Then sf.LineAlignment = StringAlignment.Center
                If (format And 8) <> 0 Then sf.LineAlignment = StringAlignment.Far
            ElseIf (format And &H10) = 0 Then
                sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
            End If
            Dim width As Integer = right - left
            Dim size As SizeF
            Using bm As New Bitmap(1, 1), g0 As Graphics = Graphics.FromImage(bm)
                size = g0.MeasureString(If(text = "", " ", text), f, If((format And &H10) <> 0 AndAlso width > 0, width, 100000), sf)
            End Using
            If (format And &H400) <> 0 Then
                ' The width always becomes that of the measured text, also for word-wrapped text,
                ' whereas gdi32 keeps the given width when there is more than one line and only
                ' extends the bottom.
                right = left + CInt(Math.Ceiling(size.Width))
                bottom = top + CInt(Math.Ceiling(size.Height))
                Return CInt(Math.Ceiling(size.Height))
            End If
            Dim rect As New RectangleF(left, top, right - left, bottom - top)
            d.Draw(Drawing.Rectangle.FromLTRB(left, top, Math.Max(right, left + CInt(size.Width)), Math.Max(bottom, top + CInt(size.Height))),
                   Sub(g)
                       g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
                       If d.BkMode <> 1 Then
                           Using bb As New SolidBrush(GdiColor.ToColor(d.BkColor))
                               g.FillRectangle(bb, rect)
                           End Using
                       End If
                       Using tb As New SolidBrush(GdiColor.ToColor(d.TextColor))
                           If (format And &H100) <> 0 Then
                               g.DrawString(text, f, tb, New RectangleF(rect.X, rect.Y, Math.Max(rect.Width, size.Width), Math.Max(rect.Height, size.Height)), sf)
                           Else
                               g.DrawString(text, f, tb, rect, sf)
                           End If
                       End Using
                   End Sub)
            sf.Dispose()
            Return CInt(Math.Ceiling(size.Height))
        End Function

        '==================================================================== enhanced metafiles

        Public Shared Function GetEnhMetaFileA(ByVal lpszMetaFile As String) As Integer
            Try
                If Not File.Exists(lpszMetaFile) Then Return 0
                Dim data() As Byte = File.ReadAllBytes(lpszMetaFile)
                ' GDI+ also loads Windows-format (WMF) files here, so they get a handle; gdi32's
                ' GetEnhMetaFile opens only enhanced metafiles and fails on a WMF.
                Dim mf As New Metafile(New MemoryStream(data))
                Return GdiHandles.Add(New GdiMetaFile With {.MetaFile = mf, .Data = data})
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>A copy of a metafile, written to lpszFile when a name is given.</summary>
        Public Shared Function CopyEnhMetaFileA(ByVal hemfSrc As Integer, ByVal lpszFile As String) As Integer
            Dim m As GdiMetaFile = TryCast(GdiHandles.Get(hemfSrc), GdiMetaFile)
            If m Is Nothing OrElse m.Data Is Nothing Then Return 0
            Try
                If Not String.IsNullOrEmpty(lpszFile) Then File.WriteAllBytes(lpszFile, m.Data)
                Dim mf As New Metafile(New MemoryStream(m.Data))
                Return GdiHandles.Add(New GdiMetaFile With {.MetaFile = mf, .Data = m.Data})
            Catch
                Return 0
            End Try
        End Function

        Public Shared Function DeleteEnhMetaFile(ByVal hemf As Integer) As Integer
            Dim m As GdiMetaFile = TryCast(GdiHandles.Get(hemf), GdiMetaFile)
            If m Is Nothing Then Return 0
            m.Free()
            GdiHandles.Remove(hemf)
            Return 1
        End Function

        Public Shared Function PlayEnhMetaFile(ByVal hdc As Integer, ByVal hemf As Integer, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer) As Integer
            Dim d As GdiDC = DC(hdc)
            Dim m As GdiMetaFile = TryCast(GdiHandles.Get(hemf), GdiMetaFile)
            If d Is Nothing OrElse m Is Nothing OrElse m.MetaFile Is Nothing Then Return 0
            Try
                Dim r As Drawing.Rectangle = Drawing.Rectangle.FromLTRB(left, top, right, bottom)
                d.Paint(Sub(g) g.DrawImage(m.MetaFile, r))
                Return 1
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' GetEnhMetaFileHeader into a structure with the flat ENHMETAHEADER fields (iType, nSize,
        ''' rclBoundsLeft..Bottom in pixels, rclFrameLeft..Bottom in 0.01 mm, dSignature, nVersion,
        ''' nBytes, nRecords, nHandles, sReserved, nDescription, offDescription, nPalEntries,
        ''' szlDeviceCx/Cy, szlMillimetersCx/Cy), read from the EMF's own header. Returns its size,
        ''' 0 for a bad handle.
        ''' </summary>
        Public Shared Function GetEnhMetaFileHeader(ByVal hemf As Integer, ByVal cbBuffer As Integer, ByRef lpemh As Object) As Integer
            Dim m As GdiMetaFile = TryCast(GdiHandles.Get(hemf), GdiMetaFile)
            If m Is Nothing OrElse m.Data Is Nothing Then Return 0
            Dim b() As Byte = m.Data
            Dim names() As String = {"iType", "nSize", "rclBoundsLeft", "rclBoundsTop", "rclBoundsRight", "rclBoundsBottom",
                                     "rclFrameLeft", "rclFrameTop", "rclFrameRight", "rclFrameBottom", "dSignature", "nVersion",
                                     "nBytes", "nRecords"}
            If b.Length >= 88 AndAlso BitConverter.ToInt32(b, 0) = 1 AndAlso BitConverter.ToInt32(b, 40) = &H464D4520 Then
                If lpemh Is Nothing Then Return BitConverter.ToInt32(b, 4)
                ' cbBuffer is not checked: every field is written to lpemh whatever its value,
                ' where gdi32 copies at most cbBuffer bytes.
                For i As Integer = 0 To names.Length - 1
                    ListViews.SetField(lpemh, names(i), BitConverter.ToInt32(b, i * 4))
                Next
                ListViews.SetField(lpemh, "nHandles", BitConverter.ToInt16(b, 56))
                ListViews.SetField(lpemh, "sReserved", BitConverter.ToInt16(b, 58))
                ListViews.SetField(lpemh, "nDescription", BitConverter.ToInt32(b, 60))
                ListViews.SetField(lpemh, "offDescription", BitConverter.ToInt32(b, 64))
                ListViews.SetField(lpemh, "nPalEntries", BitConverter.ToInt32(b, 68))
                ListViews.SetField(lpemh, "szlDeviceCx", BitConverter.ToInt32(b, 72))
                ListViews.SetField(lpemh, "szlDeviceCy", BitConverter.ToInt32(b, 76))
                ListViews.SetField(lpemh, "szlMillimetersCx", BitConverter.ToInt32(b, 80))
                ListViews.SetField(lpemh, "szlMillimetersCy", BitConverter.ToInt32(b, 84))
                Return BitConverter.ToInt32(b, 4)
            End If
            ' not an EMF (a WMF): its size from GDI+
            If m.MetaFile Is Nothing OrElse lpemh Is Nothing Then Return 0
            ' For a WMF the header is made up rather than read: bounds in pixels, frame in 0.01 mm
            ' from the GDI+ resolution (96 when none), the EMF signature, version &H10000, the
            ' file length as nBytes, nRecords 0 and the primary screen as the device; nHandles,
            ' nDescription, offDescription and nPalEntries are not set.
            Dim h As MetafileHeader = m.MetaFile.GetMetafileHeader()
            Dim r As Drawing.Rectangle = h.Bounds
            Dim dx As Single = If(h.DpiX > 0, h.DpiX, 96), dy As Single = If(h.DpiY > 0, h.DpiY, 96)
            Dim vals() As Integer = {1, 108, r.Left, r.Top, r.Right - 1, r.Bottom - 1,
                                     CInt(r.Left * 2540 / dx), CInt(r.Top * 2540 / dy), CInt(r.Right * 2540 / dx), CInt(r.Bottom * 2540 / dy),
                                     &H464D4520, &H10000, b.Length, 0}
            For i As Integer = 0 To names.Length - 1
                ListViews.SetField(lpemh, names(i), vals(i))
            Next
            ListViews.SetField(lpemh, "szlDeviceCx", Windows.Forms.Screen.PrimaryScreen.Bounds.Width)
            ListViews.SetField(lpemh, "szlDeviceCy", Windows.Forms.Screen.PrimaryScreen.Bounds.Height)
            ListViews.SetField(lpemh, "szlMillimetersCx", CInt(Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 25.4 / dx))
            ListViews.SetField(lpemh, "szlMillimetersCy", CInt(Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 25.4 / dy))
            Return 108
        End Function

        ''' <summary>The palette entries of a metafile: these hold none (0).</summary>
        Public Shared Function GetEnhMetaFilePaletteEntries(ByVal hemf As Integer, ByVal cEntries As Integer) As Integer
            ' Any metafile gives 0, even one holding a palette, where gdi32 returns its entry
            ' count (the nPalEntries that GetEnhMetaFileHeader copies from an EMF's header); no
            ' entries are copied out.
            Return If(TypeOf GdiHandles.Get(hemf) Is GdiMetaFile, 0, -1)
        End Function

    End Class

End Namespace
