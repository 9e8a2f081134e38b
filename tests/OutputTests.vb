Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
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
        ''' The main window with a new album of the pictures 写真1.jpg … in these colours; frmPicReg puts the
        ''' file names into the titles. The layout holds three pictures a page.
        ''' </summary>
        Public Shared Function AlbumOf(ByVal ParamArray colors() As Color) As Thumbnail
            Dim main = AlbumTest.Start()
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

        ''' <summary>The report part of the print preview window (XlsxReport1), looked at on the UI thread.</summary>
        Public Shared Function Report() As AxXlsxReport.AxXlsxReport
            Return TestSupport.Ui(Function() cPrinterSetting.PrintPreviewForm.XlsxReport1)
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

    End Class

    ''' <summary>Saving the album as an Excel workbook (J66): DoExcelSave, as the Excel save dialog calls it.</summary>
    Public Class ExcelSaveTests

        <Fact>
        Public Sub XlsxWorkbookHoldsTheTitlesAndPhotosOfTheFirstPageInTrialMode()
            Dim main = OutputTest.AlbumOf(OutputTest.Red, OutputTest.Green, OutputTest.Blue, OutputTest.Yellow)
            Dim xlsx = Path.Combine(TestSupport.NewFolder("xlsx"), "工事写真.xlsx")
            ' As ShowExcelSaveDialog leaves it on a machine with Excel 2016: one sheet, every page, the groups
            ' with pictures.
            TestSupport.Ui(Sub()
                               cPublicVar.m_ExcelVersion = cPublicVar.EnumExcelVersion.mm_Excel2016Over
                               cPublicVar.m_CPSelection = cPublicVar.EnumSheet.mm_OneSheet
                               cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_AllPage
                               cPublicVar.m_FlagPageRollExcelSave = False
                               cPublicVar.m_FlagPageFolderExcelSave = False
                               cPublicVar.m_FlagExcelOpen = False
                               cAlbumMultiShow.SetGroupOutPut(cPublicVar.EnumOutPut.MM_Excel)
                           End Sub)
            Assert.Equal(2, TestSupport.Ui(Function() cPublicVar.m_TotalpageNum))

            TestSupport.Ui(Sub() main.DoExcelSave(xlsx))
            AlbumTest.WaitIdle()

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
            ' this machine has no Excel: GetExcelVersion gives Excel 97 and the dialog offers .xls
            AlbumTest.Click(main, "Excel保存_Click")
            Assert.Equal(cPublicVar.EnumExcelVersion.mm_Excel97, TestSupport.Ui(Function() cPublicVar.m_ExcelVersion))
            Dim sheets = OutputTest.XlsTexts(xls)
            Assert.Contains("写真1", sheets.Values.Single())
            Assert.Contains("写真2", sheets.Values.Single())
        End Sub

    End Class

    ''' <summary>The album's print preview (J64) and printing (J65).</summary>
    Public Class PrintTests

        <Fact>
        Public Sub WithoutPrinterPreviewAndPrintStopAtTheNotice()
            Dim main = OutputTest.AlbumOf(OutputTest.Red)
            AlbumTest.Click(main, "mnuNewAlbum5アルバムを印刷プレビュー_Click")
            AlbumTest.Click(main, "mnuNewAlbum6アルバムを印刷_Click")
            Assert.Equal(2, TestSupport.Answered.Where(Function(a) a.Contains("フリー版フォトマスターII Pro")).Count)
            Assert.Empty(AlbumTest.Dialogs)
            Assert.False(TestSupport.Ui(Function() cPublicVar.FlagPrintPreviewFormShown))
        End Sub

        <Fact>
        Public Sub PreviewShowsEachPageWithItsPhotos()
            Dim main = OutputTest.AlbumOf(OutputTest.Red, OutputTest.Green, OutputTest.Blue, OutputTest.Yellow)
            ' what PrintPreview does once a printer is there: the print settings, then the preview
            OutputTest.PressOK(Of frmPrintSetting)(Function(f) f.btnOK, Sub(f) f.OptSinglePrint.Checked = True)
            TestSupport.Ui(Sub()
                               cAlbumMultiShow.SetGroupOutPut(cPublicVar.EnumOutPut.MM_Print)
                               cPrinterSetting.m_FlagPrintFolderSelect = True
                               My.MyProject.Forms.frmPrintSetting.ShowDialog()
                           End Sub)
            Assert.Equal(DialogResult.OK, TestSupport.Ui(Function() cDrawPicture.m_ReturnDialog))
            TestSupport.Ui(Sub() main.DoPreview())
            AlbumTest.WaitIdle()

            Dim preview = TestSupport.Ui(Function() cPrinterSetting.PrintPreviewForm)
            Assert.True(TestSupport.Ui(Function() preview.Visible))
            Assert.Equal("1/2", TestSupport.Ui(Function() preview.txtPageNum.Text))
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
        Public Sub PrintedPagesCarryTheirPhotosInOrder()
            Dim main = OutputTest.AlbumOf(OutputTest.Red, OutputTest.Green, OutputTest.Blue, OutputTest.Yellow)
            ' what DoPrint does after its dialogs for one page a sheet, every page
            TestSupport.Ui(Sub()
                               cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint
                               cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_AllPage
                               cPrinterSetting.m_FlagPageRoll = False
                               cPrinterSetting.m_FlagPageFolder = False
                               cPrinterSetting.m_FlagShowCover = False
                               cPrinterSetting.m_FlagShowGroupTitle = False
                               cAlbumMultiShow.SetGroupOutPut(cPublicVar.EnumOutPut.MM_Print)
                               cPrintPreviewEx.Print_Preview_ExcelSavePerOneSheet(cPrinterSetting.vbReportOutPut.MM_Print, "", 1, 2, 0)
                           End Sub)
            AlbumTest.WaitIdle()
            ' no printer here: the report says so, and its pages are drawn through its print handler instead
            Assert.Contains(TestSupport.Answered, Function(a) a.StartsWith("印刷"))
            Dim doc = TestSupport.Ui(Function() OutputTest.Report().Out.Document)
            Dim onPrintPage = GetType(PrintDocument).GetMethod("OnPrintPage", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim more As New List(Of Boolean)
            For Each expected In {OutputTest.Red, OutputTest.Yellow}
                Using b As New Bitmap(794, 1123)
                    TestSupport.Ui(Sub()
                                       Using g = Graphics.FromImage(b)
                                           g.Clear(Color.White)
                                           Dim e As New PrintPageEventArgs(g, New Rectangle(0, 0, b.Width, b.Height), New Rectangle(0, 0, b.Width, b.Height), New PageSettings())
                                           onPrintPage.Invoke(doc, New Object() {e})
                                           more.Add(e.HasMorePages)
                                       End Using
                                   End Sub)
                    Assert.True(OutputTest.Share(b, expected) > 0.003)
                    Assert.Equal(0.0, OutputTest.Share(b, If(expected = OutputTest.Red, OutputTest.Yellow, OutputTest.Red)), 3)
                End Using
            Next
            Assert.Equal({True, False}, more.ToArray())
        End Sub

    End Class

    ''' <summary>Printing the thumbnails of the folder shown (J14): a preview of file-name sheets.</summary>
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
            TestSupport.Ui(Sub() cPrinterSetting.PrintPreviewForm.Close())
        End Sub

    End Class

    ''' <summary>Packing the album into a zip for sending (J69 through ZipCompress, the stand-in program).</summary>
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

    End Class

End Namespace
