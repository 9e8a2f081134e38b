' Stand-in for the VB-Report report engine (XlsxReport.dll): the book that a report control builds
' between Start.Create and Start.Finish. A book holds sheets of cells (value, font, fill, alignment,
' borders, merged ranges, column widths, row heights, pictures, page setup) and the list of report
' pages (one per Page.Begin ... Page.End). The .xlsx writer (XlsxWriter.vb), the .xls writer
' (XlsReport.dll) and the page renderer (ReportRenderer.vb) read it.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Drawing

Namespace XlsxReport

    ''' <summary>The file format a book is saved in.</summary>
    Public Enum ReportFileFormat
        Xlsx = 0
        Xls = 1
    End Enum

    ''' <summary>Text and fill attributes of one cell.</summary>
    Public Class ReportCellStyle
        Public FontName As String = "ＭＳ Ｐゴシック"
        Public FontSize As Single = 11.0F
        Public Bold As Boolean
        Public Italic As Boolean
        Public Underline As Boolean
        Public FontColor As Color = Color.Black
        ''' <summary>Color.Empty: no fill.</summary>
        Public BackColor As Color = Color.Empty
        Public HAlign As XLSX_HALIGN = XLSX_HALIGN.XLSX_HALIGN_GENERAL
        Public VAlign As XLSX_VALIGN = XLSX_VALIGN.XLSX_VALIGN_CENTER
        Public WrapText As Boolean
        Public ShrinkToFit As Boolean
        ''' <summary>Characters stacked top to bottom (縦書き).</summary>
        Public VerticalText As Boolean
        ''' <summary>Top, bottom, left, right.</summary>
        Public Borders As ReportBorder() = {New ReportBorder, New ReportBorder, New ReportBorder, New ReportBorder}

        Public Function Clone() As ReportCellStyle
            Dim c As ReportCellStyle = DirectCast(Me.MemberwiseClone(), ReportCellStyle)
            c.Borders = New ReportBorder() {Borders(0).Clone, Borders(1).Clone, Borders(2).Clone, Borders(3).Clone}
            Return c
        End Function

        ''' <summary>A key that is equal for styles that look the same (used to share styles in a file).</summary>
        Public Function Key() As String
            Return String.Join("|", New String() {FontName, FontSize.ToString(Globalization.CultureInfo.InvariantCulture),
                Bold.ToString, Italic.ToString, Underline.ToString, FontColor.ToArgb.ToString, BackColor.ToArgb.ToString,
                CInt(HAlign).ToString, CInt(VAlign).ToString, WrapText.ToString, ShrinkToFit.ToString, VerticalText.ToString,
                Borders(0).Key, Borders(1).Key, Borders(2).Key, Borders(3).Key})
        End Function
    End Class

    ''' <summary>One edge of a cell.</summary>
    Public Class ReportBorder
        Public Style As XLSX_LINESTYLE = XLSX_LINESTYLE.XLSX_LS_NONE
        ''' <summary>Below 1: a thin line; 1 or more: a thick one.</summary>
        Public Weight As Single = 0.5F
        Public Color As Color = Color.Black

        Public ReadOnly Property IsThick As Boolean
            Get
                Return Weight >= 1.0F
            End Get
        End Property

        Public Function Clone() As ReportBorder
            Return DirectCast(Me.MemberwiseClone(), ReportBorder)
        End Function

        Public Function Key() As String
            If Style = XLSX_LINESTYLE.XLSX_LS_NONE Then Return "0"
            Return CInt(Style).ToString & ":" & IsThick.ToString & ":" & Color.ToArgb.ToString
        End Function
    End Class

    ''' <summary>A cell's value and style.</summary>
    Public Class ReportCellData
        Public Value As Object
        Public Style As New ReportCellStyle
    End Class

    ''' <summary>A rectangle of cells, 1-based rows and columns.</summary>
    Public Structure ReportRange
        Public Row1 As Integer
        Public Col1 As Integer
        Public Row2 As Integer
        Public Col2 As Integer

        Public Sub New(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Me.Row1 = Math.Min(row1, row2) : Me.Row2 = Math.Max(row1, row2)
            Me.Col1 = Math.Min(col1, col2) : Me.Col2 = Math.Max(col1, col2)
        End Sub

        Public Function Contains(row As Integer, col As Integer) As Boolean
            Return row >= Row1 AndAlso row <= Row2 AndAlso col >= Col1 AndAlso col <= Col2
        End Function

        Public Function Intersects(other As ReportRange) As Boolean
            Return Not (other.Row2 < Row1 OrElse other.Row1 > Row2 OrElse other.Col2 < Col1 OrElse other.Col1 > Col2)
        End Function

        ''' <summary>"A1" or "A1:C3".</summary>
        Public Overrides Function ToString() As String
            Dim a As String = ReportAddress.ColumnName(Col1) & Row1.ToString
            If Row1 = Row2 AndAlso Col1 = Col2 Then Return a
            Return a & ":" & ReportAddress.ColumnName(Col2) & Row2.ToString
        End Function
    End Structure

    ''' <summary>A picture placed on a sheet, position and size in points from the top-left of cell A1.</summary>
    Public Class ReportPicture
        ''' <summary>The picture file's bytes (PNG when it came from an Image).</summary>
        Public Data As Byte()
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single

        Private _Image As Image

        ''' <summary>The picture decoded (kept for rendering).</summary>
        Public Function GetImage() As Image
            If _Image Is Nothing AndAlso Data IsNot Nothing Then
                Using ms As New IO.MemoryStream(Data)
                    Using img As Image = Image.FromStream(ms)
                        _Image = New Bitmap(img)
                    End Using
                End Using
            End If
            Return _Image
        End Function
    End Class

    ''' <summary>Paper, orientation, margins and scaling of a sheet.</summary>
    Public Class ReportPageSetup
        Public Orientation As XLSX_ORIENTATION = XLSX_ORIENTATION.XLSX_ORI_PORTRAIT
        ''' <summary>Paper code as in DEVMODE: 9 A4, 8 A3, 11 A5, 12 B4 (JIS), 13 B5 (JIS), 1 Letter.</summary>
        Public PaperSize As Integer = 9
        ''' <summary>Margins in millimetres.</summary>
        Public MarginLeft As Single = 19.0F
        Public MarginRight As Single = 19.0F
        Public MarginTop As Single = 19.0F
        Public MarginBottom As Single = 19.0F
        Public MarginHeader As Single = 8.0F
        Public MarginFooter As Single = 8.0F
        ''' <summary>Print scale in percent.</summary>
        Public Zoom As Integer = 100
        ''' <summary>Scale each page to fit the printable area (Option.OverFit or Page.FitToPage).</summary>
        Public FitToPage As Boolean
        Public CenterHorizontally As Boolean
        Public CenterVertically As Boolean

        Public Function Clone() As ReportPageSetup
            Return DirectCast(Me.MemberwiseClone(), ReportPageSetup)
        End Function

        ''' <summary>Paper size in millimetres, portrait.</summary>
        Public Shared Function PaperSizeMM(paper As Integer) As SizeF
            Select Case paper
                Case 8 : Return New SizeF(297, 420)     ' A3
                Case 11 : Return New SizeF(148, 210)    ' A5
                Case 12 : Return New SizeF(257, 364)    ' B4 (JIS)
                Case 13 : Return New SizeF(182, 257)    ' B5 (JIS)
                Case 1 : Return New SizeF(215.9F, 279.4F) ' Letter
                Case 5 : Return New SizeF(215.9F, 355.6F) ' Legal
                Case Else : Return New SizeF(210, 297)  ' A4
            End Select
        End Function

        ''' <summary>The paper in points in the page's orientation.</summary>
        Public Function PaperPoints() As SizeF
            Dim mm As SizeF = PaperSizeMM(PaperSize)
            Dim w As Single = mm.Width * 72.0F / 25.4F
            Dim h As Single = mm.Height * 72.0F / 25.4F
            If Orientation = XLSX_ORIENTATION.XLSX_ORI_LANDSCAPE Then Return New SizeF(h, w)
            Return New SizeF(w, h)
        End Function
    End Class

    ''' <summary>One worksheet of a book.</summary>
    Public Class ReportSheet
        Public Name As String
        Public ReadOnly Cells As New Dictionary(Of Long, ReportCellData)
        ''' <summary>Column widths in points, by 1-based column.</summary>
        Public ReadOnly ColumnWidths As New Dictionary(Of Integer, Single)
        ''' <summary>Row heights in points, by 1-based row.</summary>
        Public ReadOnly RowHeights As New Dictionary(Of Integer, Single)
        Public ReadOnly Merges As New List(Of ReportRange)
        Public ReadOnly Pictures As New List(Of ReportPicture)
        ''' <summary>Rows before which a page break goes.</summary>
        Public ReadOnly PageBreaks As New List(Of Integer)
        Public PageSetup As New ReportPageSetup

        ''' <summary>Excel's standard width (8.43 characters) in points.</summary>
        Public Const DefaultColumnWidth As Single = 48.0F
        ''' <summary>The standard row height of an 11 pt Japanese font, in points.</summary>
        Public Const DefaultRowHeight As Single = 13.5F

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Shared Function CellKey(row As Integer, col As Integer) As Long
            Return CLng(row) * 100000L + col
        End Function

        Public Shared Sub SplitKey(key As Long, ByRef row As Integer, ByRef col As Integer)
            row = CInt(key \ 100000L)
            col = CInt(key Mod 100000L)
        End Sub

        ''' <summary>The cell at row, col, made when it does not exist yet.</summary>
        Public Function GetCell(row As Integer, col As Integer) As ReportCellData
            Dim k As Long = CellKey(row, col)
            Dim c As ReportCellData = Nothing
            If Not Cells.TryGetValue(k, c) Then
                c = New ReportCellData
                Cells(k) = c
            End If
            Return c
        End Function

        Public Function FindCell(row As Integer, col As Integer) As ReportCellData
            Dim c As ReportCellData = Nothing
            Cells.TryGetValue(CellKey(row, col), c)
            Return c
        End Function

        Public Function ColumnWidth(col As Integer) As Single
            Dim w As Single
            If ColumnWidths.TryGetValue(col, w) Then Return w
            Return DefaultColumnWidth
        End Function

        Public Function RowHeight(row As Integer) As Single
            Dim h As Single
            If RowHeights.TryGetValue(row, h) Then Return h
            Return DefaultRowHeight
        End Function

        ''' <summary>Left edge of a column in points from column A.</summary>
        Public Function ColumnLeft(col As Integer) As Single
            Dim x As Single = 0
            For c As Integer = 1 To col - 1
                x += ColumnWidth(c)
            Next
            Return x
        End Function

        ''' <summary>Top edge of a row in points from row 1.</summary>
        Public Function RowTop(row As Integer) As Single
            Dim y As Single = 0
            For r As Integer = 1 To row - 1
                y += RowHeight(r)
            Next
            Return y
        End Function

        ''' <summary>The merged range that holds the cell, or the cell alone.</summary>
        Public Function MergeAt(row As Integer, col As Integer) As ReportRange
            For Each m As ReportRange In Merges
                If m.Contains(row, col) Then Return m
            Next
            Return New ReportRange(row, col, row, col)
        End Function
    End Class

    ''' <summary>One page of the report: what was written between Page.Begin and Page.End.</summary>
    Public Class ReportPageData
        Public Sheet As ReportSheet
        Public PageNo As Integer
        ''' <summary>The rows and columns written on this page (for a sheet that carries several pages).</summary>
        Public FirstRow As Integer = Integer.MaxValue
        Public LastRow As Integer = 0
        Public LastCol As Integer = 0
        Public ReadOnly Pictures As New List(Of ReportPicture)
        ''' <summary>The sheet's page setup as it stood at Page.End.</summary>
        Public PageSetup As ReportPageSetup

        Public Sub Touch(r As ReportRange)
            FirstRow = Math.Min(FirstRow, r.Row1)
            LastRow = Math.Max(LastRow, r.Row2)
            LastCol = Math.Max(LastCol, r.Col2)
        End Sub
    End Class

    ''' <summary>The workbook a report builds.</summary>
    Public Class ReportBook
        Public ReadOnly Sheets As New List(Of ReportSheet)
        Public ReadOnly Pages As New List(Of ReportPageData)
        Public Format As ReportFileFormat = ReportFileFormat.Xlsx

        Public Function FindSheet(name As String) As ReportSheet
            For Each s As ReportSheet In Sheets
                If String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase) Then Return s
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>A1-style cell addresses.</summary>
    Public NotInheritable Class ReportAddress
        Private Sub New()
        End Sub

        Public Shared Function ColumnName(col As Integer) As String
            Dim s As String = String.Empty
            Dim n As Integer = col
            Do While n > 0
                Dim m As Integer = (n - 1) Mod 26
                s = Chr(65 + m) & s
                n = (n - 1 - m) \ 26
            Loop
            Return s
        End Function

        ''' <summary>Reads "B3" or "B3:D7" (or "$B$3"); False for anything else.</summary>
        Public Shared Function TryParse(address As String, ByRef range As ReportRange) As Boolean
            If address Is Nothing Then Return False
            Dim parts As String() = address.Replace("$", "").Trim.Split(":"c)
            If parts.Length < 1 OrElse parts.Length > 2 Then Return False
            Dim r1, c1, r2, c2 As Integer
            If Not TryParseCell(parts(0), r1, c1) Then Return False
            If parts.Length = 2 Then
                If Not TryParseCell(parts(1), r2, c2) Then Return False
            Else
                r2 = r1 : c2 = c1
            End If
            range = New ReportRange(r1, c1, r2, c2)
            Return True
        End Function

        Private Shared Function TryParseCell(s As String, ByRef row As Integer, ByRef col As Integer) As Boolean
            s = s.Trim.ToUpperInvariant
            Dim i As Integer = 0
            col = 0
            Do While i < s.Length AndAlso s(i) >= "A"c AndAlso s(i) <= "Z"c
                col = col * 26 + (AscW(s(i)) - 64)
                i += 1
            Loop
            If i = 0 OrElse i = s.Length Then Return False
            If Not Integer.TryParse(s.Substring(i), row) Then Return False
            Return row >= 1 AndAlso col >= 1
        End Function
    End Class

End Namespace
