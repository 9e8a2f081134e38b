' Stand-in for VB-Report's Excel 97 report engine (XlsReport.dll): writes a report book (the model of
' XlsxReport.dll) as an Excel 97-2003 workbook (.xls), handing the file format to the NuGet package
' NPOI (HSSF): values, fonts, fills, alignment, borders, merged ranges, column widths, row heights,
' pictures, page setup, print area and page breaks. Used by the Excel 97 report control
' AxReport.AxXlsReport (AxInterop.Report.dll) when the program saves for Excel 2003 and earlier.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports NPOI.HSSF.UserModel
Imports NPOI.HSSF.Util
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports XlsxReport

Namespace XlsReport

    ''' <summary>Saves a report book as .xls.</summary>
    Public NotInheritable Class XlsBookWriter
        Private Sub New()
        End Sub

        Public Shared Sub Save(book As ReportBook, fileName As String)
            Dim wb As New HSSFWorkbook()
            Dim w As New Writer(wb)
            Dim used As New HashSet(Of String)
            For Each s As ReportSheet In book.Sheets
                w.WriteSheet(wb.CreateSheet(SafeSheetName(s.Name, used)), s)
            Next
            If book.Sheets.Count = 0 Then wb.CreateSheet("Sheet1")
            Using fs As New IO.FileStream(fileName, IO.FileMode.Create, IO.FileAccess.Write)
                wb.Write(fs)
            End Using
            wb.Close()
        End Sub

        Private Shared Function SafeSheetName(name As String, used As HashSet(Of String)) As String
            Dim s As String = If(name, String.Empty)
            For Each ch As Char In ":\/?*[]"
                s = s.Replace(ch, "_"c)
            Next
            If s.Trim = String.Empty Then s = "Sheet"
            If s.Length > 31 Then s = s.Substring(0, 31)
            Dim baseName As String = s
            Dim n As Integer = 2
            Do While used.Contains(s.ToUpperInvariant)
                Dim suffix As String = "(" & n.ToString & ")"
                s = If(baseName.Length + suffix.Length > 31, baseName.Substring(0, 31 - suffix.Length), baseName) & suffix
                n += 1
            Loop
            used.Add(s.ToUpperInvariant)
            Return s
        End Function

        ''' <summary>Keeps the styles, fonts and palette colours shared in one workbook (.xls has few).</summary>
        Private Class Writer
            Private ReadOnly _Wb As HSSFWorkbook
            Private ReadOnly _Styles As New Dictionary(Of String, ICellStyle)
            Private ReadOnly _Fonts As New Dictionary(Of String, IFont)
            Private ReadOnly _Colors As New Dictionary(Of Integer, Short)
            Private _NextColor As Short = 8 + 48 ' custom colours fill the palette from its end

            Public Sub New(wb As HSSFWorkbook)
                _Wb = wb
            End Sub

            Public Sub WriteSheet(sh As ISheet, s As ReportSheet)
                For Each kv As KeyValuePair(Of Integer, Single) In s.ColumnWidths
                    ' Width in 1/256 characters of a 7-pixel digit.
                    Dim px As Double = kv.Value * 96.0 / 72.0
                    sh.SetColumnWidth(kv.Key - 1, CInt(Math.Max(0, Math.Min(255 * 256, Math.Round(px / 7.0 * 256.0)))))
                Next
                For Each kv As KeyValuePair(Of Integer, Single) In s.RowHeights
                    GetRow(sh, kv.Key).HeightInPoints = kv.Value
                Next

                Dim lastRow As Integer = 1, lastCol As Integer = 1
                For Each kv As KeyValuePair(Of Long, ReportCellData) In s.Cells
                    Dim r, c As Integer
                    ReportSheet.SplitKey(kv.Key, r, c)
                    lastRow = Math.Max(lastRow, r) : lastCol = Math.Max(lastCol, c)
                    Dim cell As ICell = GetRow(sh, r).CreateCell(c - 1)
                    SetValue(cell, kv.Value.Value)
                    cell.CellStyle = GetStyle(kv.Value.Style)
                Next
                For Each m As ReportRange In s.Merges
                    sh.AddMergedRegion(New CellRangeAddress(m.Row1 - 1, m.Row2 - 1, m.Col1 - 1, m.Col2 - 1))
                    lastRow = Math.Max(lastRow, m.Row2) : lastCol = Math.Max(lastCol, m.Col2)
                Next

                If s.Pictures.Count > 0 Then
                    Dim patriarch As IDrawing = sh.CreateDrawingPatriarch()
                    For Each p As ReportPicture In s.Pictures
                        If p.Data Is Nothing Then Continue For
                        Dim idx As Integer = _Wb.AddPicture(p.Data, PictureKind(p.Data))
                        Dim r1, c1, r2, c2, dx1, dy1, dx2, dy2 As Integer
                        Locate(s, p.Left, p.Top, c1, dx1, r1, dy1)
                        Locate(s, p.Left + p.Width, p.Top + p.Height, c2, dx2, r2, dy2)
                        Dim anchor As New HSSFClientAnchor(dx1, dy1, dx2, dy2, c1 - 1, r1 - 1, c2 - 1, r2 - 1)
                        anchor.AnchorType = AnchorType.MoveDontResize
                        patriarch.CreatePicture(anchor, idx)
                        lastRow = Math.Max(lastRow, r2) : lastCol = Math.Max(lastCol, c2)
                    Next
                End If

                Dim ps As ReportPageSetup = s.PageSetup
                Dim pr As IPrintSetup = sh.PrintSetup
                pr.Landscape = (ps.Orientation = XLSX_ORIENTATION.XLSX_ORI_LANDSCAPE)
                If ps.PaperSize > 0 AndAlso ps.PaperSize < 256 Then pr.PaperSize = CShort(ps.PaperSize)
                sh.SetMargin(MarginType.LeftMargin, ps.MarginLeft / 25.4)
                sh.SetMargin(MarginType.RightMargin, ps.MarginRight / 25.4)
                sh.SetMargin(MarginType.TopMargin, ps.MarginTop / 25.4)
                sh.SetMargin(MarginType.BottomMargin, ps.MarginBottom / 25.4)
                pr.HeaderMargin = ps.MarginHeader / 25.4
                pr.FooterMargin = ps.MarginFooter / 25.4
                sh.HorizontallyCenter = ps.CenterHorizontally
                sh.VerticallyCenter = ps.CenterVertically
                If ps.FitToPage Then
                    sh.FitToPage = True
                    pr.FitWidth = 1
                    pr.FitHeight = CShort(s.PageBreaks.Count + 1)
                Else
                    pr.Scale = CShort(Math.Max(10, Math.Min(400, ps.Zoom)))
                End If
                For Each row As Integer In s.PageBreaks
                    If row > 1 Then sh.SetRowBreak(row - 2)
                Next
                _Wb.SetPrintArea(_Wb.GetSheetIndex(sh), 0, lastCol - 1, 0, lastRow - 1)
            End Sub

            ''' <summary>The cell (1-based) and the offset inside it of a point given in points from A1.</summary>
            Private Shared Sub Locate(s As ReportSheet, x As Single, y As Single, ByRef col As Integer, ByRef dx As Integer, ByRef row As Integer, ByRef dy As Integer)
                col = 1
                Dim left As Single = 0
                Do While left + s.ColumnWidth(col) <= x AndAlso col < 256
                    left += s.ColumnWidth(col) : col += 1
                Loop
                ' .xls offsets: 1/1024 of the column width, 1/256 of the row height.
                dx = CInt(Math.Min(1023, Math.Max(0, (x - left) / Math.Max(0.1F, s.ColumnWidth(col)) * 1024)))
                row = 1
                Dim top As Single = 0
                Do While top + s.RowHeight(row) <= y AndAlso row < 65536
                    top += s.RowHeight(row) : row += 1
                Loop
                dy = CInt(Math.Min(255, Math.Max(0, (y - top) / Math.Max(0.1F, s.RowHeight(row)) * 256)))
            End Sub

            Private Shared Function PictureKind(data As Byte()) As PictureType
                If data.Length > 3 AndAlso data(0) = &HFF AndAlso data(1) = &HD8 Then Return PictureType.JPEG
                If data.Length > 3 AndAlso data(0) = &H89 AndAlso data(1) = &H50 Then Return PictureType.PNG
                If data.Length > 2 AndAlso data(0) = &H42 AndAlso data(1) = &H4D Then Return PictureType.DIB
                Return PictureType.PNG
            End Function

            Private Shared Function GetRow(sh As ISheet, row As Integer) As IRow
                Dim r As IRow = sh.GetRow(row - 1)
                If r Is Nothing Then r = sh.CreateRow(row - 1)
                Return r
            End Function

            Private Shared Sub SetValue(cell As ICell, value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull Then Exit Sub
                If TypeOf value Is String Then
                    cell.SetCellValue(DirectCast(value, String))
                ElseIf TypeOf value Is Date Then
                    cell.SetCellValue(DirectCast(value, Date))
                ElseIf TypeOf value Is Boolean Then
                    cell.SetCellValue(DirectCast(value, Boolean))
                ElseIf IsNumeric(value) AndAlso Not TypeOf value Is Char Then
                    cell.SetCellValue(Convert.ToDouble(value))
                Else
                    cell.SetCellValue(Convert.ToString(value))
                End If
            End Sub

            ''' <summary>The palette index of a colour (custom colours are put into the palette).</summary>
            Private Function ColorIndex(c As Color) As Short
                Dim argb As Integer = Color.FromArgb(255, c.R, c.G, c.B).ToArgb
                Dim idx As Short
                If _Colors.TryGetValue(argb, idx) Then Return idx
                Dim palette As HSSFPalette = _Wb.GetCustomPalette()
                Dim found As HSSFColor = palette.FindColor(c.R, c.G, c.B)
                If found IsNot Nothing Then
                    idx = found.Indexed
                ElseIf _NextColor > 8 Then
                    _NextColor = CShort(_NextColor - 1)
                    palette.SetColorAtIndex(_NextColor, c.R, c.G, c.B)
                    idx = _NextColor
                Else
                    idx = palette.FindSimilarColor(c.R, c.G, c.B).Indexed
                End If
                _Colors(argb) = idx
                Return idx
            End Function

            Private Function GetFont(st As ReportCellStyle) As IFont
                Dim key As String = String.Join("|", st.FontName, st.FontSize.ToString(Globalization.CultureInfo.InvariantCulture), st.Bold, st.Italic, st.Underline, st.FontColor.ToArgb)
                Dim f As IFont = Nothing
                If _Fonts.TryGetValue(key, f) Then Return f
                f = _Wb.CreateFont()
                f.FontName = st.FontName
                f.FontHeightInPoints = st.FontSize
                f.IsBold = st.Bold
                f.IsItalic = st.Italic
                f.Underline = If(st.Underline, FontUnderlineType.Single, FontUnderlineType.None)
                f.Color = ColorIndex(st.FontColor)
                _Fonts(key) = f
                Return f
            End Function

            Private Function GetStyle(st As ReportCellStyle) As ICellStyle
                Dim key As String = st.Key()
                Dim cs As ICellStyle = Nothing
                If _Styles.TryGetValue(key, cs) Then Return cs
                cs = _Wb.CreateCellStyle()
                cs.SetFont(GetFont(st))
                If st.BackColor <> Color.Empty AndAlso st.BackColor.A > 0 Then
                    cs.FillPattern = FillPattern.SolidForeground
                    cs.FillForegroundColor = ColorIndex(st.BackColor)
                End If
                Select Case st.HAlign
                    Case XLSX_HALIGN.XLSX_HALIGN_LEFT : cs.Alignment = HorizontalAlignment.Left
                    Case XLSX_HALIGN.XLSX_HALIGN_CENTER : cs.Alignment = HorizontalAlignment.Center
                    Case XLSX_HALIGN.XLSX_HALIGN_RIGHT : cs.Alignment = HorizontalAlignment.Right
                    Case XLSX_HALIGN.XLSX_HALIGN_JUSTIFY : cs.Alignment = HorizontalAlignment.Justify
                    Case XLSX_HALIGN.XLSX_HALIGN_DISTRIBUTED : cs.Alignment = HorizontalAlignment.Distributed
                    Case Else : cs.Alignment = HorizontalAlignment.General
                End Select
                Select Case st.VAlign
                    Case XLSX_VALIGN.XLSX_VALIGN_TOP : cs.VerticalAlignment = VerticalAlignment.Top
                    Case XLSX_VALIGN.XLSX_VALIGN_BOTTOM : cs.VerticalAlignment = VerticalAlignment.Bottom
                    Case XLSX_VALIGN.XLSX_VALIGN_JUSTIFY : cs.VerticalAlignment = VerticalAlignment.Justify
                    Case XLSX_VALIGN.XLSX_VALIGN_DISTRIBUTED : cs.VerticalAlignment = VerticalAlignment.Distributed
                    Case Else : cs.VerticalAlignment = VerticalAlignment.Center
                End Select
                cs.WrapText = st.WrapText
                cs.ShrinkToFit = st.ShrinkToFit
                If st.VerticalText Then cs.Rotation = 255
                Dim b As ReportBorder() = st.Borders
                If b(0).Style <> XLSX_LINESTYLE.XLSX_LS_NONE Then cs.BorderTop = LineOf(b(0)) : cs.TopBorderColor = ColorIndex(b(0).Color)
                If b(1).Style <> XLSX_LINESTYLE.XLSX_LS_NONE Then cs.BorderBottom = LineOf(b(1)) : cs.BottomBorderColor = ColorIndex(b(1).Color)
                If b(2).Style <> XLSX_LINESTYLE.XLSX_LS_NONE Then cs.BorderLeft = LineOf(b(2)) : cs.LeftBorderColor = ColorIndex(b(2).Color)
                If b(3).Style <> XLSX_LINESTYLE.XLSX_LS_NONE Then cs.BorderRight = LineOf(b(3)) : cs.RightBorderColor = ColorIndex(b(3).Color)
                _Styles(key) = cs
                Return cs
            End Function

            Private Shared Function LineOf(b As ReportBorder) As BorderStyle
                Select Case b.Style
                    Case XLSX_LINESTYLE.XLSX_LS_SOLID : Return If(b.IsThick, BorderStyle.Medium, BorderStyle.Thin)
                    Case XLSX_LINESTYLE.XLSX_LS_DOT : Return BorderStyle.Dotted
                    Case XLSX_LINESTYLE.XLSX_LS_DASHDOTDOT : Return If(b.IsThick, BorderStyle.MediumDashDotDot, BorderStyle.DashDotDot)
                    Case XLSX_LINESTYLE.XLSX_LS_DASH : Return If(b.IsThick, BorderStyle.MediumDashed, BorderStyle.Dashed)
                    Case XLSX_LINESTYLE.XLSX_LS_DASHDOT : Return If(b.IsThick, BorderStyle.MediumDashDot, BorderStyle.DashDot)
                    Case XLSX_LINESTYLE.XLSX_LS_LONGDASH : Return BorderStyle.MediumDashed
                    Case XLSX_LINESTYLE.XLSX_LS_DOUBLE : Return BorderStyle.Double
                    Case Else : Return BorderStyle.Thin
                End Select
            End Function
        End Class
    End Class

End Namespace
