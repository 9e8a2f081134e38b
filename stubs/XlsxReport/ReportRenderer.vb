' Stand-in for the VB-Report report engine (XlsxReport.dll): draws one report page (its cells with
' their fills, texts and borders, and its pictures) on a Graphics, for the control's preview and for
' printing through System.Drawing.Printing.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace XlsxReport

    ''' <summary>
    ''' Draws one report page of a book onto a Graphics, in points. RenderPage saves the Graphics
    ''' state and works in points through transforms, one per inch equal to 72 device units. It can
    ''' paint the paper and mark the margins, then measures the page's content with ContentBounds:
    ''' the page's row span, its columns up to LastCol, and its pictures. It scales that content by
    ''' Zoom, or fits it to the printable area when FitToPage is set, and can centre it.
    ''' DrawSheetPart then draws in three passes: fills and texts, drawing each merged range once
    ''' from its top-left cell; each cell's four borders, without smoothing; and the pictures. The
    ''' Graphics state is restored at the end, even when drawing fails.
    ''' </summary>
    Public NotInheritable Class ReportRenderer
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Draws page on g with the paper's top-left corner at origin (in points from g's origin) and
        ''' everything scaled by scale. g is switched to pixel units and drawn on in points through a
        ''' transform (texts too), which keeps text placement right under GDI+ and libgdiplus alike; a g
        ''' already in points (a printer's: Mono places printed text in points whatever the unit) is drawn
        ''' on as it is. drawPaper paints the white paper and its shadow (preview);
        ''' drawMargins marks the printable area with dotted lines.
        ''' </summary>
        Public Shared Sub RenderPage(g As Graphics, page As ReportPageData, origin As PointF, scale As Single,
                                     drawPaper As Boolean, drawMargins As Boolean)
            Dim setup As ReportPageSetup = If(page.PageSetup, page.Sheet.PageSetup)
            Dim paper As SizeF = setup.PaperPoints()
            Dim state As GraphicsState = g.Save()
            Try
                If g.PageUnit <> GraphicsUnit.Point Then
                    g.PageUnit = GraphicsUnit.Pixel
                    g.ScaleTransform(g.DpiX / 72.0F, g.DpiY / 72.0F)
                End If
                g.TranslateTransform(origin.X, origin.Y)
                g.ScaleTransform(scale, scale)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.TextRenderingHint = Text.TextRenderingHint.AntiAlias

                If drawPaper Then
                    Using shadow As New SolidBrush(Color.FromArgb(80, 0, 0, 0))
                        g.FillRectangle(shadow, 3, 3, paper.Width, paper.Height)
                    End Using
                    g.FillRectangle(Brushes.White, 0, 0, paper.Width, paper.Height)
                    g.DrawRectangle(Pens.Gray, 0, 0, paper.Width, paper.Height)
                End If

                Dim mm As Single = 72.0F / 25.4F
                Dim area As New RectangleF(setup.MarginLeft * mm, setup.MarginTop * mm,
                                           paper.Width - (setup.MarginLeft + setup.MarginRight) * mm,
                                           paper.Height - (setup.MarginTop + setup.MarginBottom) * mm)
                If drawMargins Then
                    Using p As New Pen(Color.Silver, 0.5F)
                        p.DashStyle = DashStyle.Dot
                        g.DrawRectangle(p, area.X, area.Y, area.Width, area.Height)
                    End Using
                End If

                Dim content As RectangleF = ContentBounds(page)
                If content.Width <= 0 OrElse content.Height <= 0 Then Exit Sub
                Dim k As Single = setup.Zoom / 100.0F
                If setup.FitToPage AndAlso area.Width > 0 AndAlso area.Height > 0 Then
                    k = Math.Min(area.Width / content.Width, area.Height / content.Height)
                End If
                Dim ox As Single = area.X, oy As Single = area.Y
                If setup.CenterHorizontally Then ox += Math.Max(0, (area.Width - content.Width * k) / 2)
                If setup.CenterVertically Then oy += Math.Max(0, (area.Height - content.Height * k) / 2)
                g.TranslateTransform(ox, oy)
                g.ScaleTransform(k, k)
                g.TranslateTransform(-content.X, -content.Y)
                DrawSheetPart(g, page, content)
            Finally
                g.Restore(state)
            End Try
        End Sub

        ''' <summary>The part of the sheet that the page shows, in points from the top-left of A1.</summary>
        Public Shared Function ContentBounds(page As ReportPageData) As RectangleF
            Dim s As ReportSheet = page.Sheet
            Dim firstRow As Integer = If(page.FirstRow = Integer.MaxValue, 1, page.FirstRow)
            Dim top As Single = s.RowTop(firstRow)
            Dim right As Single = If(page.LastCol > 0, s.ColumnLeft(page.LastCol + 1), 0)
            Dim bottom As Single = If(page.LastRow > 0, s.RowTop(page.LastRow + 1), top)
            For Each p As ReportPicture In page.Pictures
                right = Math.Max(right, p.Left + p.Width)
                bottom = Math.Max(bottom, p.Top + p.Height)
            Next
            Return New RectangleF(0, top, right, bottom - top)
        End Function

        Private Shared Sub DrawSheetPart(g As Graphics, page As ReportPageData, content As RectangleF)
            Dim s As ReportSheet = page.Sheet
            Dim firstRow As Integer = If(page.FirstRow = Integer.MaxValue, 1, page.FirstRow)
            Dim lastRow As Integer = page.LastRow
            Dim lastCol As Integer = page.LastCol

            ' Column and row edges once.
            Dim xs(lastCol + 1) As Single
            For c As Integer = 1 To lastCol + 1
                xs(c) = If(c = 1, 0, xs(c - 1) + s.ColumnWidth(c - 1))
            Next
            Dim ys As New Collections.Generic.Dictionary(Of Integer, Single)
            Dim y As Single = s.RowTop(firstRow)
            For r As Integer = firstRow To lastRow + 1
                ys(r) = y
                y += s.RowHeight(r)
            Next

            ' Fills and texts, a merged range as one cell.
            For r As Integer = firstRow To lastRow
                For c As Integer = 1 To lastCol
                    Dim m As ReportRange = s.MergeAt(r, c)
                    If m.Row1 <> r OrElse m.Col1 <> c Then Continue For
                    Dim cell As ReportCellData = s.FindCell(r, c)
                    If cell Is Nothing Then Continue For
                    Dim r2 As Integer = Math.Min(m.Row2, lastRow), c2 As Integer = Math.Min(m.Col2, lastCol)
                    Dim rect As New RectangleF(xs(c), ys(r), xs(c2 + 1) - xs(c), ys(r2 + 1) - ys(r))
                    If cell.Style.BackColor <> Color.Empty AndAlso cell.Style.BackColor.A > 0 Then
                        Using b As New SolidBrush(cell.Style.BackColor)
                            g.FillRectangle(b, rect)
                        End Using
                    End If
                    DrawText(g, cell, rect)
                Next
            Next

            ' Borders: each cell's own edges (not smoothed, so joined edges leave no seam).
            g.SmoothingMode = SmoothingMode.None
            For r As Integer = firstRow To lastRow
                For c As Integer = 1 To lastCol
                    Dim cell As ReportCellData = s.FindCell(r, c)
                    If cell Is Nothing Then Continue For
                    Dim b As ReportBorder() = cell.Style.Borders
                    DrawEdge(g, b(0), xs(c), ys(r), xs(c + 1), ys(r))
                    DrawEdge(g, b(1), xs(c), ys(r + 1), xs(c + 1), ys(r + 1))
                    DrawEdge(g, b(2), xs(c), ys(r), xs(c), ys(r + 1))
                    DrawEdge(g, b(3), xs(c + 1), ys(r), xs(c + 1), ys(r + 1))
                Next
            Next

            g.SmoothingMode = SmoothingMode.AntiAlias
            For Each p As ReportPicture In page.Pictures
                Dim img As Image = p.GetImage()
                If img IsNot Nothing Then g.DrawImage(img, p.Left, p.Top, p.Width, p.Height)
            Next
        End Sub

        Private Shared Sub DrawEdge(g As Graphics, b As ReportBorder, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            If b Is Nothing OrElse b.Style = XLSX_LINESTYLE.XLSX_LS_NONE Then Exit Sub
            Using p As New Pen(b.Color, If(b.IsThick, 1.5F, 0.5F))
                Select Case b.Style
                    Case XLSX_LINESTYLE.XLSX_LS_DOT : p.DashStyle = DashStyle.Dot
                    Case XLSX_LINESTYLE.XLSX_LS_DASH : p.DashStyle = DashStyle.Dash
                    Case XLSX_LINESTYLE.XLSX_LS_DASHDOT : p.DashStyle = DashStyle.DashDot
                    Case XLSX_LINESTYLE.XLSX_LS_DASHDOTDOT : p.DashStyle = DashStyle.DashDotDot
                    Case XLSX_LINESTYLE.XLSX_LS_LONGDASH : p.DashPattern = New Single() {8.0F, 3.0F}
                End Select
                If b.Style = XLSX_LINESTYLE.XLSX_LS_DOUBLE Then
                    Dim dx As Single = If(y1 = y2, 0, 0.75F), dy As Single = If(y1 = y2, 0.75F, 0)
                    g.DrawLine(p, x1 - dx, y1 - dy, x2 - dx, y2 - dy)
                    g.DrawLine(p, x1 + dx, y1 + dy, x2 + dx, y2 + dy)
                Else
                    g.DrawLine(p, x1, y1, x2, y2)
                End If
            End Using
        End Sub

        ''' <summary>The text a value shows.</summary>
        Public Shared Function DisplayText(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return String.Empty
            If TypeOf value Is Date Then Return DirectCast(value, Date).ToString("yyyy/MM/dd")
            Return Convert.ToString(value, Globalization.CultureInfo.CurrentCulture)
        End Function

        Private Shared Sub DrawText(g As Graphics, cell As ReportCellData, rect As RectangleF)
            Dim text As String = DisplayText(cell.Value)
            If text = String.Empty Then Exit Sub
            Dim st As ReportCellStyle = cell.Style
            Dim fs As FontStyle = FontStyle.Regular
            If st.Bold Then fs = fs Or FontStyle.Bold
            If st.Italic Then fs = fs Or FontStyle.Italic
            If st.Underline Then fs = fs Or FontStyle.Underline
            Using sf As New StringFormat(StringFormat.GenericTypographic)
                sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.NoClip
                If Not st.WrapText Then sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
                If st.VerticalText Then sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionVertical
                Dim numeric As Boolean = TypeOf cell.Value Is Double OrElse TypeOf cell.Value Is Integer OrElse
                                         TypeOf cell.Value Is Single OrElse TypeOf cell.Value Is Decimal OrElse TypeOf cell.Value Is Long
                Dim h As StringAlignment
                Select Case st.HAlign
                    Case XLSX_HALIGN.XLSX_HALIGN_CENTER, XLSX_HALIGN.XLSX_HALIGN_DISTRIBUTED : h = StringAlignment.Center
                    Case XLSX_HALIGN.XLSX_HALIGN_RIGHT : h = StringAlignment.Far
                    Case XLSX_HALIGN.XLSX_HALIGN_GENERAL : h = If(numeric, StringAlignment.Far, StringAlignment.Near)
                    Case Else : h = StringAlignment.Near
                End Select
                Dim v As StringAlignment
                Select Case st.VAlign
                    Case XLSX_VALIGN.XLSX_VALIGN_TOP : v = StringAlignment.Near
                    Case XLSX_VALIGN.XLSX_VALIGN_BOTTOM : v = StringAlignment.Far
                    Case Else : v = StringAlignment.Center
                End Select
                If st.VerticalText Then
                    ' Vertical writing: lines run top to bottom, the line alignment is across.
                    sf.Alignment = v : sf.LineAlignment = h
                Else
                    sf.Alignment = h : sf.LineAlignment = v
                End If
                Dim inner As RectangleF = RectangleF.Inflate(rect, -1.5F, -0.5F)
                Dim size As Single = Math.Max(1.0F, st.FontSize)
                Dim f As Font = MakeFont(st.FontName, size, fs)
                Try
                    If st.ShrinkToFit Then
                        Do While size > 4.0F
                            Dim fit As SizeF = g.MeasureString(text, f, New PointF(0, 0), sf)
                            If fit.Width <= inner.Width AndAlso fit.Height <= inner.Height Then Exit Do
                            size -= 0.5F
                            f.Dispose()
                            f = MakeFont(st.FontName, size, fs)
                        Loop
                    End If
                    ' A line taller than the cell (a large font in a standard row) is laid out on its
                    ' own height around the cell's alignment line, as a spreadsheet shows it, rather
                    ' than dropped; the text is kept within the cell's columns.
                    Dim layout As RectangleF = inner
                    Dim need As SizeF = g.MeasureString(text, f, New SizeF(If(st.VerticalText, 100000.0F, inner.Width), If(st.VerticalText, inner.Height, 100000.0F)), sf)
                    If Not st.VerticalText AndAlso need.Height > layout.Height Then
                        Select Case sf.LineAlignment
                            Case StringAlignment.Near : layout.Height = need.Height
                            Case StringAlignment.Far : layout.Y = inner.Bottom - need.Height : layout.Height = need.Height
                            Case Else : layout.Y = inner.Y + (inner.Height - need.Height) / 2 : layout.Height = need.Height
                        End Select
                    ElseIf st.VerticalText AndAlso need.Width > layout.Width Then
                        layout.X = inner.X + (inner.Width - need.Width) / 2 : layout.Width = need.Width
                    End If
                    Using b As New SolidBrush(st.FontColor)
                        Dim state As GraphicsState = g.Save()
                        g.SetClip(RectangleF.Union(rect, layout), CombineMode.Intersect)
                        g.DrawString(text, f, b, layout, sf)
                        g.Restore(state)
                    End Using
                Finally
                    f.Dispose()
                End Try
            End Using
        End Sub

        Private Shared Function MakeFont(name As String, size As Single, style As FontStyle) As Font
            Try
                Return New Font(If(String.IsNullOrEmpty(name), "ＭＳ Ｐゴシック", name), size, style, GraphicsUnit.World)
            Catch
                Return New Font(FontFamily.GenericSansSerif, size, style, GraphicsUnit.World)
            End Try
        End Function
    End Class

End Namespace
