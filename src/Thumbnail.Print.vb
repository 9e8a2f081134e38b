' Prints the thumbnail form's albums through the XlsxReport object held by the print preview form,
' and keeps a per-picture table of thumbnail aspect ratios. DoPrint runs in a fixed order: checks,
' the print-setting dialog, frmPrint, copying printer settings into the report, working out the
' page range, then one of three print routines chosen by layout type. Along the way it changes
' shared state in cPrinterSetting, cPublicVar, cAlbumMultiShow and cAlbumLayout, and puts some of
' it back after printing. SetThumbNailnRatioArray fills ThumbNailnRatioArray from the image files,
' and GetThumbNailnRatio reads it with a 4:3 fallback.
Option Strict Off
Option Explicit On

Imports vb = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports XlsxReport
Imports System.Windows.Forms.VisualStyles
Imports SCS = Microsoft.WindowsAPICodePack.Shell
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
#Region "印刷"
    ''' <summary>
    ''' Each step can end the print early. The exits after the cursor becomes the wait cursor set it
    ''' back to default first. Once the print routine is called, the remaining restore steps run in
    ''' order.
    ''' </summary>
    Public Sub DoPrint()
        Dim ArrayAlbumPageNumOffset() As Integer
        Dim ArrayCoverPaperSizeOffset() As Integer
        Dim strMessage As String
        Dim defaultDPI As Integer
        Dim specificDPI As Integer
        Dim flag As Boolean
        Dim iPos As Integer
        Dim OldTotalpageNum() As Integer
        Dim OldSelectedpageNum As Integer

        ' Both offset arrays need one slot per album tab. They are filled only by
        ' GetGroupPaperSize in the folder-print branch and read back by ResetGroupFolerPaperSize.
        ReDim ArrayAlbumPageNumOffset(0 To cAlbumMultiShow.m_AlbumTabNum - 1)
        ReDim ArrayCoverPaperSizeOffset(0 To cAlbumMultiShow.m_AlbumTabNum - 1)

        If Not CanPrint() Then
            ' 印刷可能なアルバムデータがありません。
            strMessage = "印刷可能なアルバムデータがありません。"
            MessageBox.Show(strMessage, _
                            "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        '   プリンタがインストールされていません
        If PrinterSettings.InstalledPrinters.Count = 0 Then
            MessageBox.Show("プリンタがインストールされていません", _
                            "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If Not cAlbum1.IsVBReportDllExists() Then Exit Sub
        ' The current tab's data is restored and group output is set to print before the dialogs
        ' open, so the dialogs see up-to-date album state.
        cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
        If Not cAlbumMultiShow.SetGroupOutPut(cPublicVar.EnumOutPut.MM_Print) Then Exit Sub
        If cAlbum1.frmAlbumThumbNailShown() Then
            frmAlbumThumbnail.Close()
        End If

        ' This flag is set again after frmPrint closes. The restore block near the end checks it.
        cPrinterSetting.m_FlagPrintFolderSelect = True

        frmPrintSetting.ShowDialog()
        Application.DoEvents()

        ' The print-setting dialog reports cancel through cDrawPicture.m_ReturnDialog, not through
        ' the ShowDialog return value.
        If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then Exit Sub

        ' Converts the chosen layout into two flags. Single sets neither, double sets
        ' m_FlagPageRoll, and folder sets m_FlagPageFolder. Any other value leaves both flags as
        ' they were.
        If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
            cPrinterSetting.m_FlagPageRoll = False
            cPrinterSetting.m_FlagPageFolder = False
        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.DoublePrint Then
            cPrinterSetting.m_FlagPageRoll = True
            cPrinterSetting.m_FlagPageFolder = False
        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint Then
            cPrinterSetting.m_FlagPageRoll = False
            cPrinterSetting.m_FlagPageFolder = True
        End If

        ' ATOK対策　カーソルを強制的に砂時計にする(Wait)
        Me.Cursor = Cursors.WaitCursor

        '印刷に行く路がある、プレビュー画面を直接表示することがアリ
        cPrinterSetting.m_FlagfrmPreviewNoActivate = True
        cPrinterSetting.PrintFromWhere = cPrinterSetting.PrintFrom.MM_PrintFromThumbnail
        ' The device name is captured before frmPrint opens. The check below can then tell whether
        ' the user switched printers in that dialog.
        Dim strPrinterName As String = cPrinterSetting.PrinterDeviceName
        frmPrint.ShowDialog()

        'ユーザが取り消しにした場合(プリンタダイアログキャンセル)、処理を中止
        If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
            'ATOK対策
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Application.DoEvents()

        '###100423
        '印刷キックされた。プレビュー画面を通して、xlsxReportオブジェクトはもう生成済みになっている

        Dim OutputType As cPublicVar.EnumOutPutType
        Dim PrintStartNum As Integer
        Dim printEndNum As Integer
        Dim PageNumL1 As Integer
        Dim ArrayAlbumPageNum() As Integer
        Dim savedTotalpageNum As Integer

        With cPrinterSetting.PrintPreviewForm.XlsxReport1
            ' The copy count from the settings object is pushed into the report's printer on every
            ' print, whether or not the printer changed.
            .Printer.Copies = cPrinterSetting.cPrintSet.emCopies

            'Ver256狂った紙の取得バグの暫定修正 '2011.03.05
            'Ver260 AdobePDFを選択しない場合も設定する
            '＜2011.03.08＞
            'Ｖer699######！手動Duplexモード時にＡｄｏｂｅ　ＰＤＦ　電磁巻き取りプリンタをＯＦＦすると印刷できないのを対策
            'Duplex Propertyの取得にはPrinter Deviceへのアクセスが発生
            If (strPrinterName <> cPrinterSetting.PrinterDeviceName) Then
                '紙の設定が変更された場合
                '電磁巻き取りプリンタ用紙サイズ、方向、Duplexを設定

                If cPrinterSetting.IsAdobePDFPrinter(cPrinterSetting.PrinterDeviceName) Then
                    ' The quality adjustment runs only when four things hold: the printer changed,
                    ' the new one is reported as an Adobe PDF printer, a paper printer name is
                    ' stored, and the report's current quality still equals the device default.
                    If cPrinterSetting.m_PaperPrinterName <> String.Empty Then
                        '現在設定されてた品質をゲット
                        'XLSXReportから
                        '<2011.02.25>
                        'DEVMODEテーブルより継続運行能力へ
                        defaultDPI = cPrinterSetting.GetDefaultPrintQuality(Handle.ToInt32, cPrinterSetting.PrinterDeviceName)
                        If defaultDPI > 0 And defaultDPI = .Printer.PrintQuality Then
                            ' Only a positive quality from GetPrintQuality is applied. The report
                            ' is first pointed at m_PaperPrinterName and then back at the chosen
                            ' device, and only then is the quality written.
                            specificDPI = cPrinterSetting.GetPrintQuality(Handle.ToInt32, cPrinterSetting.PrinterDeviceName, cPrinterSetting.cPrintSet)
                            '更新時は製作にしてみて運転場がなかった
                            If specificDPI > 0 Then
                                '電磁巻き取りプリンタ (普通紙)を選択し、モードを設定
                                flag = .Option.SetPrinter(False, cPrinterSetting.m_PaperPrinterName)
                                '今のD/Ｄプリンタドライバを選択し、設定モードを復元
                                flag = .Option.SetPrinter(False, cPrinterSetting.PrinterDeviceName)
                                .Printer.PrintQuality = CType(specificDPI, XlsxReport.XLSX_PRINTQUALITY)
                            End If
                        End If
                    End If
                End If
            End If

            'Ver700###！印刷プレビューで手動Duplexを使用した結果、通常印刷時に前回のDuplexが適用されるのを対策
            'ここで現在設定値を取得、配列へ格納して
            'システムパラメーター出力時に上書きするため
            cPrinterSetting.cPrintSet.emColorMode = .Printer.ColorMode
            cPrinterSetting.cPrintSet.emDuplex = .Printer.Duplex
            cPrinterSetting.cPrintSet.emPrinterQuality = .Printer.PrintQuality
            cPrinterSetting.SetPrintQualityToArray(cPrinterSetting.PrinterDeviceName, cPrinterSetting.cPrintSet)
        End With

        cPrinterSetting.m_FlagPrintFolderSelect = True

        ' Converts the print layout type into an output type for the page-count routines. Any
        ' layout that is neither single nor double is treated as folder output.
        If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
            OutputType = cPublicVar.EnumOutPutType.mm_Single
        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.DoublePrint Then
            OutputType = cPublicVar.EnumOutPutType.mm_Double
        Else
            OutputType = cPublicVar.EnumOutPutType.mm_Folder
        End If

        '＜オールを指定した場合、プリントスタートとプリントエンドを設定、繰り返して各アルバムを印刷＞
        cAlbumLayout.m_FlagDraw = True 'アルバム印刷へかかる制御フラグ

        'Ver585######.選択ページ印刷を行うと、例外になる
        ReDim OldTotalpageNum(0 To cAlbumMultiShow.m_AlbumTabNum - 1)

        ' Sets PrintStartNum and printEndNum according to the selection mode. All pages, the shown
        ' page and a typed range are handled. Any other mode leaves both at zero.
        If cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_AllPage Then
            '色紙を含めて　印刷したいページ数
            IfSingleLayoutChangeToDoubleOrViceVersa(OutputType, False)

            If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
                '＜タブ調整のために、一時的にタブトータルページ数を格納＞
                For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    ' Each album's total is saved before it is changed. An album with exactly two
                    ' pages whose second page is blank is counted as one page for a single print.
                    ' The saved totals are written back after printing.
                    OldTotalpageNum(cAlbumMultiShow.GetAlbumIndex(i)) = cAlbumMultiShow.tempAlbumTotalpageNum(cAlbumMultiShow.GetAlbumIndex(i))
                    If cAlbumMultiShow.tempAlbumTotalpageNum(cAlbumMultiShow.GetAlbumIndex(i)) = 2 Then
                        If cAlbumMultiShow.IsAlbumPageBlank(i, 2) Then
                            cAlbumMultiShow.tempAlbumTotalpageNum(cAlbumMultiShow.GetAlbumIndex(i)) = 1
                        End If
                    End If
                Next

                ' The global total is kept here and gets the same two-pages-with-blank-second-page
                ' reduction as the albums. It is restored after printing, but only for single
                ' layout with all pages.
                savedTotalpageNum = cPublicVar.m_TotalpageNum


                '＜色紙時の処理追加＞
                If cPublicVar.m_TotalpageNum = 2 Then
                    If cAlbumMultiShow.IsAlbumPageBlank(cAlbumMultiShow.m_AlbumTabIndex, 2) Then
                        cPublicVar.m_TotalpageNum = 1
                    End If
                End If
            End If
            '総ページ数を取得(カレンタプリントオブジェクトによって)
            PrintStartNum = 1 ' カレンタアルバムの最初ページを指定、GetAdjustedEndPageNum関数に正しいプリント最初ページを返す
            ' For all pages the range starts at 1. The end comes from GetAdjustedEndPageNum for
            ' the current tab, applied to the full (possibly reduced) total.
            printEndNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, PrintStartNum, cPublicVar.m_TotalpageNum, OutputType)
        ElseIf cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_ShownPage Then
            'Ver593######.選択ページに＜表示中ページ＞を選択した場合、呼び出される
            OldSelectedpageNum = cPublicVar.m_SelectedPageNum
            ' The selected page is saved before IfSingleLayoutChangeToDoubleOrViceVersa runs. It
            ' is then checked against the total that call leaves, falling back to 1 when it is
            ' zero, negative or past the end.
            IfSingleLayoutChangeToDoubleOrViceVersa(OutputType, True)

            '色紙を含めた選択されたページ数
            '現在選択されたページ
            If OldSelectedpageNum <= 0 Or OldSelectedpageNum > cPublicVar.m_TotalpageNum Then
                OldSelectedpageNum = 1
            End If
            cPublicVar.m_SelectedPageNum = OldSelectedpageNum

            If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    ' In single layout the left page number is used as is. In double layout the
                    ' selected page is used if it is the left page or the one after it. Otherwise
                    ' m_PageNumL is used, or 1 when that is zero. Example: with m_PageNumL = 4,
                    ' selected page 5 gives 5 and selected page 9 gives 4.
                    PageNumL1 = cPublicVar.m_PageNumL

                Else
                    If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                        PageNumL1 = cPublicVar.m_SelectedPageNum
                    Else
                        If cPublicVar.m_PageNumL <> 0 Then
                            PageNumL1 = cPublicVar.m_PageNumL
                        Else
                            PageNumL1 = 1
                        End If
                    End If
                End If
                PrintStartNum = PageNumL1
                printEndNum = PageNumL1

            Else
                '2010.03.25 Ver179######
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    PageNumL1 = cPublicVar.m_PageNumL
                Else
                    If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                        PageNumL1 = cPublicVar.m_SelectedPageNum
                    Else
                        If cPublicVar.m_PageNumL <> 0 Then
                            PageNumL1 = cPublicVar.m_PageNumL
                        Else
                            PageNumL1 = 1
                        End If
                    End If
                End If


                'Ver699.表示中頁印刷の場合、以前のアルバムの総ページ数を求める関数の呼び出し
                PrintStartNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, 1, PageNumL1 - 1, OutputType) + 1


                '2187 Ver2.6.1 2011.01.20
                If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint Then
                    'フォルダー製作の場合、左ページを表示させる
                    printEndNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, 1, PageNumL1, OutputType)
                Else
                    'その以外、例：連続製作の場合、右ページを表示させる
                    '左右ページ同じなので、右側だけが要る。
                    printEndNum = PrintStartNum
                End If

                ' In double screen layout, double and folder prints are widened to a whole
                ' odd-even pair. Example: a start of 4 becomes 3, and an end of 5 becomes 6.
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    If (cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint) Or (cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.DoublePrint) Then
                        If PrintStartNum Mod 2 = 0 Then
                            PrintStartNum = PrintStartNum - 1
                        End If
                        If printEndNum Mod 2 = 1 Then
                            printEndNum = printEndNum + 1
                        End If
                    End If
                End If
            End If

        ElseIf cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage Then

            'Ver593######.選択ページに＜指定ページ番号＞を選択した場合、呼び出される
            '指定されたページ数(入力された選択ページ範囲を検証する)
            IfSingleLayoutChangeToDoubleOrViceVersa(OutputType, True)

            ' Parses the typed range with Val. For example, "3-5" gives start 3 and end 5, and "7"
            ' gives 7 for both. Val returns 0 for text that does not start with a number, so an
            ' unreadable part becomes page 0.
            iPos = cPrinterSetting.m_strPageRange.IndexOf("-")
            If iPos > -1 Then
                PrintStartNum = Val(cPrinterSetting.m_strPageRange.Substring(0, iPos))
                printEndNum = Val(cPrinterSetting.m_strPageRange.Substring(iPos + 1))
            Else
                PrintStartNum = Val(cPrinterSetting.m_strPageRange)
                printEndNum = Val(cPrinterSetting.m_strPageRange)
            End If
        End If
        ' m_FlagDraw stays set only while the page range is being worked out.
        cAlbumLayout.m_FlagDraw = False  'アルバム印刷の終了

        '＜EPSON偽適用修正＞
        Dim flagEpson As Boolean
        flagEpson = False
        If cVirtualPrint.IsVirtualPrinter(cPrinterSetting.PrintPreviewForm.XlsxReport1) Then
            flagEpson = True
        End If

        ' 仮想(PDF)プリンターが選択された場合、
        ' フリー版用の警告を出し不完全なPDFファイル以外基準として起算する　'2010.03.18
        If flagEpson Then
            ' With a virtual printer selected, the PDF notice is shown only for the mm_AdobePDF
            ' type, and only in two cases. One is when the first page's TY flag differs from the
            ' cover print orientation. The other is when the albums do not all share paper size
            ' and orientation. If the notice returns False, the print stops.
            If cPageAttribute.GetFlagTY(1) <> cPublicVar.FlagCoverPrintOrientation Then
                '色紙存在しフリー版また色紙向き違うの場合 Single SinglePrint
                If cVirtualPrint.emVirtualPrinterType = cVirtualPrint.VirtualPrinterType.mm_AdobePDF Then
                    If Not cVirtualPrint.frmPDFNoticeShow() Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            Else
                '緒アルバム用紙サイズ、方向同じの場合
                If Not cVirtualPrint.IsAllPaperSizeAndOrientationSame() Then
                    '緒アルバム用紙サイズ、方向同じではいの場合
                    If cVirtualPrint.emVirtualPrinterType = cVirtualPrint.VirtualPrinterType.mm_AdobePDF Then
                        If Not cVirtualPrint.frmPDFNoticeShow() Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        ReDim ArrayAlbumPageNum(0 To cAlbumMultiShow.m_AlbumTabNum - 1)

        ' ReservePageStartNum and ResetPageStartNum share ArrayAlbumPageNum and bracket the print
        ' calls. Both are called with the same array, so it must not be resized between them.
        ReservePageStartNum(ArrayAlbumPageNum)


        '＜タブクリック属性有効性設定＞
        cAlbum1.AlbumToolStripEnabled(False)


        If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
            ' Single layout prints one sheet per page and double layout prints every sheet. Both
            ' use the same page range, an empty name and 0 as the last argument.
            cPrintPreviewEx.Print_Preview_ExcelSavePerOneSheet(cPrinterSetting.vbReportOutPut.MM_Print, "", PrintStartNum, printEndNum, 0)

        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.DoublePrint Then
            cPrintPreviewEx.Print_Preview_ExcelSaveEverySheet(cPrinterSetting.vbReportOutPut.MM_Print, "", PrintStartNum, printEndNum, 0)

        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint Then

            ' For folder printing, each album's paper-size offsets are saved before the folder
            ' paper size is set. After the print call, ResetGroupFolerPaperSize gets the same
            ' arrays, so the albums get their own sizes back.
            cAlbum1.GetGroupPaperSize(ArrayAlbumPageNumOffset, ArrayCoverPaperSizeOffset)
            cAlbum1.SetGroupFolderPaperSize()

            cPrintFolderEx.Print_Preview_ExcelSaveFor袋とじPerOneSheet(cPrinterSetting.vbReportOutPut.mm_袋とじ_Print, "", PrintStartNum, printEndNum, 0)

            cAlbum1.ResetGroupFolerPaperSize(ArrayAlbumPageNumOffset, ArrayCoverPaperSizeOffset)

        End If


        ' The page totals changed above are restored here only for single layout with all pages
        ' selected, the same case that changed them.
        If cPrinterSetting.m_FlagPrintFolderSelect = True AndAlso cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_AllPage Then
            If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
                '＜タブ調整のために、一時的にタブトータルページ数を格納＞
                For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    cAlbumMultiShow.tempAlbumTotalpageNum(cAlbumMultiShow.GetAlbumIndex(i)) = OldTotalpageNum(cAlbumMultiShow.GetAlbumIndex(i))
                Next i
                cPublicVar.m_TotalpageNum = savedTotalpageNum 'Ver730###.選択ページ印刷時に前回のページ数を残るのを対策
            End If
        End If

        ResetPageStartNum(ArrayAlbumPageNum)

        ' The preview no-activate flag set before frmPrint and the pre-print flag are cleared. The
        ' next preview or print then starts from the default state.
        cAlbumLayout.m_FlagPrePrint = False
        cPrinterSetting.m_FlagfrmPreviewNoActivate = False

        'ATOK対策
        Me.Cursor = Cursors.Default
        cAlbum1.AlbumToolStripEnabled(True)

    End Sub

#End Region

    ''' <summary>
    ''' 写真の縦横比を返します。
    ''' </summary>
    ''' <param name="tmpPageNum">処理するページインデックス（1開始）</param>
    ''' <returns>写真の縦横比（横／長）</returns>
    ''' <remarks></remarks>
    Public Function GetThumbNailnRatio(ByVal tmpPageNum As Integer) As Single
        ' A stored ratio of 0 means the size could not be read. The 4:3 default is returned in
        ' that case. The index is used as given, with no bounds check.
        If ThumbNailnRatioArray(tmpPageNum) <> 0 Then
            Return ThumbNailnRatioArray(tmpPageNum)
        Else
            ' 4 / 3 is about 1.333, the width divided by the height of a 4:3 picture.
            Return 4 / 3 '標準
        End If
    End Function

    ''' <summary>
    ''' サムネイル画像の縦横比の配列を初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetThumbNailnRatioArray()
        '2010.10.17 Ver537######
        '処理回数を減らすため、第２処理に追加
        Dim SamplePicWidth As Integer       'サムネイル画像の幅
        Dim SamplePicHeight As Integer      'サムネイル画像の高さ
        Dim nRatio As Single
        Dim strPath As String       'サムネイル画像のフルパス
        Dim strFileName As String   'サムネイル画像のファイル名

        ' An empty picture list leaves ThumbNailnRatioArray as it was.
        If cDrawPicture.GetUbound(cPublicVar.PicArray, 0) = -1 Then
            Exit Sub
        End If
        strFileName = cDrawPicture.mstrPath
        ' The array's upper bound matches PicArray's. The loop starts at 1, so slot 0 is never
        ' filled, which matches the 1-based page index GetThumbNailnRatio takes.
        ReDim ThumbNailnRatioArray(cDrawPicture.GetUbound(cPublicVar.PicArray, 0))
        For i As Integer = 1 To cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
            nRatio = 0
            ' Each picture's path is cDrawPicture.mstrPath followed by the file name, with no
            ' separator added here.
            strPath = strFileName & cPublicVar.PicArray(i)

            If My.Computer.FileSystem.FileExists(strPath) Then
                cDrawPicture.GetPicSizeEx(strPath, SamplePicWidth, SamplePicHeight)

                ' The ratio is width divided by height, for example 3000 by 2000 gives 1.5. A
                ' missing file or a non-positive size stores 0, so GetThumbNailnRatio falls back
                ' to 4:3.
                If SamplePicWidth > 0 And SamplePicHeight > 0 Then
                    nRatio = CSng(SamplePicWidth) / CSng(SamplePicHeight)
                End If
            End If
            ThumbNailnRatioArray(i) = nRatio
        Next i
    End Sub


End Class
End Namespace
