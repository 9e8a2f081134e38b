' Exports the current album to Excel files and handles the page delete, insert and add toolbar
' buttons of the thumbnail form. DoExcelSave turns the page-selection mode into a start and end
' page, picks single, double or folder output, and passes these to one exporter chosen by sheet
' mode and by xlsx or xls format. In per-group-file mode it writes one file per flagged tab,
' naming each with GetExcelFileName, then hands the written paths to GroupExcelFileOpen. The
' default printer, the progress dialogs, the tab start page numbers and the toolbar are changed at
' the start and put back at the ExitProc label, which every path reaches. The page buttons all
' refuse to act while an album save or open, a redraw or a pre-print is in progress.
Imports System.Drawing.Imaging
Imports System.IO
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Math
Imports Microsoft.VisualBasic.FileIO

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole Excel export for the path the caller chose; in per-group-file mode
    ''' tmpExcelPathName is a folder, otherwise it is the target file. It reads its settings from
    ''' shared cPublicVar fields and leaves them as it found them, apart from the reset picture list
    ''' and the saved folder and file name.
    ''' </summary>
    Public Sub DoExcelSave(ByVal tmpExcelPathName As String)
        'Excel保存

        Dim sPrinterName As String
        ' Decides whether the default printer must be put back to sPrinterName before returning.
        Dim bIsIPPPrinter As Boolean

        ' The page the user is looking at when only the shown page is exported.
        Dim E_CP As Integer

        Dim StartPageNum As Integer
        Dim EndPageNum As Integer

        ' Hold each tab's paper sizes while folder output switches them, one slot per album tab;
        ' the 97 array is the xls counterpart.
        Dim GroupPaperSize() As Integer
        Dim GroupPaperSize97() As Integer

        ReDim GroupPaperSize(cAlbumMultiShow.m_AlbumTabNum - 1)
        ReDim GroupPaperSize97(cAlbumMultiShow.m_AlbumTabNum - 1)

        ' The default printer is read before the export, and the flag returned by the IPP check
        ' decides whether it is set back at the end.
        sPrinterName = cPrinterSetting.GetDefaultPrinter()
        bIsIPPPrinter = cPrinterSetting.ReplaceDefaultPrinterNameIfDefaultPrinterIsIPPPrinter(sPrinterName)

        Dim MessageString As String

        Dim StartRangePageNum As Integer
        Dim EndRangePageNum As Integer
        Dim TirePos As Integer

        Dim PageRollOrSingle As cPublicVar.EnumOutPutType

        ' The shared picture-info list is emptied, or created if absent, so the exporters start
        ' with no entries from an earlier save.
        If cPrintPreviewEx.m_ExcelSavePicInfoArrayList IsNot Nothing Then
            If cPrintPreviewEx.m_ExcelSavePicInfoArrayList.Count > 0 Then
                cPrintPreviewEx.m_ExcelSavePicInfoArrayList.Clear()
            End If
        Else
            cPrintPreviewEx.m_ExcelSavePicInfoArrayList = New ArrayList
        End If

        ' Folder and file name are only stored when the path names a file; in per-group-file mode
        ' it is a folder and the names come from the groups.
        If cPublicVar.m_CPSelection <> cPublicVar.EnumSheet.mm_GroupEveryFile Then
            mFileSave.m_ExcelSaveFolderPath = cDrawPicture.GetParentFolderPath(tmpExcelPathName)
            mFileSave.m_ExcelSaveFileName = System.IO.Path.GetFileName(tmpExcelPathName)
        End If

        ' Lets the form repaint after the save dialog closes, before the long export begins.
        Application.DoEvents()

        ' Without a registered password a warning about the trial-mode output limit is shown
        ' first; the export still goes on.
        If cPublicVar.m_FlagPassWord = False Then
            MessageString = "現在、「体験版」としてのご使用となっています。体験版でのExcel保存は、1ページかつ" & vbCrLf & "1シートのみ可能です。2ページ以降および複数シートの保存はできませんので予めご了承" & vbCrLf & "下さい｡ "
            MessageBox.Show(MessageString, "注)体験版での出力制限について", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Application.DoEvents()
        End If

        ' 3.0.6.09 一時作業フォルダーにマメズカラの画像ファイルは作成しない
        cPrintPreviewEx.DeleteWorkFolder(cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder)

        ' The report component's progress dialog is hidden during the export and turned back on
        ' after ExitProc.
        If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
            cPrinterSetting.PrintPreviewForm.XlsxReport1.Option.ProgressDialog = False
        Else
            cPrinterSetting.PrintPreviewForm.XlsReport1.Option.ProgressDialog = False
        End If
        cPrinterSetting.m_FlagPrintFolderSelect = True

        ' Neither flag gives single output; the roll flag is checked before the folder flag, so if
        ' both are set the output is double, and folder output needs the folder flag alone.
        If cPublicVar.m_FlagPageRollExcelSave = False And cPublicVar.m_FlagPageFolderExcelSave = False Then
            PageRollOrSingle = cPublicVar.EnumOutPutType.mm_Single
        ElseIf cPublicVar.m_FlagPageRollExcelSave = True Then
            PageRollOrSingle = cPublicVar.EnumOutPutType.mm_Double
        Else
            PageRollOrSingle = cPublicVar.EnumOutPutType.mm_Folder
        End If

        ' 3.0.6.15 描画させずしかも 3.0.6.15 Excel 出力用ページ再構築の実行 の前段として、
        '          ページサムネイルのヘッダ描画を実行
        ' 3.0.6.15 袋とじは考慮不要
        cAlbumLayout.m_FlagDraw = True
        ' Layout is rebuilt for the chosen output type while m_FlagDraw is True, which also makes
        ' the page buttons below exit early. All-page export passes False as the second argument,
        ' shown and indicated pages pass True.
        If cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_AllPage Then
            ' 3.0.2.0 改造
            IfSingleLayoutChangeToDoubleOrViceVersa(PageRollOrSingle, False)
        ElseIf cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_ShownPage Then
            ' 3.0.2.0 改造
            IfSingleLayoutChangeToDoubleOrViceVersa(PageRollOrSingle, True)
        ElseIf cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage Then
            ' 3.0.2.0 改造
            IfSingleLayoutChangeToDoubleOrViceVersa(PageRollOrSingle, True)
        End If
        cAlbumLayout.m_FlagDraw = False

        ' 3.0.2.0 改造
        If cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_AllPage Then
            ' EndPageNum first holds the album's total page count, which is the input that
            ' GetAdjustedEndPageNum converts for the chosen output type.
            EndPageNum = cPublicVar.m_TotalpageNum

            ' All-page export always starts at page 1.
            StartPageNum = 1
            EndPageNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, StartPageNum, EndPageNum, PageRollOrSingle)

        ElseIf cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_ShownPage Then

            ' Single output exports exactly one page, E_CP, so start and end are equal.
            If cPublicVar.m_FlagPageFolderExcelSave = False And cPublicVar.m_FlagPageRollExcelSave = False Then
                ' In single layout the left page number is used. In double layout a selection on
                ' either side of the spread wins, else the left page, else page 1. Example: left
                ' page 4 with page 5 selected gives 5; page 9 selected gives 4; left page 0 with
                ' page 7 selected gives 1.
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    E_CP = cPublicVar.m_PageNumL
                ElseIf cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                    E_CP = cPublicVar.m_SelectedPageNum
                ElseIf cPublicVar.m_PageNumL <> 0 Then
                    E_CP = cPublicVar.m_PageNumL
                Else
                    E_CP = 1
                End If
                StartPageNum = E_CP
                EndPageNum = E_CP
            Else
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    E_CP = cPublicVar.m_PageNumL
                ElseIf cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                    E_CP = cPublicVar.m_SelectedPageNum
                ElseIf cPublicVar.m_PageNumL <> 0 Then
                    E_CP = cPublicVar.m_PageNumL
                Else
                    E_CP = 1
                End If
                ' The start is one past the adjusted end of pages 1 to E_CP-1, so it lands on the
                ' first output page that contains E_CP. Example: E_CP 1 asks for pages 1 to 0,
                ' then adds 1.
                StartPageNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, 1, E_CP - 1, PageRollOrSingle) + 1

                ' Folder output runs to the adjusted end of pages 1 to E_CP; double output exports
                ' only the one page at the start.
                If cPublicVar.m_FlagPageFolderExcelSave Then
                    EndPageNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, 1, E_CP, PageRollOrSingle)
                Else
                    EndPageNum = StartPageNum
                End If

                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    ' 3.0.1.9 追加
                    If cPublicVar.m_FlagPageFolderExcelSave = True Then
                        ' With folder output in double layout the range is widened to whole
                        ' spreads that begin on an odd page. Example: start 4 becomes 3 and end 5
                        ' becomes 6, while start 3 and end 6 stay as they are.
                        If StartPageNum Mod 2 = 0 Then StartPageNum -= 1
                        If EndPageNum Mod 2 = 1 Then EndPageNum += 1
                    End If
                End If
            End If
        ElseIf cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage Then
            ' The range text is "start-end" or a single number. Example: "3-5" gives 3 and 5, "4"
            ' gives 4 and 4. Val reads leading digits and yields 0 when it finds none, and CInt
            ' turns its Double into an Integer.
            TirePos = cPublicVar.m_strExcelPageRange.IndexOf("-")
            If TirePos > -1 Then
                StartRangePageNum = CInt(Val(cPublicVar.m_strExcelPageRange.Substring(0, TirePos)))
                EndRangePageNum = CInt(Val(cPublicVar.m_strExcelPageRange.Substring(TirePos + 1)))
            Else
                StartRangePageNum = CInt(Val(cPublicVar.m_strExcelPageRange))
                EndRangePageNum = CInt(Val(cPublicVar.m_strExcelPageRange))
            End If


            ' As with the shown page, the start is one past the adjusted end of the pages before
            ' the requested start, and the end is the adjusted end of pages 1 to the requested
            ' end.
            StartPageNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, 1, StartRangePageNum - 1, PageRollOrSingle) + 1

            EndPageNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, 1, EndRangePageNum, PageRollOrSingle)
            ' Same odd-start, even-end widening as for the shown page, and again only for folder
            ' output in double layout.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                ' 3.0.1.9 追加
                If cPublicVar.m_FlagPageFolderExcelSave = True Then
                    If StartPageNum Mod 2 = 0 Then StartPageNum -= 1
                    If EndPageNum Mod 2 = 1 Then EndPageNum += 1
                End If
            End If
        End If

        ' One start page number per tab. The array is handed to ReservePageStartNum now and to
        ' ResetPageStartNum at ExitProc, so the error jumps also pass it back.
        Dim StartPageNumForEachTab() As Integer
        ReDim StartPageNumForEachTab(cAlbumMultiShow.m_AlbumTabNum - 1)

        ReservePageStartNum(StartPageNumForEachTab)

        ' The album toolbar stays disabled until the export ends, and is enabled again after
        ' ExitProc.
        cAlbum1.AlbumToolStripEnabled(False)

        ' One-sheet mode writes every page of the range to a single sheet of tmpExcelPathName, and
        ' each output type sets the printer-setting page flags the exporters read.
        If cPublicVar.m_CPSelection = cPublicVar.EnumSheet.mm_OneSheet Then
            If cPublicVar.m_FlagPageFolderExcelSave = False And cPublicVar.m_FlagPageRollExcelSave = False Then
                cPrinterSetting.m_FlagPageFolder = False
                cPrinterSetting.m_FlagPageRoll = False
                If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                    cPrintPreviewEx.Print_Preview_ExcelSavePerOneSheet(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                Else
                    cPrintPreviewExExcel97.Print_Preview_ExcelSavePerOneSheetExcel97(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                End If
            ElseIf cPublicVar.m_FlagPageRollExcelSave = True Then
                cPrinterSetting.m_FlagPageFolder = False
                cPrinterSetting.m_FlagPageRoll = True

                ' Folder-type output saves each tab's paper size, switches to the folder paper
                ' size, exports, then restores the saved sizes. The same Get, Set, export, Reset
                ' order is kept in every branch below.
                cAlbum1.GetGroupPaperSize(GroupPaperSize, GroupPaperSize97)
                cAlbum1.SetGroupFolderPaperSize()

                If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                    ' 3.0.6.00 改造 bPrintForwardFalse 削除
                    cPrintFolderEx.Print_Preview_ExcelSaveFor袋とじPerOneSheet(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                Else
                    ' 3.0.6.00 改造 bPrintForwardFalse 削除
                    cPrintFolderExExcel97.Print_Preview_ExcelSaveFor袋とじPerOneSheetExcel97(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                End If

                cAlbum1.ResetGroupFolerPaperSize(GroupPaperSize, GroupPaperSize97)
            ElseIf cPublicVar.m_FlagPageFolderExcelSave Then
                cPrinterSetting.m_FlagPageFolder = True
                cPrinterSetting.m_FlagPageRoll = False

                cAlbum1.GetGroupPaperSize(GroupPaperSize, GroupPaperSize97)
                cAlbum1.SetGroupFolderPaperSize()

                If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                    ' 3.0.6.00 改造 bPrintForwardFalse 削除
                    cPrintFolderEx.Print_Preview_ExcelSaveFor袋とじPerOneSheet(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                Else
                    ' 3.0.6.00 改造 bPrintForwardFalse 削除
                    cPrintFolderExExcel97.Print_Preview_ExcelSaveFor袋とじPerOneSheetExcel97(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                End If

                cAlbum1.ResetGroupFolerPaperSize(GroupPaperSize, GroupPaperSize97)
            End If
        ElseIf cPublicVar.m_CPSelection = cPublicVar.EnumSheet.mm_GroupEveryFile Then
            ' Per-group-file mode writes one workbook per tab flagged in m_GroupTabOutPut, each
            ' named after its group inside the chosen folder.
            Dim BasetabIndex() As Integer
            Dim SaveTabSheetName As String
            Dim SavePathName As String
            Dim SaveFilePathName As String

            ' Paths of the files written so far, grown by one slot per file. It stays Nothing if
            ' no file is written, and that is what GroupExcelFileOpen then receives.
            Dim ExcelFileNameQue() As String
            Dim ExcelFileNameQuePos As Integer

            Dim j As Integer

            ExcelFileNameQue = Nothing
            ExcelFileNameQuePos = 0


            ' Snapshot of the user's tab selection, so each pass can leave a single tab flagged
            ' and then restore the original flags.
            ReDim BasetabIndex(cAlbumMultiShow.m_AlbumTabNum - 1)

            SavePathName = tmpExcelPathName

            ' A separator is appended when missing, so the file name can be joined directly.
            ' Example: a folder "out" becomes "out" plus the path separator, and "Trip.xlsx"
            ' follows it.
            If SavePathName.Substring(SavePathName.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                SavePathName = SavePathName & cPublicVar.m_strPathSeparatorChar
            End If

            ' CInt turns the flags into integers, True giving -1 and False 0, and the If tests
            ' below treat any nonzero value as selected.
            For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                BasetabIndex(i) = CInt(cPublicVar.m_GroupTabOutPut(i))
            Next i
            If cPublicVar.m_FlagPageFolderExcelSave = False And cPublicVar.m_FlagPageRollExcelSave = False Then
                cPrinterSetting.m_FlagPageFolder = False
                cPrinterSetting.m_FlagPageRoll = False

                For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    ' GetExcelFileName reads m_GroupTabOutPut, so it must run before the flags are
                    ' cleared below; otherwise the duplicate-name count would see no other flagged
                    ' tab.
                    If BasetabIndex(i) Then
                        SaveTabSheetName = GetExcelFileName(i)
                        ' The exporter outputs every flagged tab, so all flags are cleared and
                        ' only tab i is set, giving one tab per file.
                        For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                            cPublicVar.m_GroupTabOutPut(j) = False
                        Next j
                        cPublicVar.m_GroupTabOutPut(i) = True

                        If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                            SaveTabSheetName = SaveTabSheetName & ".xlsx"
                            SaveFilePathName = SavePathName & SaveTabSheetName
                            cPrintPreviewEx.Print_Preview_ExcelSavePerOneSheet(cPrinterSetting.vbReportOutPut.MM_ExcelSave, SaveFilePathName, StartPageNum, EndPageNum, 0)
                        Else
                            SaveTabSheetName = SaveTabSheetName & ".xls"
                            SaveFilePathName = SavePathName & SaveTabSheetName
                            cPrintPreviewExExcel97.Print_Preview_ExcelSavePerOneSheetExcel97(cPrinterSetting.vbReportOutPut.MM_ExcelSave, SaveFilePathName, StartPageNum, EndPageNum, 0)
                        End If

                        ' Restoring the selection before the next pass keeps the name numbering in
                        ' GetExcelFileName right and leaves the user's selection unchanged when
                        ' the loop ends.
                        For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                            cPublicVar.m_GroupTabOutPut(j) = BasetabIndex(j)
                        Next j

                        ' A nonzero ErrorNo from the report component stops the loop at once.
                        ' ExitProc then runs without GroupExcelFileOpen, so files already written
                        ' are neither opened nor announced.
                        If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                            If cPrinterSetting.PrintPreviewForm.XlsxReport1.ErrorNo = 0 Then
                            Else
                                GoTo ExitProc
                            End If
                        Else
                            If cPrinterSetting.PrintPreviewForm.XlsReport1.ErrorNo = 0 Then
                            Else
                                GoTo ExitProc
                            End If
                        End If

                        ' Only files whose export reported no error are queued to be opened.
                        ReDim Preserve ExcelFileNameQue(ExcelFileNameQuePos)
                        ExcelFileNameQue(ExcelFileNameQuePos) = SaveFilePathName
                        ExcelFileNameQuePos += 1
                    End If
                Next i
            ElseIf cPublicVar.m_FlagPageRollExcelSave = True Then
                cPrinterSetting.m_FlagPageFolder = False
                cPrinterSetting.m_FlagPageRoll = True

                For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    If BasetabIndex(i) Then
                        SaveTabSheetName = GetExcelFileName(i)
                        For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                            cPublicVar.m_GroupTabOutPut(j) = False
                        Next j
                        cPublicVar.m_GroupTabOutPut(i) = True

                        cAlbum1.GetGroupPaperSize(GroupPaperSize, GroupPaperSize97)
                        cAlbum1.SetGroupFolderPaperSize()

                        If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                            SaveTabSheetName = SaveTabSheetName & ".xlsx"
                            SaveFilePathName = SavePathName & SaveTabSheetName
                            ' 3.0.6.00 改造 bPrintForwardFalse 削除
                            cPrintFolderEx.Print_Preview_ExcelSaveFor袋とじPerOneSheet(cPrinterSetting.vbReportOutPut.MM_ExcelSave, SaveFilePathName, StartPageNum, EndPageNum, 0)
                        Else
                            SaveTabSheetName = SaveTabSheetName & ".xls"
                            SaveFilePathName = SavePathName & SaveTabSheetName
                            ' 3.0.6.00 改造 bPrintForwardFalse 削除
                            cPrintFolderExExcel97.Print_Preview_ExcelSaveFor袋とじPerOneSheetExcel97(cPrinterSetting.vbReportOutPut.MM_ExcelSave, SaveFilePathName, StartPageNum, EndPageNum, 0)
                        End If

                        cAlbum1.ResetGroupFolerPaperSize(GroupPaperSize, GroupPaperSize97)

                        For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                            cPublicVar.m_GroupTabOutPut(j) = BasetabIndex(j)
                        Next j

                        If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                            If cPrinterSetting.PrintPreviewForm.XlsxReport1.ErrorNo = 0 Then
                            Else
                                GoTo ExitProc
                            End If
                        Else
                            If cPrinterSetting.PrintPreviewForm.XlsReport1.ErrorNo = 0 Then
                            Else
                                GoTo ExitProc
                            End If
                        End If

                        ReDim Preserve ExcelFileNameQue(ExcelFileNameQuePos)
                        ExcelFileNameQue(ExcelFileNameQuePos) = SaveFilePathName
                        ExcelFileNameQuePos += 1
                    End If
                Next i
            ElseIf cPublicVar.m_FlagPageFolderExcelSave Then
                cPrinterSetting.m_FlagPageFolder = True
                cPrinterSetting.m_FlagPageRoll = False

                For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    ' 3.0.2.0 追加
                    If BasetabIndex(i) Then
                        SaveTabSheetName = GetExcelFileName(i)
                        For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                            cPublicVar.m_GroupTabOutPut(j) = False
                        Next j
                        cPublicVar.m_GroupTabOutPut(i) = True

                        cAlbum1.GetGroupPaperSize(GroupPaperSize, GroupPaperSize97)
                        cAlbum1.SetGroupFolderPaperSize()

                        If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                            SaveTabSheetName = SaveTabSheetName & ".xlsx"
                            SaveFilePathName = SavePathName & SaveTabSheetName
                            ' 3.0.6.00 改造 bPrintForwardFalse 削除
                            cPrintFolderEx.Print_Preview_ExcelSaveFor袋とじPerOneSheet(cPrinterSetting.vbReportOutPut.MM_ExcelSave, SaveFilePathName, StartPageNum, EndPageNum, 0)
                        Else
                            SaveTabSheetName = SaveTabSheetName & ".xls"
                            SaveFilePathName = SavePathName & SaveTabSheetName
                            ' 3.0.6.00 改造 bPrintForwardFalse 削除
                            cPrintFolderExExcel97.Print_Preview_ExcelSaveFor袋とじPerOneSheetExcel97(cPrinterSetting.vbReportOutPut.MM_ExcelSave, SaveFilePathName, StartPageNum, EndPageNum, 0)
                        End If

                        cAlbum1.ResetGroupFolerPaperSize(GroupPaperSize, GroupPaperSize97)

                        For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                            cPublicVar.m_GroupTabOutPut(j) = BasetabIndex(j)
                        Next j

                        If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                            If cPrinterSetting.PrintPreviewForm.XlsxReport1.ErrorNo = 0 Then
                            Else
                                GoTo ExitProc
                            End If
                        Else
                            If cPrinterSetting.PrintPreviewForm.XlsReport1.ErrorNo = 0 Then
                            Else
                                GoTo ExitProc
                            End If
                        End If
                        ' 3.0.2.0 追加
                        ReDim Preserve ExcelFileNameQue(ExcelFileNameQuePos)
                        ExcelFileNameQue(ExcelFileNameQuePos) = SaveFilePathName
                        ExcelFileNameQuePos += 1
                    End If
                Next i
            End If

            ' Opens or announces the written files, only after every flagged tab is done.
            GroupExcelFileOpen(ExcelFileNameQue)
        Else
            ' 3.0.0.9 改造
            If cPublicVar.m_FlagPageFolderExcelSave = False And cPublicVar.m_FlagPageRollExcelSave = False Then
                cPrinterSetting.m_FlagPageFolder = False
                cPrinterSetting.m_FlagPageRoll = False
                If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                    cPrintPreviewEx.Print_Preview_ExcelSaveEverySheet(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)

                Else
                    cPrintPreviewExExcel97.Print_Preview_ExcelSaveEverySheetExcel97(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                End If
            ElseIf cPublicVar.m_FlagPageRollExcelSave Then
                cPrinterSetting.m_FlagPageFolder = False
                cPrinterSetting.m_FlagPageRoll = True

                cAlbum1.GetGroupPaperSize(GroupPaperSize, GroupPaperSize97)
                cAlbum1.SetGroupFolderPaperSize()

                If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                    cPrintFolderEx.Print_Preview_ExcelSaveFor袋とじEverySheet(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                Else
                    cPrintFolderExExcel97.Print_Preview_ExcelSaveFor袋とじEverySheetExcel97(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                End If

                cAlbum1.ResetGroupFolerPaperSize(GroupPaperSize, GroupPaperSize97)
            ElseIf cPublicVar.m_FlagPageFolderExcelSave Then
                cPrinterSetting.m_FlagPageFolder = True
                cPrinterSetting.m_FlagPageRoll = False

                cAlbum1.GetGroupPaperSize(GroupPaperSize, GroupPaperSize97)
                cAlbum1.SetGroupFolderPaperSize()

                If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                    cPrintFolderEx.Print_Preview_ExcelSaveFor袋とじEverySheet(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                Else
                    cPrintFolderExExcel97.Print_Preview_ExcelSaveFor袋とじEverySheetExcel97(cPrinterSetting.vbReportOutPut.MM_ExcelSave, tmpExcelPathName, StartPageNum, EndPageNum, 0)
                End If

                cAlbum1.ResetGroupFolerPaperSize(GroupPaperSize, GroupPaperSize97)
            End If
        End If

' Every path, including the error jumps from the group loops, ends here to undo the temporary
' changes.
ExitProc:
        ResetPageStartNum(StartPageNumForEachTab)

        ' The progress dialog is only turned back on when the preview form still exists.
        If Not cPrinterSetting.PrintPreviewForm Is Nothing Then
            If cPublicVar.m_ExcelVersion >= cPublicVar.ExcelVersionSelection.mmMSOffice2007 Then
                cPrinterSetting.PrintPreviewForm.XlsxReport1.Option.ProgressDialog = True
            Else
                cPrinterSetting.PrintPreviewForm.XlsReport1.Option.ProgressDialog = True
            End If
        End If
        cAlbum1.AlbumToolStripEnabled(True)

        ' The printer noted at the start is set as default again only when the IPP check reported
        ' a replacement.
        If bIsIPPPrinter = True Then SetDefaultPrinter(sPrinterName)
    End Sub

    ''' <summary>
    ''' When m_FlagExcelOpen is set it opens each written workbook with its associated program,
    ''' brings the Excel main window to the front and shows no message; otherwise it only shows a
    ''' saved message.
    ''' </summary>
    Private Sub GroupExcelFileOpen(ByVal tmpPath() As String)
        Dim XlsHwnd As Integer
        Dim Ret As Integer

        If cPublicVar.m_FlagExcelOpen Then
            ' Waits on a 1000 interval before opening, giving the freshly written files time to
            ' settle.
            Call cPrintPreviewEx.TimeInterval(1000)
            For i = 0 To cDrawPicture.GetUbound(tmpPath, 0)
                If My.Computer.FileSystem.FileExists(tmpPath(i)) = True Then
                    ' Paths that no longer exist are skipped. The album window handle is passed as
                    ' owner of the "open" call.
                    Ret = cAPIFunctions.ShellExecute(cAlbum1.GetAlbumHandle(), "open", tmpPath(i), vbNullString, vbNullString, cAPIFunctions.SW_SHOWNORMAL)
                    ' Looks up a window of class XLMAIN and raises it to the top without moving or
                    ' resizing it; the first such window found is raised, not necessarily the new
                    ' one.
                    XlsHwnd = cPrintPreviewEx.FindWindow("XLMAIN", vbNullString)
                    If XlsHwnd Then
                        Ret = cAPIFunctions.SetWindowPos(XlsHwnd, cAPIFunctions.HWND_TOP, 0, 0, 0, 0, cAPIFunctions.SWP_NOSIZE Or cAPIFunctions.SWP_NOMOVE)
                    End If
                End If
            Next i
        Else
            MessageBox.Show("Excelへ保存しました", "〈Excelへの保存〉", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' Returns the tab's group name, followed by "(n)" when n flagged tabs with a lower index share
    ''' that name, so files in one folder do not overwrite each other. Example: flagged tabs 0, 2
    ''' and 3 all named "Trip" give "Trip", "Trip(1)" and "Trip(2)". Unflagged tabs are not counted.
    ''' </summary>
    Private Function GetExcelFileName(ByVal Index As Integer) As String
        Dim i As Integer
        Dim WithSameSheetName As Integer

        WithSameSheetName = 0
        GetExcelFileName = cAlbumMultiShow.GetAlbumGroupName(Index)
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            If cPublicVar.m_GroupTabOutPut(i) Then
                If i < Index Then
                    If GetExcelFileName = cAlbumMultiShow.GetAlbumGroupName(i) Then
                        WithSameSheetName += 1
                    End If
                End If
            End If
        Next i

        ' The first tab with a given name keeps the plain name, because its count is 0.
        If WithSameSheetName > 0 Then
            GetExcelFileName = GetExcelFileName & "(" & WithSameSheetName.ToString & ")"
        End If
    End Function

    ''' <summary>
    ''' Deletes one page after a Yes confirmation. In single layout it is the current left page; in
    ''' double layout the user must first have picked a page of the spread.
    ''' </summary>
    Private Sub btnPageDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageDelete.Click
        Call PanelColorVisibleFalse()

        ' No page is deleted while an album save or open, a layout redraw or a pre-print is
        ' running.
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        ' A blank group and an album with only one page are left untouched, so an album always
        ' keeps at least one page.
        If cAlbumMultiShow.IsAlbumGroupBlank(cAlbumMultiShow.m_AlbumTabIndex) Then
            Exit Sub
        End If

        If cPublicVar.m_TotalpageNum = 1 Then
            Exit Sub
        End If

        Dim MessageString As String
        Dim Ret As DialogResult

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            MessageString = "現在のページを削除します。よろしいですか？"
            Ret = MessageBox.Show(MessageString, "ページ削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If Ret = DialogResult.No Then
                Exit Sub
            End If

            Call cAlbum1.PageDelete(cPublicVar.m_PageNumL, True, True, True)
        Else
            ' PresentPageSelect is called first, and m_FlagPageSelected and m_SelectedPageNum are
            ' read afterwards to tell whether a page was picked and which one.
            Call cAlbum1.PresentPageSelect()
            If cPublicVar.m_FlagPageSelected = False Then
                MessageString = "削除するページを指定してください。"
                MessageBox.Show(MessageString, "ページ削除", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                MessageString = cPublicVar.m_SelectedPageNum.ToString & "ページ目を削除します。よろしいですか？"
                Ret = MessageBox.Show(MessageString, "ページ削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If Ret = DialogResult.No Then
                    Exit Sub
                End If

                Call cAlbum1.PageDelete(cPublicVar.m_SelectedPageNum, True, True, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Inserts a page relative to the current left page in single layout, or relative to the picked
    ''' page in double layout. Unlike delete it has no blank-group or page-count check.
    ''' </summary>
    Private Sub btnPageInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageInsert.Click
        Call PanelColorVisibleFalse()

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        ' In double layout the user must have picked a page of the spread first, as for delete, or
        ' a warning is shown and nothing is inserted.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            Call cAlbum1.PageInsertForward(cPublicVar.m_PageNumL)
        Else
            Call cAlbum1.PresentPageSelect()
            If cPublicVar.m_FlagPageSelected = False Then
                Dim MessageString As String

                MessageString = "挿入するページを指定してください。"
                MessageBox.Show(MessageString, "ページ挿入", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                Call cAlbum1.PageInsertForward(cPublicVar.m_SelectedPageNum)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a page through cAlbum1 after the same three busy checks as insert and delete.
    ''' </summary>
    Private Sub btnPageAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageAdd.Click
        Call PanelColorVisibleFalse()

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        Call cAlbum1.PageAdd()
    End Sub
    ''' <summary>
    ''' Checks only the save-or-open busy flag, not the redraw or pre-print flags, and does not call
    ''' PanelColorVisibleFalse first.
    ''' </summary>
    Private Sub btnAddPasteLastPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPasteLastPage.Click
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Call AddPastelastPage()
    End Sub
End Class
End Namespace
