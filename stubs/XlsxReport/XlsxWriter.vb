' Stand-in for the VB-Report report engine (XlsxReport.dll): writes a report book as an Excel 2007
' workbook (.xlsx), handing the file format to the NuGet package ClosedXML: one worksheet per sheet of
' the book with its values, fonts, fills, alignment, borders, merged ranges, column widths, row
' heights, pictures, page setup, print area and page breaks.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports ClosedXML.Excel

Namespace XlsxReport

    Friend Module XlsxWriter

        ''' <summary>Points to Excel column-width characters (maximum digit width 7 px, 5 px padding, 96 dpi).</summary>
        Friend Function PointsToCharacters(points As Single) As Double
            Dim px As Double = points * 96.0 / 72.0
            If px <= 12 Then Return Math.Max(0.0, px / 12.0)
            Return Math.Round((px - 5.0) / 7.0, 2)
        End Function

        ''' <summary>A worksheet name Excel accepts (31 characters, none of : \ / ? * [ ]), unique in the book.</summary>
        Friend Function SafeSheetName(name As String, used As HashSet(Of String)) As String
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

        Friend Sub Save(book As ReportBook, fileName As String)
            Using wb As New XLWorkbook()
                Dim used As New HashSet(Of String)
                For Each s As ReportSheet In book.Sheets
                    WriteSheet(wb.Worksheets.Add(SafeSheetName(s.Name, used)), s)
                Next
                If book.Sheets.Count = 0 Then wb.Worksheets.Add("Sheet1")
                wb.SaveAs(fileName)
            End Using
        End Sub

        Private Sub WriteSheet(ws As IXLWorksheet, s As ReportSheet)
            For Each kv As KeyValuePair(Of Integer, Single) In s.ColumnWidths
                ws.Column(kv.Key).Width = PointsToCharacters(kv.Value)
            Next
            For Each kv As KeyValuePair(Of Integer, Single) In s.RowHeights
                ws.Row(kv.Key).Height = kv.Value
            Next

            Dim lastRow As Integer = 1, lastCol As Integer = 1
            For Each kv As KeyValuePair(Of Long, ReportCellData) In s.Cells
                Dim r, c As Integer
                ReportSheet.SplitKey(kv.Key, r, c)
                lastRow = Math.Max(lastRow, r) : lastCol = Math.Max(lastCol, c)
                Dim cell As IXLCell = ws.Cell(r, c)
                SetValue(cell, kv.Value.Value)
                ApplyStyle(cell.Style, kv.Value.Style)
            Next
            For Each m As ReportRange In s.Merges
                ws.Range(m.Row1, m.Col1, m.Row2, m.Col2).Merge(False)
                lastRow = Math.Max(lastRow, m.Row2) : lastCol = Math.Max(lastCol, m.Col2)
            Next

            For Each p As ReportPicture In s.Pictures
                If p.Data Is Nothing Then Continue For
                Dim ms As New IO.MemoryStream(p.Data)
                Dim pic = ws.AddPicture(ms)
                pic.MoveTo(CInt(Math.Round(p.Left * 96.0 / 72.0)), CInt(Math.Round(p.Top * 96.0 / 72.0)))
                pic.WithSize(Math.Max(1, CInt(Math.Round(p.Width * 96.0 / 72.0))), Math.Max(1, CInt(Math.Round(p.Height * 96.0 / 72.0))))
                ' The rows and columns under the picture belong to the print area.
                Dim y As Single = 0, r2 As Integer = 1
                Do While y + s.RowHeight(r2) < p.Top + p.Height
                    y += s.RowHeight(r2) : r2 += 1
                Loop
                Dim x As Single = 0, c2 As Integer = 1
                Do While x + s.ColumnWidth(c2) < p.Left + p.Width
                    x += s.ColumnWidth(c2) : c2 += 1
                Loop
                lastRow = Math.Max(lastRow, r2) : lastCol = Math.Max(lastCol, c2)
            Next

            With ws.PageSetup
                Dim ps As ReportPageSetup = s.PageSetup
                .PageOrientation = If(ps.Orientation = XLSX_ORIENTATION.XLSX_ORI_LANDSCAPE, XLPageOrientation.Landscape, XLPageOrientation.Portrait)
                If [Enum].IsDefined(GetType(XLPaperSize), ps.PaperSize) Then .PaperSize = CType(ps.PaperSize, XLPaperSize)
                .Margins.Left = ps.MarginLeft / 25.4
                .Margins.Right = ps.MarginRight / 25.4
                .Margins.Top = ps.MarginTop / 25.4
                .Margins.Bottom = ps.MarginBottom / 25.4
                .Margins.Header = ps.MarginHeader / 25.4
                .Margins.Footer = ps.MarginFooter / 25.4
                .CenterHorizontally = ps.CenterHorizontally
                .CenterVertically = ps.CenterVertically
                If ps.FitToPage Then
                    ' One page wide; as tall as the sheet has pages.
                    .FitToPages(1, s.PageBreaks.Count + 1)
                Else
                    .Scale = Math.Max(10, Math.Min(400, ps.Zoom))
                End If
                For Each row As Integer In s.PageBreaks
                    If row > 1 Then .AddHorizontalPageBreak(row - 1)
                Next
                .PrintAreas.Add(1, 1, lastRow, lastCol)
            End With
        End Sub

        Private Sub SetValue(cell As IXLCell, value As Object)
            If value Is Nothing OrElse TypeOf value Is DBNull Then Exit Sub
            If TypeOf value Is String Then
                ' Text stays text (no number or formula guessing).
                cell.SetValue(Of String)(DirectCast(value, String))
                cell.DataType = XLDataType.Text
            ElseIf TypeOf value Is Date Then
                cell.SetValue(Of Date)(DirectCast(value, Date))
            ElseIf TypeOf value Is Boolean Then
                cell.SetValue(Of Boolean)(DirectCast(value, Boolean))
            ElseIf IsNumeric(value) AndAlso Not TypeOf value Is Char Then
                cell.SetValue(Of Double)(Convert.ToDouble(value))
            Else
                cell.SetValue(Of String)(Convert.ToString(value))
                cell.DataType = XLDataType.Text
            End If
        End Sub

        Private Sub ApplyStyle(x As IXLStyle, st As ReportCellStyle)
            x.Font.FontName = st.FontName
            x.Font.FontSize = st.FontSize
            x.Font.Bold = st.Bold
            x.Font.Italic = st.Italic
            x.Font.Underline = If(st.Underline, XLFontUnderlineValues.Single, XLFontUnderlineValues.None)
            x.Font.FontColor = XLColor.FromColor(st.FontColor)
            If st.BackColor <> Color.Empty AndAlso st.BackColor.A > 0 Then
                x.Fill.PatternType = XLFillPatternValues.Solid
                x.Fill.BackgroundColor = XLColor.FromColor(st.BackColor)
            End If
            Select Case st.HAlign
                Case XLSX_HALIGN.XLSX_HALIGN_LEFT : x.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
                Case XLSX_HALIGN.XLSX_HALIGN_CENTER : x.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
                Case XLSX_HALIGN.XLSX_HALIGN_RIGHT : x.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
                Case XLSX_HALIGN.XLSX_HALIGN_JUSTIFY : x.Alignment.Horizontal = XLAlignmentHorizontalValues.Justify
                Case XLSX_HALIGN.XLSX_HALIGN_DISTRIBUTED : x.Alignment.Horizontal = XLAlignmentHorizontalValues.Distributed
                Case Else : x.Alignment.Horizontal = XLAlignmentHorizontalValues.General
            End Select
            Select Case st.VAlign
                Case XLSX_VALIGN.XLSX_VALIGN_TOP : x.Alignment.Vertical = XLAlignmentVerticalValues.Top
                Case XLSX_VALIGN.XLSX_VALIGN_BOTTOM : x.Alignment.Vertical = XLAlignmentVerticalValues.Bottom
                Case XLSX_VALIGN.XLSX_VALIGN_JUSTIFY : x.Alignment.Vertical = XLAlignmentVerticalValues.Justify
                Case XLSX_VALIGN.XLSX_VALIGN_DISTRIBUTED : x.Alignment.Vertical = XLAlignmentVerticalValues.Distributed
                Case Else : x.Alignment.Vertical = XLAlignmentVerticalValues.Center
            End Select
            x.Alignment.WrapText = st.WrapText
            x.Alignment.ShrinkToFit = st.ShrinkToFit
            If st.VerticalText Then x.Alignment.TextRotation = 255

            SetBorder(st.Borders(0), Sub(v) x.Border.TopBorder = v, Sub(c) x.Border.TopBorderColor = c)
            SetBorder(st.Borders(1), Sub(v) x.Border.BottomBorder = v, Sub(c) x.Border.BottomBorderColor = c)
            SetBorder(st.Borders(2), Sub(v) x.Border.LeftBorder = v, Sub(c) x.Border.LeftBorderColor = c)
            SetBorder(st.Borders(3), Sub(v) x.Border.RightBorder = v, Sub(c) x.Border.RightBorderColor = c)
        End Sub

        Private Sub SetBorder(b As ReportBorder, setStyle As Action(Of XLBorderStyleValues), setColor As Action(Of XLColor))
            If b Is Nothing OrElse b.Style = XLSX_LINESTYLE.XLSX_LS_NONE Then Exit Sub
            Dim v As XLBorderStyleValues
            Select Case b.Style
                Case XLSX_LINESTYLE.XLSX_LS_SOLID : v = If(b.IsThick, XLBorderStyleValues.Medium, XLBorderStyleValues.Thin)
                Case XLSX_LINESTYLE.XLSX_LS_DOT : v = XLBorderStyleValues.Dotted
                Case XLSX_LINESTYLE.XLSX_LS_DASHDOTDOT : v = If(b.IsThick, XLBorderStyleValues.MediumDashDotDot, XLBorderStyleValues.DashDotDot)
                Case XLSX_LINESTYLE.XLSX_LS_DASH : v = If(b.IsThick, XLBorderStyleValues.MediumDashed, XLBorderStyleValues.Dashed)
                Case XLSX_LINESTYLE.XLSX_LS_DASHDOT : v = If(b.IsThick, XLBorderStyleValues.MediumDashDot, XLBorderStyleValues.DashDot)
                Case XLSX_LINESTYLE.XLSX_LS_LONGDASH : v = XLBorderStyleValues.MediumDashed
                Case XLSX_LINESTYLE.XLSX_LS_DOUBLE : v = XLBorderStyleValues.Double
                Case Else : v = XLBorderStyleValues.Thin
            End Select
            setStyle(v)
            setColor(XLColor.FromColor(b.Color))
        End Sub

    End Module

End Namespace
