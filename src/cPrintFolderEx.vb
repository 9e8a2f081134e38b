' Lays out the two-page "folder" output, where a pair of album pages is placed on one sheet of
' double-size paper. The page count is worked out from the pairs that cPrintPreviewEx.GetPagePairs
' builds from the tab's stored data. The two output subs do no drawing of their own. They pass
' straight to cPrintPreviewEx.OutPutAlbumReport with the pairing flag on and the Excel 97 flag
' off, and differ only in whether every output sheet gets its own worksheet.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 袋とじ（見開きの Excel 保存も）の出力：組にした 2 ページ（1-2、3-4 …、隣とレイアウトが違うページは 1 ページだけ）を
''' 倍の大きさの用紙に並べて 1 枚にする（縦の用紙は左右に、横の用紙は上下に）。呼び出し側は用紙を袋とじの大きさ
''' （cAlbum1.SetGroupFolderPaperSize）にしてから呼ぶ。書き方は cPrintPreviewEx と同じ。
''' </summary>
Module cPrintFolderEx

    ''' <summary>
    ''' グループ TabIndex のページ StartPageNum～EndPageNum を出すページ数：袋とじ（MM_PageFolder）は組の数、
    ''' 見開き（MM_PageRoll）は組ごとに左右 2 ページ（片側が無い組は空きのページを含む）。
    ''' </summary>
    Public Function GetOneGroupAdjustedTotalPageNum(ByVal TabIndex As Integer, ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, _
                                                    ByVal RollOrFolder As cPublicVar.EnumPageRollPageFolder) As Integer
        ' An empty or reversed range gives 0 without building any pairs. For example, pages 5 to 4
        ' return 0.
        If EndPageNum < StartPageNum Then Return 0
        ' False makes GetPagePairs read the tab's own data rather than the loaded group. Pairing
        ' always starts at page 1, so a range of 2 to 3 counts the pairs {1,2} and {3,4}, which
        ' gives 2.
        Dim n As Integer = cPrintPreviewEx.GetPagePairs(TabIndex, StartPageNum, EndPageNum, False).Count
        ' Only MM_PageRoll doubles the count, because each pair becomes a left and a right page.
        ' Every other value of RollOrFolder counts one sheet per pair.
        If RollOrFolder = cPublicVar.EnumPageRollPageFolder.MM_PageRoll Then Return n * 2
        Return n
    End Function

    ''' <summary>袋とじで出力する（Excel 保存ではすべてを 1 つのシートに）。</summary>
    Public Sub Print_Preview_ExcelSaveFor袋とじPerOneSheet(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal strFileName As String, _
                                                         ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal nCopies As Integer)
        ' The arguments are FlagEverySheet False, FlagFolder True and FlagExcel97 False, so on
        ' Excel save all the paired sheets stack down a single worksheet.
        cPrintPreviewEx.OutPutAlbumReport(OutPut, strFileName, StartPageNum, EndPageNum, nCopies, False, True, False)
    End Sub

    ''' <summary>袋とじで出力する（Excel 保存では 1 枚ごとにシートを分ける）。</summary>
    Public Sub Print_Preview_ExcelSaveFor袋とじEverySheet(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal strFileName As String, _
                                                        ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal nCopies As Integer)
        ' This differs from the one-sheet variant only in FlagEverySheet True, which starts a new
        ' worksheet for each paired sheet.
        cPrintPreviewEx.OutPutAlbumReport(OutPut, strFileName, StartPageNum, EndPageNum, nCopies, True, True, False)
    End Sub

End Module
End Namespace
