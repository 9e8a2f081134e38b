' Stand-in for the VB-Report report control's engine (XlsxReport.dll): the control body that the
' ActiveX wrappers AxXlsxReport.AxXlsxReport (AxInterop.XlsxReport.dll) and AxReport.AxXlsReport
' (AxInterop.Report.dll) put on the program's PrintPreviewForm, with the members the program calls:
'   .Start.Create / .Start.Finish           begin a book / end it (saving it when a file was named)
'   .Page.Begin / .Page.End and page setup  one report page per Begin ... End
'   .Cell(address).Value / .Attr / .Picture cells, fonts, fills, borders, merged ranges, pictures
'   .Out.PreView / .Out.DoPrint / .Out.Save preview in the control, printing (System.Drawing.Printing),
'                                           saving (.xlsx through ClosedXML, .xls through XlsReport.dll)
'   .Option.*, .Printer.*, .ErrorNo         as Thumbnail.ExcelSave/Preview/Print.vb, frmCover.CoverPreview.vb, frmCover.GroupNameList.vb, cVirtualPrint.vb use them
' Like the real control, a failing call does not throw: it sets ErrorNo (0 = no error) and
' ErrorMessage, which the program reads after each output.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace XlsxReport

    ''' <summary>The report control: builds a book, previews, prints and saves it.</summary>
    Public Class ReportControl
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly _Option As ReportOption
        Private ReadOnly _Start As ReportStart
        Private ReadOnly _Page As ReportPage
        Private ReadOnly _Out As ReportOut
        Private ReadOnly _Printer As ReportPrinter
        Private ReadOnly _SaveButton As Button

        Friend Book As ReportBook
        Friend CurrentPage As ReportPageData
        Friend OutFileName As String = String.Empty
        Friend Previewing As Boolean
        Friend PrintDoc As PrintDocument

        Private _ErrorNo As Integer
        Private _ErrorMessage As String = String.Empty

        Public Sub New()
            _Option = New ReportOption(Me)
            _Start = New ReportStart(Me)
            _Page = New ReportPage(Me)
            _Out = New ReportOut(Me)
            _Printer = New ReportPrinter(Me)
            Me.BackColor = SystemColors.AppWorkspace
            Me.DoubleBuffered = True
            Me.Size = New Size(400, 300)

            _SaveButton = New Button With {.Text = "保存", .AutoSize = True, .Visible = False}
            AddHandler _SaveButton.Click, AddressOf SaveButton_Click
            Me.Controls.Add(_SaveButton)
        End Sub

        ''' <summary>The file format the control saves in (the Excel 97 control overrides it).</summary>
        Protected Overridable ReadOnly Property FileFormat As ReportFileFormat
            Get
                Return ReportFileFormat.Xlsx
            End Get
        End Property

        ''' <summary>File extension of FileFormat.</summary>
        Protected Overridable ReadOnly Property FileExtension As String
            Get
                Return ".xlsx"
            End Get
        End Property

        ''' <summary>Writes the book to a file (.xlsx here; the Excel 97 control writes .xls).</summary>
        Protected Overridable Sub SaveBook(book As ReportBook, fileName As String)
            XlsxWriter.Save(book, fileName)
        End Sub

        Public ReadOnly Property [Option] As ReportOption
            Get
                Return _Option
            End Get
        End Property

        Public ReadOnly Property Start As ReportStart
            Get
                Return _Start
            End Get
        End Property

        Public ReadOnly Property Page As ReportPage
            Get
                Return _Page
            End Get
        End Property

        Public ReadOnly Property Out As ReportOut
            Get
                Return _Out
            End Get
        End Property

        Public ReadOnly Property Printer As ReportPrinter
            Get
                Return _Printer
            End Get
        End Property

        ''' <summary>0 when the last call succeeded, otherwise the number of its error.</summary>
        <Browsable(False)>
        Public ReadOnly Property ErrorNo As Integer
            Get
                Return _ErrorNo
            End Get
        End Property

        ''' <summary>The text of the last error (empty when ErrorNo is 0).</summary>
        <Browsable(False)>
        Public ReadOnly Property ErrorMessage As String
            Get
                Return _ErrorMessage
            End Get
        End Property

        ''' <summary>The book being built or last built (Nothing before Start.Create).</summary>
        <Browsable(False)>
        Public ReadOnly Property ReportBook As ReportBook
            Get
                Return Book
            End Get
        End Property

        ''' <summary>
        ''' A cell or a range of the current page's sheet: "B3" or "B3:D7", moved dx columns to the right
        ''' and dy rows down.
        ''' </summary>
        Public Function Cell(address As String, Optional dx As Integer = 0, Optional dy As Integer = 0) As ReportCell
            Dim r As ReportRange
            If CurrentPage Is Nothing Then
                SetError(11, "ページが開始されていません (Page.Begin)。")
                Return New ReportCell(Me, Nothing, New ReportRange(1, 1, 1, 1))
            End If
            If Not ReportAddress.TryParse(address, r) Then
                SetError(12, "セル位置が正しくありません: " & address)
                Return New ReportCell(Me, Nothing, New ReportRange(1, 1, 1, 1))
            End If
            r = New ReportRange(r.Row1 + dy, r.Col1 + dx, r.Row2 + dy, r.Col2 + dx)
            If r.Row1 < 1 OrElse r.Col1 < 1 Then
                SetError(12, "セル位置が正しくありません: " & address)
                Return New ReportCell(Me, Nothing, New ReportRange(1, 1, 1, 1))
            End If
            Return New ReportCell(Me, CurrentPage, r)
        End Function

        Friend Sub ClearError()
            _ErrorNo = 0
            _ErrorMessage = String.Empty
        End Sub

        Friend Sub SetError(no As Integer, message As String)
            _ErrorNo = no
            _ErrorMessage = message
        End Sub

        ''' <summary>Runs an action, turning any exception into ErrorNo / ErrorMessage.</summary>
        Friend Function Guard(no As Integer, action As Action) As Boolean
            Try
                action()
                Return True
            Catch ex As Exception
                SetError(no, ex.Message)
                Return False
            End Try
        End Function

        Friend Sub SaveTo(fileName As String)
            If Book Is Nothing Then
                SetError(21, "レポートが作成されていません (Start.Create)。")
                Exit Sub
            End If
            Book.Format = FileFormat
            Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(fileName))
            If folder <> String.Empty AndAlso Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
            SaveBook(Book, fileName)
        End Sub

        ' ---- preview ----------------------------------------------------------------------------

        Friend Sub ShowPreview()
            Previewing = True
            Dim n As Integer = If(Book Is Nothing, 0, Book.Pages.Count)
            If _Option.ViewPage < 1 Then _Option.ViewPage = 1
            If n > 0 AndAlso _Option.ViewPage > n Then _Option.ViewPage = n
            _SaveButton.Visible = Not _Option.ViewSaveButtonHide
            Dim f As Form = Me.FindForm()
            If f IsNot Nothing AndAlso Not String.IsNullOrEmpty(_Option.ViewCaption) Then f.Text = _Option.ViewCaption
            Me.Invalidate()
        End Sub

        Friend Sub ViewChanged()
            If Previewing Then Me.Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not Previewing OrElse Book Is Nothing OrElse Book.Pages.Count = 0 Then Exit Sub
            Dim index As Integer = Math.Max(1, Math.Min(_Option.ViewPage, Book.Pages.Count)) - 1
            Dim pg As ReportPageData = Book.Pages(index)
            Dim paper As SizeF = pg.PageSetup.PaperPoints()
            Dim g As Graphics = e.Graphics
            Dim state = g.Save()
            Try
                Dim clientW As Single = Me.ClientSize.Width * 72.0F / g.DpiX
                Dim clientH As Single = Me.ClientSize.Height * 72.0F / g.DpiY
                Dim scale As Single = 1.0F
                If _Option.ViewZoom = XLSX_ZOOMMODE.XLSX_ZOOMMODE_ONE Then
                    scale = Math.Min(clientW / paper.Width, clientH / paper.Height) * 0.95F
                End If
                If scale <= 0 Then scale = 0.1F
                Dim x As Single = Math.Max(4.0F, (clientW - paper.Width * scale) / 2.0F)
                Dim y As Single = Math.Max(4.0F, (clientH - paper.Height * scale) / 2.0F)
                ReportRenderer.RenderPage(g, pg, New PointF(x, y), scale, True, _Option.DspMarginArea)
            Finally
                g.Restore(state)
            End Try
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            If _SaveButton IsNot Nothing Then _SaveButton.Location = New Point(Math.Max(0, Me.ClientSize.Width - _SaveButton.Width - 4), 4)
            Me.Invalidate()
        End Sub

        Private Sub SaveButton_Click(sender As Object, e As EventArgs)
            Using dlg As New SaveFileDialog
                dlg.Filter = If(FileFormat = ReportFileFormat.Xls, "Excel 97-2003 ブック (*.xls)|*.xls", "Excel ブック (*.xlsx)|*.xlsx")
                dlg.DefaultExt = FileExtension
                If dlg.ShowDialog(Me) = DialogResult.OK Then _Out.Save(dlg.FileName)
            End Using
        End Sub

        ' ---- printing ---------------------------------------------------------------------------

        Friend Sub PrintPages(docName As String, pageRange As String, copies As Integer)
            If Book Is Nothing OrElse Book.Pages.Count = 0 Then
                SetError(31, "印刷するページがありません。")
                Exit Sub
            End If
            Dim pages As List(Of Integer) = ParsePageRange(pageRange, Book.Pages.Count)
            If pages.Count = 0 Then
                SetError(32, "印刷範囲が正しくありません: " & pageRange)
                Exit Sub
            End If
            ' Mono prints every page of a document on the paper and in the orientation of the document's
            ' default page: each run of pages set up alike is printed as a document of its own.
            Dim run As New List(Of Integer)
            For Each p As Integer In pages
                Dim this As ReportPageSetup = Book.Pages(p - 1).PageSetup
                Dim runs As ReportPageSetup = If(run.Count = 0, this, Book.Pages(run(0) - 1).PageSetup)
                If this.PaperSize <> runs.PaperSize OrElse this.Orientation <> runs.Orientation Then
                    PrintRun(docName, run, copies)
                    run = New List(Of Integer)
                End If
                run.Add(p)
            Next
            PrintRun(docName, run, copies)
        End Sub

        Private Sub PrintRun(docName As String, pages As List(Of Integer), copies As Integer)
            ' The document stays with the control after printing (Out.Document): its PrintPage handler
            ' draws the chosen pages in order, from the first again on each BeginPrint.
            If PrintDoc IsNot Nothing Then PrintDoc.Dispose()
            Dim doc As New PrintDocument
            PrintDoc = doc
            doc.DocumentName = If(docName, String.Empty)
            If Not String.IsNullOrEmpty(_Printer.PrinterName) Then doc.PrinterSettings.PrinterName = _Printer.PrinterName
            If copies < 1 Then copies = 1
            doc.PrinterSettings.Copies = CShort(Math.Min(copies, Short.MaxValue))
            _Printer.ApplyTo(doc)
            If _Option.ProgressDialog Then
                doc.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController, "印刷中")
            Else
                doc.PrintController = New StandardPrintController
            End If
            Dim cursor As Integer = 0
            AddHandler doc.BeginPrint, Sub(s As Object, be As PrintEventArgs) cursor = 0
            Dim setup As ReportPageSetup = Book.Pages(pages(0) - 1).PageSetup
            Dim want As PaperSize = If(FindPaper(doc.PrinterSettings, setup.PaperSize), doc.DefaultPageSettings.PaperSize)
            ' A Landscape document goes to CUPS with its "landscape" option, which turns the first page only:
            ' landscape pages are printed upright on their paper turned across.
            If setup.Orientation = XLSX_ORIENTATION.XLSX_ORI_LANDSCAPE Then want = New PaperSize(want.PaperName, want.Height, want.Width)
            doc.DefaultPageSettings.PaperSize = want
            AddHandler doc.PrintPage,
                Sub(s As Object, pe As PrintPageEventArgs)
                    Dim pg As ReportPageData = Book.Pages(pages(cursor) - 1)
                    ' The printer draws from its hard margin; the page is placed from the paper's edge, in
                    ' points, the unit in which Mono places printed text.
                    pe.Graphics.PageUnit = GraphicsUnit.Point
                    Dim hx As Single = pe.PageSettings.HardMarginX * 0.72F
                    Dim hy As Single = pe.PageSettings.HardMarginY * 0.72F
                    ReportRenderer.RenderPage(pe.Graphics, pg, New PointF(-hx, -hy), 1.0F, False, False)
                    cursor += 1
                    pe.HasMorePages = cursor < pages.Count
                End Sub
            doc.Print()
        End Sub

        ''' <summary>The printer's paper of this code's size (the printers here give ISO and JIS papers Kind 0).</summary>
        Private Shared Function FindPaper(ps As PrinterSettings, paperCode As Integer) As PaperSize
            Dim mm As SizeF = ReportPageSetup.PaperSizeMM(paperCode)
            Try
                For Each p As PaperSize In ps.PaperSizes
                    If Math.Abs(p.Width - mm.Width / 0.254F) <= 5 AndAlso Math.Abs(p.Height - mm.Height / 0.254F) <= 5 Then Return p
                Next
            Catch
            End Try
            Return Nothing
        End Function

        ''' <summary>"" for every page, "3", "2-5" or "1,3-4"; numbers outside 1..count are left out.</summary>
        Friend Shared Function ParsePageRange(pageRange As String, count As Integer) As List(Of Integer)
            Dim result As New List(Of Integer)
            If String.IsNullOrWhiteSpace(pageRange) Then
                For i As Integer = 1 To count
                    result.Add(i)
                Next
                Return result
            End If
            For Each part As String In pageRange.Split(","c)
                Dim p As String = part.Trim
                If p = String.Empty Then Continue For
                Dim a, b As Integer
                Dim dash As Integer = p.IndexOf("-"c)
                If dash >= 0 Then
                    If Not Integer.TryParse(p.Substring(0, dash).Trim, a) Then a = 1
                    If Not Integer.TryParse(p.Substring(dash + 1).Trim, b) Then b = count
                Else
                    If Not Integer.TryParse(p, a) Then Continue For
                    b = a
                End If
                For i As Integer = Math.Max(1, a) To Math.Min(count, b)
                    result.Add(i)
                Next
            Next
            Return result
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>.Option: preview and output options.</summary>
    Public Class ReportOption
        Private ReadOnly _Owner As ReportControl
        Private _ViewZoom As XLSX_ZOOMMODE = XLSX_ZOOMMODE.XLSX_ZOOMMODE_ONE
        Private _ViewPage As Integer = 1
        Private _DspMarginArea As Boolean
        Private _OverFit As Boolean

        Friend Sub New(owner As ReportControl)
            _Owner = owner
        End Sub

        ''' <summary>Shows the printer's progress dialog while printing.</summary>
        Public Property ProgressDialog As Boolean = True

        ''' <summary>Caption of the preview (given to the form that holds the control).</summary>
        Public Property ViewCaption As String = String.Empty

        ''' <summary>Hides the preview's save button.</summary>
        Public Property ViewSaveButtonHide As Boolean

        ''' <summary>Shows the margins as dotted lines in the preview.</summary>
        Public Property DspMarginArea As Boolean
            Get
                Return _DspMarginArea
            End Get
            Set(value As Boolean)
                _DspMarginArea = value
                _Owner.ViewChanged()
            End Set
        End Property

        Public Property ViewZoom As XLSX_ZOOMMODE
            Get
                Return _ViewZoom
            End Get
            Set(value As XLSX_ZOOMMODE)
                _ViewZoom = value
                _Owner.ViewChanged()
            End Set
        End Property

        ''' <summary>
        ''' Scales every page of the book, up or down, to fill the printable area (applies to the pages
        ''' already made and to those made later).
        ''' </summary>
        Public Property OverFit As Boolean
            Get
                Return _OverFit
            End Get
            Set(value As Boolean)
                _OverFit = value
                If _Owner.Book IsNot Nothing Then
                    For Each p As ReportPageData In _Owner.Book.Pages
                        p.PageSetup.FitToPage = value
                    Next
                    For Each s As ReportSheet In _Owner.Book.Sheets
                        s.PageSetup.FitToPage = value
                    Next
                End If
                _Owner.ViewChanged()
            End Set
        End Property

        ''' <summary>The page the preview shows (1-based).</summary>
        Public Property ViewPage As Integer
            Get
                Return _ViewPage
            End Get
            Set(value As Integer)
                _ViewPage = value
                _Owner.ViewChanged()
            End Set
        End Property

        ''' <summary>
        ''' Chooses the printer: by name, or through the print dialog when showDialog is True.
        ''' False when the printer is not installed or the dialog was cancelled.
        ''' </summary>
        Public Function SetPrinter(showDialog As Boolean, printerName As String) As Boolean
            _Owner.ClearError()
            If showDialog Then
                Using dlg As New PrintDialog
                    dlg.PrinterSettings = New PrinterSettings
                    If Not String.IsNullOrEmpty(printerName) Then dlg.PrinterSettings.PrinterName = printerName
                    If dlg.ShowDialog() <> DialogResult.OK Then Return False
                    _Owner.Printer.PrinterName = dlg.PrinterSettings.PrinterName
                    Return True
                End Using
            End If
            For Each name As String In PrinterSettings.InstalledPrinters
                If String.Equals(name, printerName, StringComparison.OrdinalIgnoreCase) Then
                    _Owner.Printer.PrinterName = name
                    Return True
                End If
            Next
            _Owner.SetError(41, "プリンタが見つかりません: " & printerName)
            Return False
        End Function
    End Class

    ''' <summary>.Start: begins and ends a book.</summary>
    Public Class ReportStart
        Private ReadOnly _Owner As ReportControl

        Friend Sub New(owner As ReportControl)
            _Owner = owner
        End Sub

        ''' <summary>
        ''' Begins a new, empty book (version: XLSX_VERSION for the Excel 2007 control). When fileName is
        ''' given, Finish saves the book there.
        ''' </summary>
        Public Sub Create(version As Integer, Optional fileName As String = "")
            _Owner.ClearError()
            _Owner.Book = New ReportBook
            _Owner.CurrentPage = Nothing
            _Owner.Previewing = False
            _Owner.OutFileName = If(fileName, String.Empty)
            _Owner.Option.ViewPage = 1
            _Owner.Invalidate()
        End Sub

        ''' <summary>Ends the book: closes an open page and saves the book to the file named in Create.</summary>
        Public Sub Finish()
            If _Owner.Book Is Nothing Then
                _Owner.SetError(21, "レポートが作成されていません (Start.Create)。")
                Exit Sub
            End If
            If _Owner.CurrentPage IsNot Nothing Then _Owner.Page.End()
            If _Owner.OutFileName <> String.Empty Then
                Dim f As String = _Owner.OutFileName
                _Owner.Guard(22, Sub() _Owner.SaveTo(f))
            End If
        End Sub
    End Class

    ''' <summary>.Page: report pages and the page setup of the current sheet.</summary>
    Public Class ReportPage
        Private ReadOnly _Owner As ReportControl

        Friend Sub New(owner As ReportControl)
            _Owner = owner
        End Sub

        Private ReadOnly Property Sheet As ReportSheet
            Get
                If _Owner.CurrentPage Is Nothing Then Return Nothing
                Return _Owner.CurrentPage.Sheet
            End Get
        End Property

        ''' <summary>
        ''' Begins report page pageNo on the sheet sheetName (made when the book has no sheet of that name;
        ''' otherwise the page goes on the same sheet, below what is there).
        ''' </summary>
        Public Sub Begin(sheetName As String, Optional pageNo As Integer = 1)
            If _Owner.Book Is Nothing Then
                _Owner.SetError(21, "レポートが作成されていません (Start.Create)。")
                Exit Sub
            End If
            If _Owner.CurrentPage IsNot Nothing Then [End]()
            If String.IsNullOrEmpty(sheetName) Then sheetName = "Sheet" & (_Owner.Book.Sheets.Count + 1).ToString
            Dim s As ReportSheet = _Owner.Book.FindSheet(sheetName)
            If s Is Nothing Then
                s = New ReportSheet(sheetName)
                s.PageSetup.FitToPage = _Owner.Option.OverFit
                _Owner.Book.Sheets.Add(s)
            End If
            _Owner.CurrentPage = New ReportPageData With {.Sheet = s, .PageNo = pageNo}
        End Sub

        ''' <summary>Ends the current page; it becomes the next page of the report.</summary>
        Public Sub [End]()
            Dim pg As ReportPageData = _Owner.CurrentPage
            If pg Is Nothing Then Exit Sub
            Dim firstOnSheet As Boolean = True
            For Each p As ReportPageData In _Owner.Book.Pages
                If p.Sheet Is pg.Sheet Then firstOnSheet = False : Exit For
            Next
            If firstOnSheet OrElse pg.FirstRow = Integer.MaxValue Then
                pg.FirstRow = 1
            ElseIf Not pg.Sheet.PageBreaks.Contains(pg.FirstRow) Then
                pg.Sheet.PageBreaks.Add(pg.FirstRow)
            End If
            pg.PageSetup = pg.Sheet.PageSetup.Clone
            _Owner.Book.Pages.Add(pg)
            _Owner.CurrentPage = Nothing
        End Sub

        ''' <summary>Number of pages ended so far.</summary>
        Public ReadOnly Property Count As Integer
            Get
                If _Owner.Book Is Nothing Then Return 0
                Return _Owner.Book.Pages.Count
            End Get
        End Property

        Public Property Orientation As XLSX_ORIENTATION
            Get
                If Sheet Is Nothing Then Return XLSX_ORIENTATION.XLSX_ORI_PORTRAIT
                Return Sheet.PageSetup.Orientation
            End Get
            Set(value As XLSX_ORIENTATION)
                If Sheet IsNot Nothing Then Sheet.PageSetup.Orientation = value
            End Set
        End Property

        ''' <summary>Paper code as in DEVMODE: 9 A4, 8 A3, 11 A5, 12 B4 (JIS), 13 B5 (JIS), 1 Letter.</summary>
        Public Property PaperSize As Integer
            Get
                If Sheet Is Nothing Then Return 9
                Return Sheet.PageSetup.PaperSize
            End Get
            Set(value As Integer)
                If Sheet IsNot Nothing Then Sheet.PageSetup.PaperSize = value
            End Set
        End Property

        ''' <summary>Sets the four margins in millimetres.</summary>
        Public Sub Margin(left As Single, top As Single, right As Single, bottom As Single)
            If Sheet Is Nothing Then Exit Sub
            With Sheet.PageSetup
                .MarginLeft = left : .MarginTop = top : .MarginRight = right : .MarginBottom = bottom
            End With
        End Sub

        ''' <summary>Distance of the header and footer from the paper's edge, in millimetres.</summary>
        Public Sub HeaderFooterMargin(header As Single, footer As Single)
            If Sheet Is Nothing Then Exit Sub
            Sheet.PageSetup.MarginHeader = header
            Sheet.PageSetup.MarginFooter = footer
        End Sub

        ''' <summary>Print scale in percent (10 to 400).</summary>
        Public Property Zoom As Integer
            Get
                If Sheet Is Nothing Then Return 100
                Return Sheet.PageSetup.Zoom
            End Get
            Set(value As Integer)
                If Sheet IsNot Nothing Then Sheet.PageSetup.Zoom = Math.Max(10, Math.Min(400, value))
            End Set
        End Property

        ''' <summary>Scales the sheet's pages to the printable area.</summary>
        Public Property FitToPage As Boolean
            Get
                Return Sheet IsNot Nothing AndAlso Sheet.PageSetup.FitToPage
            End Get
            Set(value As Boolean)
                If Sheet IsNot Nothing Then Sheet.PageSetup.FitToPage = value
            End Set
        End Property

        Public Property CenterHorizontally As Boolean
            Get
                Return Sheet IsNot Nothing AndAlso Sheet.PageSetup.CenterHorizontally
            End Get
            Set(value As Boolean)
                If Sheet IsNot Nothing Then Sheet.PageSetup.CenterHorizontally = value
            End Set
        End Property

        Public Property CenterVertically As Boolean
            Get
                Return Sheet IsNot Nothing AndAlso Sheet.PageSetup.CenterVertically
            End Get
            Set(value As Boolean)
                If Sheet IsNot Nothing Then Sheet.PageSetup.CenterVertically = value
            End Set
        End Property

        ''' <summary>Width of a column (1 = A) in points.</summary>
        Public Property ColumnWidth(col As Integer) As Single
            Get
                If Sheet Is Nothing Then Return ReportSheet.DefaultColumnWidth
                Return Sheet.ColumnWidth(col)
            End Get
            Set(value As Single)
                If Sheet IsNot Nothing AndAlso col >= 1 Then Sheet.ColumnWidths(col) = Math.Max(0.0F, value)
            End Set
        End Property

        ''' <summary>Height of a row (1-based) in points.</summary>
        Public Property RowHeight(row As Integer) As Single
            Get
                If Sheet Is Nothing Then Return ReportSheet.DefaultRowHeight
                Return Sheet.RowHeight(row)
            End Get
            Set(value As Single)
                If Sheet IsNot Nothing AndAlso row >= 1 Then Sheet.RowHeights(row) = Math.Max(0.0F, value)
            End Set
        End Property

        ''' <summary>Places a picture file on the sheet; position and size in points from the top-left of A1.</summary>
        Public Sub AddPicture(fileName As String, left As Single, top As Single, width As Single, height As Single)
            If Sheet Is Nothing Then
                _Owner.SetError(11, "ページが開始されていません (Page.Begin)。")
                Exit Sub
            End If
            _Owner.Guard(51, Sub() AddPictureData(IO.File.ReadAllBytes(fileName), left, top, width, height))
        End Sub

        ''' <summary>Places an image on the sheet; position and size in points from the top-left of A1.</summary>
        Public Sub AddPicture(image As Image, left As Single, top As Single, width As Single, height As Single)
            If Sheet Is Nothing Then
                _Owner.SetError(11, "ページが開始されていません (Page.Begin)。")
                Exit Sub
            End If
            _Owner.Guard(51,
                Sub()
                    Using ms As New IO.MemoryStream
                        image.Save(ms, Imaging.ImageFormat.Png)
                        AddPictureData(ms.ToArray, left, top, width, height)
                    End Using
                End Sub)
        End Sub

        Friend Sub AddPictureData(data As Byte(), left As Single, top As Single, width As Single, height As Single)
            Dim pic As New ReportPicture With {.Data = data, .Left = left, .Top = top, .Width = width, .Height = height}
            Dim s As ReportSheet = Sheet
            s.Pictures.Add(pic)
            _Owner.CurrentPage.Pictures.Add(pic)
            ' The rows and columns the picture covers belong to the page.
            Dim r1 As Integer = 1, c1 As Integer = 1
            Dim y As Single = 0
            Do While y + s.RowHeight(r1) <= top
                y += s.RowHeight(r1) : r1 += 1
            Loop
            Dim r2 As Integer = r1
            Do While y + s.RowHeight(r2) < top + height
                y += s.RowHeight(r2) : r2 += 1
            Loop
            Dim x As Single = 0
            Do While x + s.ColumnWidth(c1) <= left
                x += s.ColumnWidth(c1) : c1 += 1
            Loop
            Dim c2 As Integer = c1
            Do While x + s.ColumnWidth(c2) < left + width
                x += s.ColumnWidth(c2) : c2 += 1
            Loop
            _Owner.CurrentPage.Touch(New ReportRange(r1, c1, r2, c2))
        End Sub

        ''' <summary>A page break before the given row of the current sheet.</summary>
        Public Sub AddPageBreak(row As Integer)
            If Sheet IsNot Nothing AndAlso row > 1 AndAlso Not Sheet.PageBreaks.Contains(row) Then Sheet.PageBreaks.Add(row)
        End Sub
    End Class

    ''' <summary>.Out: preview, printing and saving of the book.</summary>
    Public Class ReportOut
        Private ReadOnly _Owner As ReportControl

        Friend Sub New(owner As ReportControl)
            _Owner = owner
        End Sub

        ''' <summary>Number of pages of the book.</summary>
        Public ReadOnly Property PageCount As Integer
            Get
                If _Owner.Book Is Nothing Then Return 0
                Return _Owner.Book.Pages.Count
            End Get
        End Property

        ''' <summary>Shows the book's page Option.ViewPage in the control.</summary>
        Public Sub PreView()
            If _Owner.Book Is Nothing Then
                _Owner.SetError(21, "レポートが作成されていません (Start.Create)。")
                Exit Sub
            End If
            If _Owner.CurrentPage IsNot Nothing Then _Owner.Page.End()
            _Owner.ShowPreview()
        End Sub

        ''' <summary>
        ''' Prints the pages in pageRange ("" all, "2-5", "3") on Printer.PrinterName under the document
        ''' name docName. Without a printer, ErrorNo is set.
        ''' </summary>
        Public Sub DoPrint(docName As String, Optional pageRange As String = "", Optional copies As Integer = 1)
            _Owner.ClearError()
            If _Owner.CurrentPage IsNot Nothing Then _Owner.Page.End()
            _Owner.Guard(33, Sub() _Owner.PrintPages(docName, pageRange, copies))
        End Sub

        ''' <summary>
        ''' The print document of the last DoPrint (Nothing before): its PrintPage handler draws the
        ''' printed pages one after another, also when the printer was missing.
        ''' </summary>
        Public ReadOnly Property Document As PrintDocument
            Get
                Return _Owner.PrintDoc
            End Get
        End Property

        ''' <summary>Saves the book to fileName now.</summary>
        Public Sub Save(fileName As String)
            _Owner.ClearError()
            If _Owner.CurrentPage IsNot Nothing Then _Owner.Page.End()
            _Owner.Guard(22, Sub() _Owner.SaveTo(fileName))
        End Sub
    End Class

    ''' <summary>.Printer: the printer and its settings used by Out.DoPrint.</summary>
    Public Class ReportPrinter
        Private ReadOnly _Owner As ReportControl
        Private _PrinterName As String
        Private _Loaded As Boolean
        Private _PrintQuality As XLSX_PRINTQUALITY = XLSX_PRINTQUALITY.XLSX_PRINTQUALITY_HIGH
        Private _ColorMode As Integer = 2
        Private _Duplex As Integer = 1

        Friend Sub New(owner As ReportControl)
            _Owner = owner
        End Sub

        ''' <summary>Reads the chosen printer's settings once (an empty name is the default printer).</summary>
        Private Sub Load()
            If _Loaded Then Exit Sub
            _Loaded = True
            Try
                Dim ps As New PrinterSettings
                If Not String.IsNullOrEmpty(_PrinterName) Then ps.PrinterName = _PrinterName
                If _PrinterName Is Nothing Then _PrinterName = If(ps.PrinterName, String.Empty)
                If ps.IsValid Then
                    Dim res As PrinterResolution = ps.DefaultPageSettings.PrinterResolution
                    Select Case res.Kind
                        Case PrinterResolutionKind.High : _PrintQuality = XLSX_PRINTQUALITY.XLSX_PRINTQUALITY_HIGH
                        Case PrinterResolutionKind.Medium : _PrintQuality = XLSX_PRINTQUALITY.XLSX_PRINTQUALITY_MEDIUM
                        Case PrinterResolutionKind.Low : _PrintQuality = XLSX_PRINTQUALITY.XLSX_PRINTQUALITY_LOW
                        Case PrinterResolutionKind.Draft : _PrintQuality = XLSX_PRINTQUALITY.XLSX_PRINTQUALITY_DRAFT
                        Case Else : If res.X > 0 Then _PrintQuality = CType(res.X, XLSX_PRINTQUALITY)
                    End Select
                    _ColorMode = If(ps.DefaultPageSettings.Color, 2, 1)
                    _Duplex = If(ps.Duplex = Printing.Duplex.Default, 1, CInt(ps.Duplex))
                End If
            Catch
                ' No printer system: the settings keep their defaults.
            End Try
            If _PrinterName Is Nothing Then _PrinterName = String.Empty
        End Sub

        ''' <summary>The printer's name (the default printer's until set; empty when there is none).</summary>
        Public Property PrinterName As String
            Get
                Load()
                Return _PrinterName
            End Get
            Set(value As String)
                _PrinterName = If(value, String.Empty)
                _Loaded = False
                Load()
            End Set
        End Property

        Public Property Copies As Integer = 1

        ''' <summary>A named quality (negative) or a resolution in dpi.</summary>
        Public Property PrintQuality As XLSX_PRINTQUALITY
            Get
                Load()
                Return _PrintQuality
            End Get
            Set(value As XLSX_PRINTQUALITY)
                Load()
                _PrintQuality = value
            End Set
        End Property

        ''' <summary>1 monochrome, 2 colour.</summary>
        Public Property ColorMode As Integer
            Get
                Load()
                Return _ColorMode
            End Get
            Set(value As Integer)
                Load()
                _ColorMode = value
            End Set
        End Property

        ''' <summary>1 one-sided, 2 long edge, 3 short edge.</summary>
        Public Property Duplex As Integer
            Get
                Load()
                Return _Duplex
            End Get
            Set(value As Integer)
                Load()
                _Duplex = value
            End Set
        End Property

        Friend Sub ApplyTo(doc As PrintDocument)
            Load()
            Try
                If Copies > 1 AndAlso doc.PrinterSettings.Copies < Copies Then doc.PrinterSettings.Copies = CShort(Math.Min(Copies, Short.MaxValue))
                If _Duplex >= 1 AndAlso _Duplex <= 3 Then doc.PrinterSettings.Duplex = CType(_Duplex, Printing.Duplex)
                doc.DefaultPageSettings.Color = (_ColorMode = 2)
                For Each res As PrinterResolution In doc.PrinterSettings.PrinterResolutions
                    Dim match As Boolean
                    Select Case CInt(_PrintQuality)
                        Case -4 : match = res.Kind = PrinterResolutionKind.High
                        Case -3 : match = res.Kind = PrinterResolutionKind.Medium
                        Case -2 : match = res.Kind = PrinterResolutionKind.Low
                        Case -1 : match = res.Kind = PrinterResolutionKind.Draft
                        Case Else : match = res.Kind = PrinterResolutionKind.Custom AndAlso res.X = CInt(_PrintQuality)
                    End Select
                    If match Then doc.DefaultPageSettings.PrinterResolution = res : Exit For
                Next
            Catch
            End Try
        End Sub
    End Class

    ''' <summary>.Cell(...): a cell or range of the current page.</summary>
    Public Class ReportCell
        Private ReadOnly _Owner As ReportControl
        Private ReadOnly _Page As ReportPageData
        Private ReadOnly _Range As ReportRange

        Friend Sub New(owner As ReportControl, page As ReportPageData, range As ReportRange)
            _Owner = owner
            _Page = page
            _Range = range
        End Sub

        ''' <summary>The range as "A1" or "A1:C3".</summary>
        Public ReadOnly Property Address As String
            Get
                Return _Range.ToString
            End Get
        End Property

        ''' <summary>The value of the range's top-left cell (text, number or date).</summary>
        Public Property Value As Object
            Get
                If _Page Is Nothing Then Return Nothing
                Dim c As ReportCellData = _Page.Sheet.FindCell(_Range.Row1, _Range.Col1)
                If c Is Nothing Then Return Nothing
                Return c.Value
            End Get
            Set(value As Object)
                If _Page Is Nothing Then Exit Property
                _Page.Sheet.GetCell(_Range.Row1, _Range.Col1).Value = value
                _Page.Touch(_Range)
            End Set
        End Property

        ''' <summary>Font, fill, alignment, borders and merging of the range.</summary>
        Public ReadOnly Property Attr As ReportCellAttr
            Get
                Return New ReportCellAttr(_Page, _Range)
            End Get
        End Property

        ''' <summary>Puts a picture file into the range, fitted (keeping its proportions when keepAspect) and centred.</summary>
        Public Sub Picture(fileName As String, Optional keepAspect As Boolean = True)
            If _Page Is Nothing Then Exit Sub
            Dim s As ReportSheet = _Page.Sheet
            _Owner.Guard(51,
                Sub()
                    Dim data As Byte() = IO.File.ReadAllBytes(fileName)
                    Dim x As Single = s.ColumnLeft(_Range.Col1)
                    Dim y As Single = s.RowTop(_Range.Row1)
                    Dim w As Single = s.ColumnLeft(_Range.Col2 + 1) - x
                    Dim h As Single = s.RowTop(_Range.Row2 + 1) - y
                    If keepAspect Then
                        Using ms As New IO.MemoryStream(data)
                            Using img As Image = Image.FromStream(ms)
                                Dim k As Single = Math.Min(w / img.Width, h / img.Height)
                                Dim pw As Single = img.Width * k, ph As Single = img.Height * k
                                x += (w - pw) / 2 : y += (h - ph) / 2 : w = pw : h = ph
                            End Using
                        End Using
                    End If
                    _Owner.Page.AddPictureData(data, x, y, w, h)
                End Sub)
            _Page.Touch(_Range)
        End Sub
    End Class

    ''' <summary>.Cell(...).Attr: attributes set on every cell of the range.</summary>
    Public Class ReportCellAttr
        Private ReadOnly _Page As ReportPageData
        Private ReadOnly _Range As ReportRange

        Friend Sub New(page As ReportPageData, range As ReportRange)
            _Page = page
            _Range = range
        End Sub

        Private Sub Apply(change As Action(Of ReportCellStyle))
            If _Page Is Nothing Then Exit Sub
            For r As Integer = _Range.Row1 To _Range.Row2
                For c As Integer = _Range.Col1 To _Range.Col2
                    change(_Page.Sheet.GetCell(r, c).Style)
                Next
            Next
            _Page.Touch(_Range)
        End Sub

        Private Function First() As ReportCellStyle
            If _Page Is Nothing Then Return New ReportCellStyle
            Dim c As ReportCellData = _Page.Sheet.FindCell(_Range.Row1, _Range.Col1)
            If c Is Nothing Then Return New ReportCellStyle
            Return c.Style
        End Function

        Public Property FontName As String
            Get
                Return First.FontName
            End Get
            Set(value As String)
                Apply(Sub(s) s.FontName = value)
            End Set
        End Property

        ''' <summary>Font size in points.</summary>
        Public Property FontSize As Single
            Get
                Return First.FontSize
            End Get
            Set(value As Single)
                Apply(Sub(s) s.FontSize = value)
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return First.Bold
            End Get
            Set(value As Boolean)
                Apply(Sub(s) s.Bold = value)
            End Set
        End Property

        Public Property FontItalic As Boolean
            Get
                Return First.Italic
            End Get
            Set(value As Boolean)
                Apply(Sub(s) s.Italic = value)
            End Set
        End Property

        Public Property FontUnderline As Boolean
            Get
                Return First.Underline
            End Get
            Set(value As Boolean)
                Apply(Sub(s) s.Underline = value)
            End Set
        End Property

        Public Property FontColor As Color
            Get
                Return First.FontColor
            End Get
            Set(value As Color)
                Apply(Sub(s) s.FontColor = value)
            End Set
        End Property

        ''' <summary>Fill colour; Color.Empty for none.</summary>
        Public Property BackColor As Color
            Get
                Return First.BackColor
            End Get
            Set(value As Color)
                Apply(Sub(s) s.BackColor = value)
            End Set
        End Property

        Public Property HorizontalAlignment As XLSX_HALIGN
            Get
                Return First.HAlign
            End Get
            Set(value As XLSX_HALIGN)
                Apply(Sub(s) s.HAlign = value)
            End Set
        End Property

        Public Property VerticalAlignment As XLSX_VALIGN
            Get
                Return First.VAlign
            End Get
            Set(value As XLSX_VALIGN)
                Apply(Sub(s) s.VAlign = value)
            End Set
        End Property

        ''' <summary>Wraps the text inside the cell.</summary>
        Public Property WrapText As Boolean
            Get
                Return First.WrapText
            End Get
            Set(value As Boolean)
                Apply(Sub(s) s.WrapText = value)
            End Set
        End Property

        ''' <summary>Shrinks the text to the cell's width.</summary>
        Public Property ShrinkToFit As Boolean
            Get
                Return First.ShrinkToFit
            End Get
            Set(value As Boolean)
                Apply(Sub(s) s.ShrinkToFit = value)
            End Set
        End Property

        ''' <summary>Characters stacked top to bottom (縦書き).</summary>
        Public Property VerticalText As Boolean
            Get
                Return First.VerticalText
            End Get
            Set(value As Boolean)
                Apply(Sub(s) s.VerticalText = value)
            End Set
        End Property

        ''' <summary>True merges the range into one cell; False splits merged ranges that it overlaps.</summary>
        Public Property Joint As Boolean
            Get
                If _Page Is Nothing Then Return False
                Return _Page.Sheet.Merges.Contains(_Range)
            End Get
            Set(value As Boolean)
                If _Page Is Nothing Then Exit Property
                Dim merges As List(Of ReportRange) = _Page.Sheet.Merges
                merges.RemoveAll(Function(m) m.Intersects(_Range))
                If value AndAlso Not (_Range.Row1 = _Range.Row2 AndAlso _Range.Col1 = _Range.Col2) Then merges.Add(_Range)
                _Page.Touch(_Range)
            End Set
        End Property

        ''' <summary>
        ''' Draws a border on the range: where (outline, one edge, every cell, the inside lines), the line
        ''' code (XLSX_LINESTYLE: 1 solid, 4 dashed, 6 long dash …), its weight (below 1 thin, 1 or more thick)
        ''' and its colour (a Color or an RGB value; black when left out).
        ''' </summary>
        Public Sub Box(where As XLSX_BOX, lineStyle As Integer, Optional weight As Single = 0.5F, Optional color As Object = Nothing)
            If _Page Is Nothing Then Exit Sub
            Dim col As Color = Drawing.Color.Black
            If TypeOf color Is Color Then
                col = DirectCast(color, Color)
            ElseIf color IsNot Nothing AndAlso IsNumeric(color) Then
                col = ColorTranslator.FromOle(CInt(color))
            End If
            Dim make As Func(Of ReportBorder) = Function() New ReportBorder With {.Style = CType(lineStyle, XLSX_LINESTYLE), .Weight = weight, .Color = col}
            Dim rg As ReportRange = _Range
            For r As Integer = rg.Row1 To rg.Row2
                For c As Integer = rg.Col1 To rg.Col2
                    Dim st As ReportCellStyle = _Page.Sheet.GetCell(r, c).Style
                    Dim top As Boolean = False, bottom As Boolean = False, left As Boolean = False, right As Boolean = False
                    Select Case where
                        Case XLSX_BOX.XLSX_BOX_BOX
                            top = (r = rg.Row1) : bottom = (r = rg.Row2) : left = (c = rg.Col1) : right = (c = rg.Col2)
                        Case XLSX_BOX.XLSX_BOX_TOP : top = (r = rg.Row1)
                        Case XLSX_BOX.XLSX_BOX_BOTTOM : bottom = (r = rg.Row2)
                        Case XLSX_BOX.XLSX_BOX_LEFT : left = (c = rg.Col1)
                        Case XLSX_BOX.XLSX_BOX_RIGHT : right = (c = rg.Col2)
                        Case XLSX_BOX.XLSX_BOX_GRID
                            top = True : bottom = True : left = True : right = True
                        Case XLSX_BOX.XLSX_BOX_INSIDE_H
                            top = (r > rg.Row1) : bottom = (r < rg.Row2)
                        Case XLSX_BOX.XLSX_BOX_INSIDE_V
                            left = (c > rg.Col1) : right = (c < rg.Col2)
                    End Select
                    If top Then st.Borders(0) = make()
                    If bottom Then st.Borders(1) = make()
                    If left Then st.Borders(2) = make()
                    If right Then st.Borders(3) = make()
                Next
            Next
            _Page.Touch(_Range)
        End Sub
    End Class

End Namespace
