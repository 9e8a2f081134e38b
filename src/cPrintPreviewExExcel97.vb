' Two thin entry points for saving the preview report as an Excel 97 workbook; each forwards its
' output target, file name, page range and copy count unchanged to
' cPrintPreviewEx.OutPutAlbumReport.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Excel 97 形式（.xls、印刷プレビュー画面のレポート部品 XlsReport1）での Excel 保存：1 ページずつ。
''' 書き方は cPrintPreviewEx と同じ。
''' </summary>
Module cPrintPreviewExExcel97

    ''' <summary>すべてのページを 1 つのシートに書いて保存する。</summary>
    Public Sub Print_Preview_ExcelSavePerOneSheetExcel97(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal strFileName As String, _
                                                         ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal nCopies As Integer)
        ' The sixth argument, False here and True in the every-sheet routine, is the only argument
        ' that differs between the two calls.
        cPrintPreviewEx.OutPutAlbumReport(OutPut, strFileName, StartPageNum, EndPageNum, nCopies, False, False, True)
    End Sub

    ''' <summary>1 ページごとにシートを分けて保存する。</summary>
    Public Sub Print_Preview_ExcelSaveEverySheetExcel97(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal strFileName As String, _
                                                        ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal nCopies As Integer)
        cPrintPreviewEx.OutPutAlbumReport(OutPut, strFileName, StartPageNum, EndPageNum, nCopies, True, False, True)
    End Sub

End Module
End Namespace
