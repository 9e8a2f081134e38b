Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection

Namespace FreePhotomasterPro.NET

    ''' <summary>
    ''' What the output tests share (R8): an album made as the program makes it (AlbumTest of the album
    ''' tests: a new album, pictures added as the import does, titles filled from the file names as
    ''' frmPicReg offers), answers to the file dialogs, and reading what the report wrote or drew.
    ''' </summary>
    Friend NotInheritable Class OutputTest

        Public Shared ReadOnly Red As Color = Color.FromArgb(220, 30, 30)
        Public Shared ReadOnly Green As Color = Color.FromArgb(30, 200, 60)
        Public Shared ReadOnly Blue As Color = Color.FromArgb(30, 60, 220)
        Public Shared ReadOnly Yellow As Color = Color.FromArgb(240, 220, 20)

        ''' <summary>
        ''' The main window with a new album (or, newAlbum False, the album the program starts with) of the
        ''' pictures 写真1.jpg … in these colours; frmPicReg puts the file names into the titles. The layout
        ''' holds three pictures a page.
        ''' </summary>
        Public Shared Function AlbumOf(ByVal ParamArray colors() As Color) As Thumbnail
            Return AlbumOf(True, colors)
        End Function

        Public Shared Function AlbumOf(ByVal newAlbum As Boolean, ByVal ParamArray colors() As Color) As Thumbnail
            Dim main = AlbumTest.Start(newAlbum)
            AlbumTest.Responders("frmPicReg") = Sub(f)
                                                     CType(f, frmPicReg).OptTitleFileName.Checked = True
                                                     CType(f, frmPicReg).btnOK.PerformClick()
                                                 End Sub
            Dim folder = TestSupport.NewFolder("out")
            Dim files = colors.Select(Function(c, i) TestSupport.MakePicture(Path.Combine(folder, "写真" & (i + 1) & ".jpg"), 320, 240, c)).ToArray()
            AlbumTest.AddFiles(main, files)
            Return main
        End Function

        ''' <summary>Answers the next file dialog (Mono's dialog form) with this path.</summary>
        Public Shared Sub FileDialogAnswers(ByVal fileName As String)
            AlbumTest.Responders("DialogForm") =
                Sub(f)
                    Dim fd = CType(f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), FileDialog)
                    Dim t = GetType(FileDialog)
                    CType(t.GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fd), ComboBox).Text = fileName
                    CType(t.GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fd), Button).PerformClick()
                End Sub
        End Sub

        ''' <summary>
        ''' Presses OK of a dialog of this type when it comes, once a showing. The press runs after the answering
        ''' tick, so a message box it opens is answered too; a dialog still open 5 s later is closed and noted.
        ''' </summary>
        Public Shared Sub PressOK(Of T As Form)(ByVal ok As Func(Of T, Button), Optional ByVal before As Action(Of T) = Nothing)
            Dim ticks As New Dictionary(Of Form, Integer)
            AlbumTest.Responders(GetType(T).Name) =
                Sub(f)
                    If Not ticks.ContainsKey(f) Then
                        ticks(f) = 0
                        AddHandler f.VisibleChanged, Sub(s, e) If Not f.Visible Then ticks.Remove(f)
                        If before IsNot Nothing Then before(CType(f, T))
                        f.BeginInvoke(New MethodInvoker(Sub() ok(CType(f, T)).PerformClick()))
                    Else
                        ticks(f) += 1
                        If ticks(f) = 50 Then
                            AlbumTest.Dialogs.Add(f.GetType().Name & ": " & f.Text)
                            f.Close()
                        End If
                    End If
                End Sub
        End Sub

        ''' <summary>The texts of the cells of an .xlsx workbook, by sheet name (ClosedXML).</summary>
        Public Shared Function XlsxTexts(ByVal fileName As String) As Dictionary(Of String, List(Of String))
            Dim r As New Dictionary(Of String, List(Of String))
            Using wb As New ClosedXML.Excel.XLWorkbook(fileName)
                For Each ws In wb.Worksheets
                    r(ws.Name) = ws.CellsUsed().Select(Function(c) c.GetString()).Where(Function(s) s <> String.Empty).ToList()
                Next
            End Using
            Return r
        End Function

        ''' <summary>The texts of the cells of an .xls workbook, by sheet name (NPOI).</summary>
        Public Shared Function XlsTexts(ByVal fileName As String) As Dictionary(Of String, List(Of String))
            Dim r As New Dictionary(Of String, List(Of String))
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook(fs)
                For i = 0 To wb.NumberOfSheets - 1
                    Dim sh = wb.GetSheetAt(i)
                    Dim texts As New List(Of String)
                    For Each row As NPOI.SS.UserModel.IRow In sh
                        For Each c As NPOI.SS.UserModel.ICell In row.Cells
                            If c.CellType = NPOI.SS.UserModel.CellType.String AndAlso c.StringCellValue <> String.Empty Then texts.Add(c.StringCellValue)
                        Next
                    Next
                    r(sh.SheetName) = texts
                Next
            End Using
            Return r
        End Function

        ''' <summary>The share of the bitmap's pixels within 40 of this colour on each channel.</summary>
        Public Shared Function Share(ByVal bmp As Bitmap, ByVal c As Color) As Double
            Dim n = 0, hit = 0
            For y = 0 To bmp.Height - 1 Step 2
                For x = 0 To bmp.Width - 1 Step 2
                    Dim p = bmp.GetPixel(x, y)
                    n += 1
                    If Math.Abs(CInt(p.R) - c.R) < 40 AndAlso Math.Abs(CInt(p.G) - c.G) < 40 AndAlso Math.Abs(CInt(p.B) - c.B) < 40 Then hit += 1
                Next
            Next
            Return hit / n
        End Function

        ''' <summary>The texts of the cells on report page n (1-based) of the preview window's report.</summary>
        Public Shared Function PageTexts(ByVal n As Integer) As List(Of String)
            Return TestSupport.Ui(Function()
                                      Dim pg = cPrinterSetting.PrintPreviewForm.XlsxReport1.ReportBook.Pages(n - 1)
                                      Dim r As New List(Of String)
                                      For Each kv In pg.Sheet.Cells
                                          Dim row, col As Integer
                                          Global.XlsxReport.ReportSheet.SplitKey(kv.Key, row, col)
                                          If row >= pg.FirstRow AndAlso row <= pg.LastRow AndAlso TypeOf kv.Value.Value Is String AndAlso CStr(kv.Value.Value) <> String.Empty Then r.Add(CStr(kv.Value.Value))
                                      Next
                                      Return r
                                  End Function)
        End Function


        ''' <summary>
        ''' The PDF files that the printer (stubs/Printer: cups-pdf, one file a job, in the ~/PDF of the
        ''' printing user's passwd entry) wrote since `since`, in the order printed, once n of them are
        ''' there and no job is left.
        ''' </summary>
        Public Shared Function PrintedPdfs(ByVal since As Date, ByVal n As Integer) As String()
            Dim home = File.ReadLines("/etc/passwd").First(Function(l) l.StartsWith(Environment.UserName & ":")).Split(":"c)(5)
            Dim dir = Path.Combine(home, "PDF")
            Dim found() As String = {}
            Dim until = Date.Now.AddSeconds(60)
            Do
                TestSupport.Pump(500)
                If Directory.Exists(dir) Then found = New DirectoryInfo(dir).GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= since).OrderBy(Function(f) f.LastWriteTime).Select(Function(f) f.FullName).ToArray()
            Loop Until (found.Length >= n AndAlso Run("lpstat", "-o") = String.Empty) OrElse Date.Now > until
            Return found
        End Function

        ''' <summary>The lines of text of page n of a PDF (pdftotext).</summary>
        Public Shared Function PdfLines(ByVal pdf As String, ByVal n As Integer) As String()
            Return Run("pdftotext", "-f " & n & " -l " & n & " """ & pdf & """ -").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToArray()
        End Function

        ''' <summary>Page n of a PDF drawn at 30 dpi (pdftoppm).</summary>
        Public Shared Function PdfPage(ByVal pdf As String, ByVal n As Integer) As Bitmap
            Dim png = Path.Combine(TestSupport.NewFolder("pdf"), "p")
            Run("pdftoppm", "-r 30 -f " & n & " -l " & n & " -singlefile -png """ & pdf & """ """ & png & """")
            Using b As New Bitmap(png & ".png")
                Return New Bitmap(b)
            End Using
        End Function

        Private Shared Function Run(ByVal exe As String, ByVal args As String) As String
            Using p = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                Dim out = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return out.Trim()
            End Using
        End Function
    End Class

    ''' <summary>Saving the album as an Excel workbook: DoExcelSave, as the Excel save dialog calls it.</summary>
    Public Class ExcelSaveTests

        <Fact>
        Public Sub XlsxWorkbookHoldsTheTitlesAndPhotosOfTheFirstPageInTrialMode()
            Dim main = OutputTest.AlbumOf(OutputTest.Red, OutputTest.Green, OutputTest.Blue, OutputTest.Yellow)
            Dim xlsx = Path.Combine(TestSupport.NewFolder("xlsx"), "工事写真.xlsx")
            OutputTest.PressOK(Of frmExcelSave)(Function(f) f.btnOK, Sub(f)
                                                                         f.OptOneSheet.Checked = True
                                                                         f.chkExcelOpen.Checked = False
                                                                     End Sub)
            OutputTest.FileDialogAnswers(xlsx)
            ' the Excel stand-in (stubs/Tools/Excel) is an Excel 2016: the dialog offers .xlsx
            AlbumTest.Click(main, "Excel保存_Click")
            Assert.Equal(cPublicVar.EnumExcelVersion.mm_Excel2016Over, TestSupport.Ui(Function() cPublicVar.m_ExcelVersion))

            Dim sheets = OutputTest.XlsxTexts(xlsx)
            Assert.Equal({"グループ1"}, sheets.Keys.ToArray())
            Assert.Contains("写真1", sheets("グループ1"))
            Assert.Contains("写真3", sheets("グループ1"))
            ' the trial saves the first page only: picture 4 is on page 2
            Assert.DoesNotContain("写真4", sheets("グループ1"))
            Using wb As New ClosedXML.Excel.XLWorkbook(xlsx)
                Assert.Equal(3, wb.Worksheet(1).Pictures.Count)
            End Using
            Assert.Contains(TestSupport.Answered, Function(a) a.StartsWith("注)体験版での出力制限について"))
            Assert.Contains(TestSupport.Answered, Function(a) a.StartsWith("〈Excelへの保存〉"))
        End Sub

        <Fact>
        Public Sub WithoutExcelTheSaveDialogWritesAnExcel97Book()
            Dim main = OutputTest.AlbumOf(OutputTest.Red, OutputTest.Blue)
            Dim xls = Path.Combine(TestSupport.NewFolder("xls"), "album.xls")
            OutputTest.PressOK(Of frmExcelSave)(Function(f) f.btnOK)
            OutputTest.FileDialogAnswers(xls)
            ' a machine without Excel (the stand-in's App Paths entry taken away for this test): GetExcelVersion
            ' gives Excel 97 and the dialog offers .xls
            Const key = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\App Paths\excel.exe"
            Dim excel = Microsoft.Win32.Registry.GetValue(key, "", Nothing)
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKey(key.Substring(key.IndexOf("\") + 1), False)
            Try
                AlbumTest.Click(main, "Excel保存_Click")
            Finally
                If excel IsNot Nothing Then Microsoft.Win32.Registry.SetValue(key, "", excel)
            End Try
            Assert.Equal(cPublicVar.EnumExcelVersion.mm_Excel97, TestSupport.Ui(Function() cPublicVar.m_ExcelVersion))
            Dim sheets = OutputTest.XlsTexts(xls)
            Assert.Contains("写真1", sheets.Values.Single())
            Assert.Contains("写真2", sheets.Values.Single())
        End Sub

        ''' <summary>A file per group: two chosen groups of the same name get two files, the second one numbered; the choice stays.</summary>
        <Fact>
        Public Sub FilePerGroupKeepsTwoGroupsOfTheSameNameApart()
            Dim main = OutputTest.AlbumOf(OutputTest.Red)
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.AddPictures(main, "b1.jpg")
            Dim folder = TestSupport.NewFolder("groups")
            Dim chosen = TestSupport.Ui(Function() Enumerable.Range(0, cAlbumMultiShow.m_AlbumTabNum).Select(Function(i) i <= 1).ToArray())
            ' as Excel保存 leaves them after its dialogs: a file per group, the groups chosen, the folder picked
            Dim name1 = TestSupport.Ui(Function() cAlbumMultiShow.GetAlbumGroupName(1))
            TestSupport.Ui(Sub()
                               cAlbumMultiShow.SetAlbumGroupName(1, cAlbumMultiShow.GetAlbumGroupName(0))
                               cPublicVar.m_GroupTabOutPut = CType(chosen.Clone(), Boolean())
                               cPublicVar.m_CPSelection = cPublicVar.EnumSheet.mm_GroupEveryFile
                               cPublicVar.m_ExcelVersion = cPublicVar.EnumExcelVersion.mm_Excel2016Over
                               cPublicVar.m_FlagExcelOpen = False
                               Try
                                   main.DoExcelSave(folder)
                               Finally
                                   ' as Excel保存 does after the save; the group keeps its own name for the tests that follow
                                   cPublicVar.m_CPSelection = cPublicVar.EnumSheet.mm_OneSheet
                                   cAlbumMultiShow.SetAlbumGroupName(1, name1)
                               End Try
                           End Sub)
            AlbumTest.WaitIdle()
            Dim name = TestSupport.Ui(Function() cAlbumMultiShow.GetAlbumGroupName(0))
            Assert.Equal({name & "(1).xlsx", name & ".xlsx"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray())
            Assert.Equal(chosen, TestSupport.Ui(Function() cPublicVar.m_GroupTabOutPut.Take(chosen.Length).ToArray()))
        End Sub

    End Class

    ''' <summary>The album's print preview and printing from the menus, on the printer stand-in (stubs/Printer).</summary>
    Public Class PrintTests

        <Fact>
        Public Sub PreviewShowsEachPageWithItsPhotosFromTheFirstPageEachTime()
            Dim main = OutputTest.AlbumOf(OutputTest.Red, OutputTest.Green, OutputTest.Blue, OutputTest.Yellow)
            Dim preview = TestSupport.Ui(Function() cPrinterSetting.PrintPreviewForm)
            ' a preview of the page shown, closed, then one of every page: each starts on its first page
            ' with its own page buttons
            OutputTest.PressOK(Of frmPrintSetting)(Function(f) f.btnOK, Sub(f)
                                                                           f.OptSinglePrint.Checked = True
                                                                           f.OptShownPage.Checked = True
                                                                       End Sub)
            AlbumTest.Click(main, "mnuNewAlbum5アルバムを印刷プレビュー_Click")
            Assert.Equal("1/1", TestSupport.Ui(Function() preview.txtPageNum.Text))
            TestSupport.Ui(Sub() preview.btnClose.PerformClick())
            OutputTest.PressOK(Of frmPrintSetting)(Function(f) f.btnOK, Sub(f) f.OptAllPage.Checked = True)
            AlbumTest.Click(main, "mnuNewAlbum5アルバムを印刷プレビュー_Click")

            Assert.True(TestSupport.Ui(Function() preview.Visible))
            Assert.Equal("1/2", TestSupport.Ui(Function() preview.txtPageNum.Text))
            Assert.True(TestSupport.Ui(Function() preview.btnNext.Enabled AndAlso Not preview.btnPrev.Enabled))
            Assert.Equal({"写真1", "写真2", "写真3"}, OutputTest.PageTexts(1).Where(Function(s) s.StartsWith("写真")).ToArray())
            Assert.Equal({"写真4"}, OutputTest.PageTexts(2).Where(Function(s) s.StartsWith("写真")).ToArray())

            Dim shown = Function() As Bitmap
                            Return TestSupport.Ui(Function()
                                                      Dim c = preview.XlsxReport1
                                                      Dim b As New Bitmap(c.Width, c.Height)
                                                      c.DrawToBitmap(b, New Rectangle(0, 0, c.Width, c.Height))
                                                      Return b
                                                  End Function)
                        End Function
            Using b = shown()
                Assert.True(OutputTest.Share(b, OutputTest.Red) > 0.003)
                Assert.Equal(0.0, OutputTest.Share(b, OutputTest.Yellow), 3)
            End Using
            TestSupport.Ui(Sub() preview.btnNext.PerformClick())
            Assert.Equal("2/2", TestSupport.Ui(Function() preview.txtPageNum.Text))
            Using b = shown()
                Assert.True(OutputTest.Share(b, OutputTest.Yellow) > 0.003)
                Assert.Equal(0.0, OutputTest.Share(b, OutputTest.Red), 3)
            End Using
            TestSupport.Ui(Sub() preview.Close())
        End Sub

        <Fact>
        Public Sub FoldedPrintPutsTwoPagesOnEachLandscapeA3Sheet()
            ' four pages: page 3 all green, 写真10 alone on page 4
            Dim main = OutputTest.AlbumOf(OutputTest.Red, OutputTest.Green, OutputTest.Blue, OutputTest.Yellow, OutputTest.Green, OutputTest.Green,
                                          OutputTest.Green, OutputTest.Green, OutputTest.Green, OutputTest.Yellow)
            OutputTest.PressOK(Of frmPrintSetting)(Function(f) f.btnOK, Sub(f)
                                                                           f.OptPageFolderPrint.Checked = True
                                                                           f.OptAllPage.Checked = True
                                                                       End Sub)
            OutputTest.PressOK(Of frmPrint)(Function(f) f.btnOK)
            Dim since = Date.Now.AddSeconds(-1)
            AlbumTest.Click(main, "mnuNewAlbum6アルバムを印刷_Click")
            ' 袋とじ: the album's pages 1 and 2 side by side on one A3 sheet across (1190 x 842 pt: 496 x 351 at 30 dpi),
            ' pages 3 and 4 on the second sheet, as whole
            Dim pdf = OutputTest.PrintedPdfs(since, 1).Single()
            For Each sheet In {1, 2}
                Using b = OutputTest.PdfPage(pdf, sheet)
                    Assert.Equal(New Size(496, 351), b.Size)
                    Assert.True(OutputTest.Share(b, If(sheet = 1, OutputTest.Red, OutputTest.Green)) > 0.003)
                    Assert.True(OutputTest.Share(b, OutputTest.Yellow) > 0.003)
                End Using
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Printing the album the program starts with from the menu, on the printer stand-in (stubs/Printer):
    ''' a class of its own, so that its album is the one of the program's start.
    ''' </summary>
    Public Class StartAlbumPrintTests

        <Fact>
        Public Sub PrintedPdfHoldsTheCoverAndThePagesWithTheirPhotosTitlesAndNumbersFromOne()
            Dim main = OutputTest.AlbumOf(False, OutputTest.Red, OutputTest.Green, OutputTest.Blue, OutputTest.Yellow)
            OutputTest.PressOK(Of frmPrintSetting)(Function(f) f.btnOK, Sub(f)
                                                                           f.OptSinglePrint.Checked = True
                                                                           f.OptAllPage.Checked = True
                                                                           f.chkShowCover.Checked = True
                                                                       End Sub)
            OutputTest.PressOK(Of frmPrint)(Function(f) f.btnOK)
            Dim since = Date.Now.AddSeconds(-1)
            AlbumTest.Click(main, "mnuNewAlbum6アルバムを印刷_Click")
            ' one job on the PDF printer (a virtual printer to the program): the cover, then pages 1 and 2
            Dim pdf = OutputTest.PrintedPdfs(since, 1).Single()
            Assert.Contains("工事写真帳", OutputTest.PdfLines(pdf, 1))
            Dim p1 = OutputTest.PdfLines(pdf, 2), p2 = OutputTest.PdfLines(pdf, 3)
            Assert.Equal({"写真1", "写真2", "写真3", "1"}, p1.Where(Function(l) l.StartsWith("写真") OrElse IsNumeric(l)).ToArray())
            Assert.Equal({"写真4", "2"}, p2.Where(Function(l) l.StartsWith("写真") OrElse IsNumeric(l)).ToArray())
            Using b = OutputTest.PdfPage(pdf, 2)
                Assert.True(OutputTest.Share(b, OutputTest.Red) > 0.003)
                Assert.Equal(0.0, OutputTest.Share(b, OutputTest.Yellow), 3)
            End Using
        End Sub

    End Class

    ''' <summary>Printing the thumbnails of the folder shown: a preview of file-name sheets, then printed.</summary>
    Public Class ThumbnailPrintTests

        <Fact>
        Public Sub FolderThumbnailsArePreviewedWithTheirNamesAndTheAlbumIsKept()
            Dim main = OutputTest.AlbumOf(OutputTest.Red)
            Dim dir = TestSupport.NewFolder("thumbs")
            For i = 1 To 5
                TestSupport.MakePicture(Path.Combine(dir, "p" & i & ".jpg"), 200, 150, OutputTest.Blue)
            Next
            TestSupport.ShowFolderThumbnails(dir)
            Dim before = TestSupport.Ui(Function() String.Join("|", cPublicVar.PicArray) & "/" & cPublicVar.m_TotalpageNum & "/" & cPublicVar.TitleArray(1))
            ' the ratio of the album's style slot that the thumbnail sheets borrow
            TestSupport.Ui(Sub() cPublicVar.tmStyle(3, 0, 0).tmnRatio = 0.75F)
            OutputTest.PressOK(Of frmThumbNailPrint)(Function(f) f.btnOK, Sub(f)
                                                                               f.OptAllPic.Checked = True
                                                                               f.NumTate.Value = 2
                                                                               f.NumYoko.Value = 2
                                                                               f.chkFileName.Checked = True
                                                                           End Sub)
            OutputTest.PressOK(Of frmPrintSetting)(Function(f) f.btnOK)
            AlbumTest.Click(main, "mnuThumbnailPrint_Click")

            Assert.True(TestSupport.Ui(Function() cPrinterSetting.PrintPreviewForm.Visible))
            Assert.Equal("1/2", TestSupport.Ui(Function() cPrinterSetting.PrintPreviewForm.txtPageNum.Text))
            Assert.Equal({"p1.jpg", "p2.jpg", "p3.jpg", "p4.jpg"}, OutputTest.PageTexts(1).Where(Function(s) s.EndsWith(".jpg")).OrderBy(Function(s) s).ToArray())
            Assert.Equal({"p5.jpg"}, OutputTest.PageTexts(2).Where(Function(s) s.EndsWith(".jpg")).ToArray())
            ' the album's own pictures, pages and titles come back after the preview
            Assert.Equal(before, TestSupport.Ui(Function() String.Join("|", cPublicVar.PicArray) & "/" & cPublicVar.m_TotalpageNum & "/" & cPublicVar.TitleArray(1)))
            ' printed from the preview on the printer stand-in (stubs/Printer): the two sheets with the names
            Dim since = Date.Now.AddSeconds(-1)
            TestSupport.Ui(Sub() cPrinterSetting.PrintPreviewForm.btnPrint.PerformClick())
            Dim pdf = OutputTest.PrintedPdfs(since, 1).Single()
            Assert.Contains("p1.jpg", OutputTest.PdfLines(pdf, 1))
            Assert.Contains("p5.jpg", OutputTest.PdfLines(pdf, 2))
            TestSupport.Ui(Sub() cPrinterSetting.PrintPreviewForm.Close())
            Assert.Equal(0.75F, TestSupport.Ui(Function() cPublicVar.tmStyle(3, 0, 0).tmnRatio))
        End Sub

        ''' <summary>After an album print 袋とじ, the thumbnails still print one page a sheet, and the album print keeps 袋とじ.</summary>
        <Fact>
        Public Sub ThumbnailsPrintOnePageASheetAfterAFoldedAlbumPrint()
            Dim main = OutputTest.AlbumOf(OutputTest.Red)
            Dim dir = TestSupport.NewFolder("thumbs")
            For i = 1 To 5
                TestSupport.MakePicture(Path.Combine(dir, "p" & i & ".jpg"), 200, 150, OutputTest.Blue)
            Next
            TestSupport.ShowFolderThumbnails(dir)
            TestSupport.Ui(Sub() cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint)   ' the album's last 印刷方法
            OutputTest.PressOK(Of frmThumbNailPrint)(Function(f) f.btnOK, Sub(f)
                                                                               f.OptAllPic.Checked = True
                                                                               f.NumTate.Value = 2
                                                                               f.NumYoko.Value = 2
                                                                           End Sub)
            OutputTest.PressOK(Of frmPrintSetting)(Function(f) f.btnOK)
            AlbumTest.Click(main, "mnuThumbnailPrint_Click")
            Assert.Equal("1/2", TestSupport.Ui(Function() cPrinterSetting.PrintPreviewForm.txtPageNum.Text))
            Assert.Equal(cPrinterSetting.PrintType.PageFolderPrint, cPrinterSetting.m_PrintLayoutType)
            TestSupport.Ui(Sub() cPrinterSetting.PrintPreviewForm.Close())
        End Sub

    End Class

    ''' <summary>Packing the album into a zip for sending (through ZipCompress, the stand-in program).</summary>
    Public Class AlbumZipTests

        <Fact>
        Public Sub CompressMakesAZipOfTheAlbumFileAndItsPictures()
            Dim main = OutputTest.AlbumOf(OutputTest.Red, OutputTest.Blue)
            Dim zip = Path.Combine(TestSupport.NewFolder("zip"), "送付.zip")
            OutputTest.PressOK(Of frmAlbumDataCompress)(Function(f) f.btnCompress, Sub(f)
                                                                                       f.OptThisAlbumData.Checked = True
                                                                                       f.OptOrgSize.Checked = True
                                                                                       f.chkMozaic.Checked = False
                                                                                   End Sub)
            OutputTest.FileDialogAnswers(zip)
            AlbumTest.Click(main, "mnuAlbumDataCompress_Click")
            Dim until = Date.Now.AddSeconds(30)
            Do Until File.Exists(zip) OrElse Date.Now > until
                TestSupport.Pump(200)
            Loop
            Assert.True(File.Exists(zip), String.Join(" | ", TestSupport.Answered.Concat(AlbumTest.Dialogs)))
            Using z As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip)
                Dim names = z.Cast(Of ICSharpCode.SharpZipLib.Zip.ZipEntry)().Select(Function(e) e.Name.Replace("\"c, "/"c)).ToList()
                Assert.Contains("送付/送付.alm", names)
                Assert.Equal(2, names.Where(Function(n) n.StartsWith("送付/") AndAlso n.EndsWith(".jpg", StringComparison.OrdinalIgnoreCase)).Count)
            End Using
            ' the folder made for packing is gone
            Assert.False(Directory.Exists(Path.Combine(Path.GetDirectoryName(zip), "送付")))
        End Sub

        ''' <summary>Small size with mosaic: a picture already smaller than 440x330 is still mosaicked (blocks of 20 px).</summary>
        <Fact>
        Public Sub SmallSizeWithMosaicMosaicsAPictureAlreadySmallerThanTheTarget()
            Dim main = AlbumTest.Start()
            Dim pic = Path.Combine(TestSupport.NewFolder("out"), "写真1.jpg")
            Using b As New Bitmap(320, 240)
                Using g = Graphics.FromImage(b)
                    g.Clear(Color.Black)
                    For x = 10 To 319 Step 40
                        g.FillRectangle(Brushes.White, x, 0, 20, 240)    ' stripes 20 px wide, half a mosaic block off
                    Next
                End Using
                b.Save(pic, Imaging.ImageFormat.Jpeg)
            End Using
            AlbumTest.AddFiles(main, {pic})
            Dim zip = Path.Combine(TestSupport.NewFolder("zip"), "送付.zip")
            OutputTest.PressOK(Of frmAlbumDataCompress)(Function(f) f.btnCompress, Sub(f)
                                                                                       f.OptThisAlbumData.Checked = True
                                                                                       f.OptSmallSize.Checked = True
                                                                                       f.chkMozaic.Checked = True
                                                                                   End Sub)
            OutputTest.FileDialogAnswers(zip)
            AlbumTest.Click(main, "mnuAlbumDataCompress_Click")
            Dim until = Date.Now.AddSeconds(30)
            Do Until (File.Exists(zip) AndAlso Not Directory.Exists(Path.Combine(Path.GetDirectoryName(zip), "送付"))) OrElse Date.Now > until
                TestSupport.Pump(200)
            Loop   ' the zip is whole once the folder made for packing is gone
            Assert.True(File.Exists(zip), String.Join(" | ", TestSupport.Answered.Concat(AlbumTest.Dialogs)))
            Dim grey = 0.0
            Using z As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip)
                Dim entry = z.Cast(Of ICSharpCode.SharpZipLib.Zip.ZipEntry)().First(Function(e) e.Name.EndsWith(".jpg", StringComparison.OrdinalIgnoreCase))
                Using st = z.GetInputStream(entry), b As New Bitmap(st)
                    ' the share of pixels that are neither the black nor the white of the stripes
                    grey = OutputTest.Share(b, Color.FromArgb(128, 128, 128))
                End Using
            End Using
            Assert.True(grey > 0.5, "grey share " & grey)
        End Sub

    End Class

End Namespace
