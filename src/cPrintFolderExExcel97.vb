' Does the two-page folder output again, but asks OutPutAlbumReport for the Excel 97 format. The
' format flag only takes effect on Excel save. For preview and print, OutPutAlbumReport still uses
' XlsxReport1 even when this flag is set. The two subs differ only in whether each paired sheet
' gets its own worksheet.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Excel 97 形式（.xls、印刷プレビュー画面のレポート部品 XlsReport1）での袋とじ・見開きの Excel 保存
''' （2 ページを 1 枚に並べる）。書き方は cPrintFolderEx と同じ。
''' </summary>
Module cPrintFolderExExcel97

    ''' <summary>すべてを 1 つのシートに書いて保存する。</summary>
    Public Sub Print_Preview_ExcelSaveFor袋とじPerOneSheetExcel97(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal strFileName As String, _
                                                                ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal nCopies As Integer)
        ' Passes FlagEverySheet False, FlagFolder True and FlagExcel97 True, so every pair is
        ' stacked on one worksheet of the .xls book.
        cPrintPreviewEx.OutPutAlbumReport(OutPut, strFileName, StartPageNum, EndPageNum, nCopies, False, True, True)
    End Sub

    ''' <summary>1 枚ごとにシートを分けて保存する。</summary>
    Public Sub Print_Preview_ExcelSaveFor袋とじEverySheetExcel97(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal strFileName As String, _
                                                               ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal nCopies As Integer)
        ' Passes FlagEverySheet True, FlagFolder True and FlagExcel97 True, so each pair gets its
        ' own worksheet.
        cPrintPreviewEx.OutPutAlbumReport(OutPut, strFileName, StartPageNum, EndPageNum, nCopies, True, True, True)
    End Sub

End Module
End Namespace
