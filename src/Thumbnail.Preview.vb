' Drives the album print preview and a few file commands of the thumbnail form. PrintPreview
' checks for printable data and an installed printer and lets the user pick groups and print
' settings. It then calls DoPreview, which switches each output album's page layout through
' IfSingleLayoutChangeToDoubleOrViceVersa, works out the start page, end page and total page count
' for the chosen print type, and renders the report into the shared preview form. Shared state in
' cAlbumMultiShow, cPublicVar and cPrinterSetting carries settings between these steps; page start
' numbers, and for single-page all-page printing the page totals, are altered for rendering and
' put back afterwards. The save, open and picture-import handlers return early while loading,
' saving or layout drawing is in progress.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
#Enable Warning BC42105 ' 関数がすべてのコード パスで値を返すとは限りません
#Enable Warning BC42105 ' 関数がすべてのコード パスで値を返すとは限りません
#Enable Warning BC42105 ' 関数がすべてのコード パスで値を返すとは限りません
#Enable Warning BC42105 ' 関数がすべてのコード パスで値を返すとは限りません
#Enable Warning BC42105 ' 関数がすべてのコード パスで値を返すとは限りません
    ''' <summary>
    ''' Each guard either shows a warning or just returns, before any layout is touched: no
    ''' printable album data, no installed printer, group output selection declined, or the print
    ''' settings dialog cancelled. Only after all of these pass does it close the album list and
    ''' build the preview.
    ''' </summary>
    Public Sub PrintPreview()
        ' Any runtime error below is skipped and execution continues with the next statement, so a
        ' failing dialog or Close call does not stop the routine.
        On Error Resume Next

        Dim AnsY As Integer
        Dim strMessage As String

        If CanPrint() = False Then
            strMessage = "印刷可能なアルバムデータがありません。"
            AnsY = MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            AnsY = MessageBox.Show("プリンタがインストールされていません", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' 2012/07/31
        If cAlbumMultiShow.SetGroupOutPut(cPublicVar.EnumOutPut.MM_Print) = False Then
            ' SetGroupOutPut returning False for print output cancels the whole preview.
            Exit Sub
        End If

        ' Marks the job as group-selected; DoPreview reads this flag to take the page range from
        ' the print settings instead of defaulting to the whole album.
        cPrinterSetting.m_FlagPrintFolderSelect = True
        frmPrintSetting.ShowDialog()

        ' Lets pending messages run after the dialog closes, before its result is read.
        Application.DoEvents()

        ' The settings dialog reports its result through the shared cDrawPicture.m_ReturnDialog,
        ' not through the ShowDialog return value.
        If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
            Exit Sub
        End If

        ' アルバム一覧を閉じる
        If cAlbum1.frmAlbumThumbNailShown = True Then
            ' Closed only when the album list form is currently shown.
            frmAlbumThumbnail.Close()
        End If

        DoPreview()

    End Sub
    ''' <summary>
    ''' For each album tab marked for output, the album is loaded into the working data with
    ''' AlbumMultiShowSetData, its layout is changed with AlbumPageChange, and it is written back
    ''' with AlbumMultiShowRestoreData; non-current tabs also get an undo entry reserved. The
    ''' current tab is handled last, with True as the third AlbumPageChange argument where the loop
    ''' passes False, and in both branches the working data ends up holding the current tab. CP is
    ''' passed through to AlbumPageChange unchanged.
    ''' </summary>
    Private Sub IfSingleLayoutChangeToDoubleOrViceVersa(ByVal OutPutType As cPublicVar.EnumOutPutType, Optional ByVal CP As Boolean = False)
        ' OutPutTypeにより、1ページ単位の印刷の場合で、ページレイアウトが２ページになっている場合
        ' もしくは、２つ折り印刷、２ページ単位の印刷の場合で、ページレイアウトが１ページになっている場合に、
        ' ページレイアウトを切替える

        Dim albumIndex As Integer
        Dim i As Integer

        ' Stays True for the whole conversion; SaveAs, DoSave, OpenAlbumFile and the import
        ' handler return immediately while it is set.
        cAlbumLayout.m_FlagDraw = True


        ' Double and folder output both turn a SinglePage or Single_DoublePage album into
        ' DoublePage; a DoublePage album is left as it is.
        If OutPutType = cPublicVar.EnumOutPutType.mm_Double Or OutPutType = cPublicVar.EnumOutPutType.mm_Folder Then
            ' 袋とじ印刷の場合
            ' 現在のアルバムで表示しているデータをアルバムデータ内に保存する
            ' アルバムデータは各々のアルバムの表示データを保持する
            cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

            ' The current tab is skipped inside the loop because its data was just saved and it is
            ' handled after the loop.
            For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                If i <> cAlbumMultiShow.m_AlbumTabIndex Then
                    ' m_GroupTabOutPut holds the per-tab output selection; unselected tabs keep
                    ' their layout and get no undo entry.
                    If cPublicVar.m_GroupTabOutPut(i) = True Then
                        ' そのアルバムデータを内部データとして一時的に保存する
                        cAlbumMultiShow.AlbumMultiShowSetData(i)

                        ' もし、そのアルバムデータが１ページであれば２ページに変更する
                        ' 2015/06/04
                        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                            ' The LayoutType test runs after AlbumMultiShowSetData, so it checks
                            ' the album just loaded rather than the visible one.
                            cAlbum1.AlbumPageChange(cPublicVar.LayoutPage.DoublePage, CP, False)
                        End If

                        ' アルバムデータに戻す
                        cAlbumMultiShow.AlbumMultiShowRestoreData(i, True)

                        ' アルバムデータに戻した場合
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(i, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_AlbumShowMode, 0, 0)
                    End If
                End If
            Next i

            '' 印刷される場合は、ページレイアウトをなおす
            If cPublicVar.m_GroupTabOutPut(cAlbumMultiShow.m_AlbumTabIndex) = True Then
                ' そのアルバムデータを内部データとして一時的に保存する
                cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)

                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                    ' The visible tab passes True here, unlike the False used for the other tabs.
                    cAlbum1.AlbumPageChange(cPublicVar.LayoutPage.DoublePage, CP, True)
                End If

                ' 一時的に保存していたデータに戻す
                ' tmpLayoutPageは変更しない(ReDoUnDoの時はレイアウトも含むため)
                cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
            Else
                ' そのアルバムデータを内部データとして一時的に保存する
                cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
            End If
        ElseIf OutPutType = cPublicVar.EnumOutPutType.mm_Single Then
            ' 一般印刷の場合
            ' 現在のアルバムで表示しているデータをアルバムデータ内に保存する
            ' アルバムデータは各々のアルバムの表示データを保持する
            cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)


            ' Single-page output mirrors the loop above: only DoublePage albums change, to
            ' Single_DoublePage; SinglePage and Single_DoublePage albums stay as they are.
            For albumIndex = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                If albumIndex <> cAlbumMultiShow.m_AlbumTabIndex Then
                    If cPublicVar.m_GroupTabOutPut(albumIndex) = True Then
                        ' そのアルバムデータを内部データとして一時的に保存する
                        cAlbumMultiShow.AlbumMultiShowSetData(albumIndex)

                        ' もし、そのアルバムデータが２ページであれば１ページに変更する
                        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                            cAlbum1.AlbumPageChange(cPublicVar.LayoutPage.Single_DoublePage, CP, False)
                        End If

                        ' アルバムデータに戻す
                        cAlbumMultiShow.AlbumMultiShowRestoreData(albumIndex, True)

                        ' アルバムデータに戻した場合
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(albumIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_AlbumShowMode, 0, 0)
                    End If
                End If
            Next

            '' 印刷される場合は、ページレイアウトをなおす

            If cPublicVar.m_GroupTabOutPut(cAlbumMultiShow.m_AlbumTabIndex) = True Then
                ' そのアルバムデータを内部データとして一時的に保存する
                cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)

                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    cAlbum1.AlbumPageChange(cPublicVar.LayoutPage.Single_DoublePage, CP, True)
                End If

                ' 一時的に保存していたデータに戻す
                ' tmpLayoutPageは変更しない(ReDoUnDoの時はレイアウトも含むため)
                cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
            Else
                ' そのアルバムデータを内部データとして一時的に保存する
                cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
            End If
        End If

        ' Clearing the flag lets the busy guards in the save, open and import routines stop
        ' blocking.
        cAlbumLayout.m_FlagDraw = False

    End Sub

    ''' <summary>
    ''' Works in stages: saves the visible album, converts layouts, picks StartPageNum and
    ''' EndPageNum, computes the total tmpPageNum shown as "1/N" in the preview, then renders with
    ''' the routine for the print type. The preview form is shown only when the report ends with
    ''' ErrorNo 0 and no break was requested.
    ''' </summary>
    Public Sub DoPreview()
        Dim i As Integer
        Dim EndPageNum As Integer
        Dim GroupNum As Integer
        Dim sharPos As Integer
        ' Hold each group's paper size so folder printing can switch to folder paper sizes and
        ' restore the originals after rendering; with zero tabs these are empty arrays.
        Dim PaperWidth(cAlbumMultiShow.m_AlbumTabNum - 1) As Integer
        Dim PaperHeight(cAlbumMultiShow.m_AlbumTabNum - 1) As Integer

        ' Errors are skipped statement by statement, so the restore steps and toolbar re-enable
        ' near the end still run after a failure in rendering.
        On Error Resume Next

        Dim StartPageNum As Integer
        Dim tmpPageNum As Integer
        Dim tmpTotalPageNum As Integer
        Dim tmpSelectedPageNum As Integer
        Dim tmpPageStartNum() As Integer

        ' 現在のアルバムで表示しているデータをアルバムデータ内に保存する
        ' アルバムデータは各々のアルバムの表示データを保持する
        cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

        ' A preview form that is already shown is hidden while a new preview is built; it is shown
        ' again at the end only on success.
        If cPublicVar.FlagPrintPreviewFormShown = True Then
            cPrinterSetting.PrintPreviewForm.Visible = False
        End If

        ' Without the report DLL there is nothing to render, so it returns before layouts are
        ' converted.
        If cAlbum1.IsVBReportDllExists() = False Then
            Exit Sub
        End If

        ' 2008/1/11
        ' アルバムが袋とじでない場合は下のフォームでプレビューする　→ 2009/9/11
        ' プレビューフォームでプレビューを行う 

        cPrinterSetting.m_FlagfrmPreviewNoActivate = False

        ' The cover-preview flag is cleared here, so in this routine the progress-bar block below
        ' always runs.
        cPrinterSetting.m_FlagCoverPreview = False

        If cPrinterSetting.m_FlagCoverPreview = False Then
            ' The progress bar is owned by frmWhatisMeasure when that form is open, otherwise by
            ' the album form.
            If cAlbum1.IsFormShown("frmWhatisMeasure") = True Then
                ' 2009/03/07
                frmProgressBar.Show(frmWhatisMeasure)
            Else
                frmProgressBar.Show(cAlbum1.m_AlbumForm)
            End If
            frmProgressBar.Text = "〈印刷プレビュー準備中〉"

            ' OSファイルコピーではないため応顕のみでよい
            ' 2009/12/29
            Application.DoEvents()
        End If

        ' 1ページ単位に印刷する場合
        Dim outputType As cPublicVar.EnumOutPutType
        ' SinglePrint maps to mm_Single, DoublePrint to mm_Double, and any other layout type to
        ' mm_Folder.
        If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
            outputType = cPublicVar.EnumOutPutType.mm_Single
        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.DoublePrint Then
            outputType = cPublicVar.EnumOutPutType.mm_Double
        Else
            outputType = cPublicVar.EnumOutPutType.mm_Folder
        End If

        cAlbumLayout.m_FlagDraw = True

        ' Layouts are converted only for a group-selected print; AllPage passes CP as False,
        ' ShownPage and IndicatedPage pass True.
        If cPrinterSetting.m_FlagPrintFolderSelect = True Then
            If cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_AllPage Then
                IfSingleLayoutChangeToDoubleOrViceVersa(outputType, False)
            ElseIf cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_ShownPage Then
                ' The selected page is saved before conversion and written back after it, falling
                ' back to 1 when outside 1..m_TotalpageNum. Example: 7 with a total of 6 becomes
                ' 1, and 0 also becomes 1.
                tmpSelectedPageNum = cPublicVar.m_SelectedPageNum

                IfSingleLayoutChangeToDoubleOrViceVersa(outputType, True)

                If tmpSelectedPageNum <= 0 Or tmpSelectedPageNum > cPublicVar.m_TotalpageNum Then
                    tmpSelectedPageNum = 1
                End If
                cPublicVar.m_SelectedPageNum = tmpSelectedPageNum
            ElseIf cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage Then
                IfSingleLayoutChangeToDoubleOrViceVersa(outputType, True)
            End If
        End If

        ' DoPreview clears the flag itself too, so it is reset even if an error in the helper was
        ' resumed here before the helper's own reset ran.
        cAlbumLayout.m_FlagDraw = False

        '' 印刷プレビューを表示させながら印刷を行うため、アルバムのオブジェクトを複製し
        ' 複数枚印刷が設定されている場合でも、１枚ずつ印刷ができるようにする
        ' 2007/07/06 
        Dim tmpAlbumTotalPage(cAlbumMultiShow.m_AlbumTabNum - 1) As Integer
        If cPrinterSetting.m_FlagPrintFolderSelect = True Then
            If cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_AllPage Then
                ' 2009/07/11
                ' 1ページ単位に印刷する場合は、
                ' 印刷後もどとに専用のデータがあるため、データをコピーしてはならない
                If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
                    Dim j As Integer
                    For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                        tmpAlbumTotalPage(cAlbumMultiShow.GetAlbumIndex(j)) = cAlbumMultiShow.tempAlbumTotalpageNum(cAlbumMultiShow.GetAlbumIndex(j))

                        If cAlbumMultiShow.tempAlbumTotalpageNum(cAlbumMultiShow.GetAlbumIndex(j)) = 2 Then
                            ' 2009/09/28
                            If cAlbumMultiShow.IsAlbumPageBlank(j, 2) = True Then
                                cAlbumMultiShow.tempAlbumTotalpageNum(cAlbumMultiShow.GetAlbumIndex(j)) = 1
                            End If
                        End If
                    Next j

                    tmpTotalPageNum = cPublicVar.m_TotalpageNum
                    ' Example: a total of 2 with a blank second page on the visible tab becomes 1,
                    ' so only one page is previewed.
                    If cPublicVar.m_TotalpageNum = 2 Then
                        ' 2009/09/28
                        If cAlbumMultiShow.IsAlbumPageBlank(cAlbumMultiShow.m_AlbumTabIndex, 2) = True Then
                            cPublicVar.m_TotalpageNum = 1
                        End If
                    End If

                End If

                tmpPageNum = cPublicVar.m_TotalpageNum
                '2010/06/22　SSコード.グループ用のスタートページを不連続にする
                StartPageNum = 1
                ' All-page printing always starts at 1; GetAdjustedEndPageNum turns the page count
                ' into an end page for the output type.
                EndPageNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, StartPageNum, tmpPageNum, outputType)

            ElseIf cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_ShownPage Then
                If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
                    ' With a SinglePage layout the left page is printed directly.
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                        i = cPublicVar.m_PageNumL
                    Else
                        ' 2008/10/20
                        ' 修正
                        ' 印刷する現在選択されているページが印刷対象となるようにする
                        ' ただし、選択されているページではページ範囲がおかしくなる場合にのみ
                        ' 選択されているページを印刷対象ページとする
                        If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                            i = cPublicVar.m_SelectedPageNum
                        Else
                            If cPublicVar.m_PageNumL <> 0 Then
                                i = cPublicVar.m_PageNumL
                            Else
                                i = 1
                            End If
                        End If
                    End If
                    ' Single-page printing of the shown page prints exactly that one page.
                    StartPageNum = i
                    EndPageNum = i
                Else
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                        i = cPublicVar.m_PageNumL
                    Else
                        '2010/06/22　SSコード.グループ用のスタートページを不連続にする
                        If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                            i = cPublicVar.m_SelectedPageNum
                        Else
                            If cPublicVar.m_PageNumL <> 0 Then
                                i = cPublicVar.m_PageNumL
                            Else
                                i = 1
                            End If
                        End If
                    End If

                    '2010/06/22　SSコード.グループ用のスタートページを不連続にする
                    StartPageNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, 1, i - 1, outputType) + 1

                    ' The start page is the adjusted end of pages 1..i-1 plus one; folder printing
                    ' ends at the adjusted end of 1..i, while double printing keeps a one-page
                    ' range.
                    If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint Then
                        EndPageNum = cPrintPreviewEx.GetAdjustedEndPageNum(cAlbumMultiShow.m_AlbumTabIndex, 1, i, outputType)
                    Else
                        EndPageNum = StartPageNum
                    End If

                    ' 2009/07/14
                    ' 見開き時のスタートページ、エンドページの調整
                    ' 見開き２ページの場合は、EndPageNumは奇数ページにする。
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                        If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint Then
                            ' In a DoublePage layout with folder printing the range widens to
                            ' whole spreads: an even start moves back one and an odd end forward
                            ' one. Example: 4..5 becomes 3..6.
                            If StartPageNum Mod 2 = 0 Then
                                StartPageNum = StartPageNum - 1
                            End If
                            If EndPageNum Mod 2 = 1 Then
                                EndPageNum = EndPageNum + 1
                            End If
                        End If
                    End If
                End If
            ElseIf cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage Then
                ' m_strPageRange is read as "start-end" or as one page. Val reads leading digits
                ' and gives 0 for text without them, so "3-7" gives 3..7, "5" gives 5..5 and "-4"
                ' gives 0..4.
                sharPos = cPrinterSetting.m_strPageRange.IndexOf("-")
                If sharPos > -1 Then
                    StartPageNum = Val(cPrinterSetting.m_strPageRange.Substring(0, sharPos))
                    EndPageNum = Val(cPrinterSetting.m_strPageRange.Substring(sharPos + 1))
                Else
                    StartPageNum = Val(cPrinterSetting.m_strPageRange)
                    EndPageNum = Val(cPrinterSetting.m_strPageRange)
                End If

            End If
        Else
            ' Without group selection the whole album, 1..m_TotalpageNum, is previewed.
            StartPageNum = 1
            EndPageNum = cPublicVar.m_TotalpageNum
        End If

        GroupNum = cPageAttribute.GetGroupNum

        ' tmpPageNum becomes the count shown in the preview; m_FlagPageRoll and m_FlagPageFolder
        ' record which of the three print types is active.
        If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
            ' 2009/07/10
            '1ページ単位の印刷の場合での印刷総ページ数に関する関数を追加する
            cPrinterSetting.m_FlagPageRoll = False
            cPrinterSetting.m_FlagPageFolder = False
            If cPrinterSetting.m_FlagPrintFolderSelect = True Then
                If GroupNum = 1 Then
                    ' With one group the count is the range size plus one for a cover and one for
                    ' the group title. Example: pages 2..5 with cover and titles gives 4 + 1 + 1 =
                    ' 6.
                    tmpPageNum = EndPageNum - StartPageNum + 1
                    If cPrinterSetting.m_FlagShowCover = True Then
                        tmpPageNum = tmpPageNum + 1
                    End If
                    If cPrinterSetting.m_FlagShowGroupTitle = True Then
                        tmpPageNum = tmpPageNum + GroupNum
                    End If
                Else
                    ' With several groups a typed page range uses GetGroupSelectedTotalPageNum;
                    ' other selections use the preview total across groups.
                    If cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage Then
                        tmpPageNum = cPrintPreviewEx.GetGroupSelectedTotalPageNum(StartPageNum, EndPageNum, True)
                    Else
                        tmpPageNum = cPrintPreviewEx.GetGroupTotalPageNum(cPrinterSetting.vbReportOutPut.MM_Preview, True)
                    End If
                End If
            Else
                ' Without group selection the count is the album total plus one for a cover; group
                ' titles are not added here.
                tmpPageNum = cPublicVar.m_TotalpageNum
                If cPrinterSetting.m_FlagShowCover = True Then
                    tmpPageNum = tmpPageNum + 1
                End If
            End If

        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.DoublePrint Then
            ' Double printing sets m_FlagPageRoll; with one group, cover and title pages count two
            ' each, so cover plus titles adds 2 + 2 to the adjusted total.
            cPrinterSetting.m_FlagPageRoll = True
            cPrinterSetting.m_FlagPageFolder = False

            If cPrinterSetting.m_FlagPrintFolderSelect = True Then
                tmpPageNum = EndPageNum - StartPageNum + 1
            Else
                tmpPageNum = cPublicVar.m_TotalpageNum
            End If


            ' 1グループ以外は後での計算による
            If GroupNum = 1 Then
                tmpPageNum = cPrintFolderEx.GetOneGroupAdjustedTotalPageNum(cAlbumMultiShow.m_AlbumTabIndex, StartPageNum, EndPageNum, cPublicVar.EnumPageRollPageFolder.MM_PageRoll)

                If cPrinterSetting.m_FlagShowCover = True Then
                    tmpPageNum = tmpPageNum + 2
                End If

                If cPrinterSetting.m_FlagShowGroupTitle = True Then
                    tmpPageNum = tmpPageNum + GroupNum * 2
                End If
            Else
                If cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage Then
                    ' 2009/01/08
                    tmpPageNum = cPrintPreviewEx.GetGroupSelectedTotalPageNum(StartPageNum, EndPageNum, True)
                Else
                    ' 1グループ以外で印刷対象のグループが１つの場合はグループ内で計算し
                    ' 印刷対象のグループが複数の場合は、全てのグループの合計で計算しているため、１グループのみを印刷する場合は、
                    ' グループ数は１でもグループが１以上のページ数になる場合がある。
                    ' 2008/09/24
                    tmpPageNum = cPrintPreviewEx.GetGroupTotalPageNum(cPrinterSetting.vbReportOutPut.MM_Preview, True)
                End If
            End If

            ' 先頭頁から印刷時の場合、最後の裏表紙は印刷されないため、降る計した
            ' 2015/04/18
            If cPublicVar.m_FlagPageRollBackCoverPrint = True Then
                ' Example: 10 computed pages show as 9 when the back-cover flag is set.
                tmpPageNum = tmpPageNum - 1
            End If
        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint Then
            ' 2009/07/10
            ' 袋とじの場合の印刷総ページ数に関する関数を追加する
            cPrinterSetting.m_FlagPageRoll = False
            ' Folder printing adds one page for a cover and one per group for titles, starting
            ' from the MM_PageFolder adjusted total.
            cPrinterSetting.m_FlagPageFolder = True

            ' 1グループ以外は後での計算による
            If GroupNum = 1 Then
                tmpPageNum = cPrintFolderEx.GetOneGroupAdjustedTotalPageNum(cAlbumMultiShow.m_AlbumTabIndex, StartPageNum, EndPageNum, cPublicVar.EnumPageRollPageFolder.MM_PageFolder)

                If cPrinterSetting.m_FlagShowCover = True Then
                    tmpPageNum = tmpPageNum + 1
                End If
                If cPrinterSetting.m_FlagShowGroupTitle = True Then
                    tmpPageNum = tmpPageNum + GroupNum
                End If
            Else
                If cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage Then
                    tmpPageNum = cPrintPreviewEx.GetGroupSelectedTotalPageNum(StartPageNum, EndPageNum, True)
                Else
                    ' 1グループ以外で印刷対象のグループが１つの場合はグループ内で計算し
                    ' 印刷対象のグループが複数の場合は、全てのグループの合計で計算しているため、１グループのみを印刷する場合は、
                    ' グループ数は１でもグループが１以上のページ数になる場合がある。
                    ' 2008/09/24
                    tmpPageNum = cPrintPreviewEx.GetGroupTotalPageNum(cPrinterSetting.vbReportOutPut.MM_Preview, True)
                End If
            End If
        End If

        ' Set before rendering; the page box below shows "1/" followed by this same total.
        cPrinterSetting.PrintPreviewForm.emTotalPageNum = tmpPageNum

        ' One slot per tab; ReservePageStartNum fills it and ResetPageStartNum reads it back after
        ' rendering.
        ReDim tmpPageStartNum(cAlbumMultiShow.m_AlbumTabNum - 1)

        ReservePageStartNum(tmpPageStartNum)

        ' The album toolbar is disabled while the report is built and re-enabled afterwards.
        cAlbum1.AlbumToolStripEnabled(False)

        If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
            cPrinterSetting.PrintPreviewForm.txtPageNum.Text = "1/" & tmpPageNum
            cPrintPreviewEx.Print_Preview_ExcelSavePerOneSheet(cPrinterSetting.vbReportOutPut.MM_Preview, "", StartPageNum, EndPageNum, 0)
        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.DoublePrint Then
            cPrinterSetting.PrintPreviewForm.txtPageNum.Text = "1/" & tmpPageNum
            cPrintPreviewEx.Print_Preview_ExcelSaveEverySheet(cPrinterSetting.vbReportOutPut.MM_Preview, "", StartPageNum, EndPageNum, 0)
        ElseIf cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint Then
            ' The current group paper sizes are read into PaperWidth and PaperHeight, replaced by
            ' the folder size for rendering, and written back afterwards so the album keeps its
            ' own sizes.
            Call cAlbum1.GetGroupPaperSize(PaperWidth, PaperHeight)
            cAlbum1.SetGroupFolderPaperSize()

            cPrinterSetting.PrintPreviewForm.txtPageNum.Text = "1/" & tmpPageNum
            cPrintFolderEx.Print_Preview_ExcelSaveFor袋とじPerOneSheet(cPrinterSetting.vbReportOutPut.MM_Preview, "", StartPageNum, EndPageNum, 0)

            cAlbum1.ResetGroupFolerPaperSize(PaperWidth, PaperHeight)
        End If

        ' Puts back the page totals changed before rendering for single-page all-page printing,
        ' from tmpAlbumTotalPage and tmpTotalPageNum.
        If cPrinterSetting.m_FlagPrintFolderSelect = True Then
            If cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_AllPage Then
                If cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint Then
                    Dim j As Integer
                    For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                        cAlbumMultiShow.tempAlbumTotalpageNum(cAlbumMultiShow.GetAlbumIndex(j)) = tmpAlbumTotalPage(cAlbumMultiShow.GetAlbumIndex(j))
                    Next j
                    cPublicVar.m_TotalpageNum = tmpTotalPageNum
                End If
            End If
        End If

        ' Restores the start page numbers that ReservePageStartNum may have forced to 1.
        ResetPageStartNum(tmpPageStartNum)

        cAlbum1.AlbumToolStripEnabled(True)

        '印刷するべきページ数がなかった場合、飛ぶ
        If cPrinterSetting.PrintPreviewForm.XlsxReport1.ErrorNo = 0 Then
            If cPublicVar.m_FlagBreak = False Then
                cAlbum1.AlbumToolStripEnabled(False)
                cAlbum1.m_AlbumForm.Refresh()
                cPrinterSetting.PrintPreviewForm.Show(Me)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies every tab's start page number into the caller's array, then sets all of them to 1
    ''' when cPageAttribute.IsMultiGroup is True. The array needs at least m_AlbumTabNum elements;
    ''' DoPreview sizes it that way.
    ''' </summary>
    Private Sub ReservePageStartNum(ByRef tmpPageStartNum() As Integer)
        Dim i As Integer
        Dim FlagMultiGroup As Boolean
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            tmpPageStartNum(i) = cAlbumMultiShow.tempAlbumPageStartNum(i)
        Next i

        ' 表示されているグループが２つ以上の場合は、印刷時の最初のページ番号は常に1に
        ' しなければならない
        FlagMultiGroup = cPageAttribute.IsMultiGroup
        If FlagMultiGroup = True Then
            For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                cAlbumMultiShow.tempAlbumPageStartNum(i) = 1
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Writes the saved numbers back; it needs the array filled by ReservePageStartNum with the
    ''' same tab count.
    ''' </summary>
    Private Sub ResetPageStartNum(ByVal tmpPageStartNum() As Integer)
        Dim i As Integer
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            cAlbumMultiShow.tempAlbumPageStartNum(i) = tmpPageStartNum(i)
        Next i
    End Sub
    ''' <summary>
    ''' Returns without saving while an album save or open, an album data read or a layout
    ''' conversion is running; otherwise FileUpdate does the work with FlagShowMessage passed
    ''' through.
    ''' </summary>
    Public Sub SaveAs(Optional ByVal FlagShowMessage As Boolean = True)
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If mFileOpenNew.m_FlagReadAlbumDataBusy = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        mFileSave.FileUpdate(FlagShowMessage)
    End Sub
    ''' <summary>
    ''' Uses the same busy guards as SaveAs, calls SetDPIX before the save dialog, and skips the
    ''' saved message when the dialog reports Cancel through cDrawPicture.m_ReturnDialog.
    ''' </summary>
    Public Sub DoSave()
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If mFileOpenNew.m_FlagReadAlbumDataBusy = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        mFileSave.SetDPIX()

        frmAlbumSave.ShowDialog()
        If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then Exit Sub
        mFileSave.ShowSavedMessage()
    End Sub
    ''' <summary>
    ''' Ignored while layouts are drawn or m_FlagPrePrint is set. Picked image files go to
    ''' ReplaceWithOtherAppPicFile and are appended with AddAtEnd; RestoreThumbNailPicFile runs
    ''' afterwards on every path that gets past the empty-list check, on failure as well as success.
    ''' </summary>
    Private Sub mnuFromCamera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFromCamera.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        ' 平成22年11月3日
        ' フリー版フォトマスターのスキャナ取込み不具合を修正
        ' src: FreePhotomaster\Thumbnail.frm
        '      常に最終フォルダを記憶させる
        Static strInitial As String = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"
        ' strInitial is Static, so it keeps its value across clicks: it starts as a shell folder
        ' path and is replaced by the folder of the first chosen file each time files are picked.
        Dim objOpenDialog As New System.Windows.Forms.OpenFileDialog
        Dim filename() As String

        Dim objcShItem As cShItem ' add in 2.0.4.02

        With objOpenDialog
            .InitialDirectory = strInitial
            .Filter = "すべての読み込み可能なファイル(*.bmp,*.jpg,*.jpeg,*.tiff,*.tif,*.png,*.gif)" _
                    & "|*.bmp;*.jpg;*.jpeg;*.tiff;*.tif;*.png;*.gif" _
                    & "|bmpファイル(*.bmp)|*.bmp" _
                    & "|jpgファイル(*.jpg,*jpeg)|*.jpg;*.jpeg" _
                    & "|tiffファイル(*.tiff,*.tif)|*.tiff;*tif" _
                    & "|pngファイル(*.png)|*.png" _
                    & "|gifファイル(*.gif)|*.gif"

            .Title = "アルバム欄に写真取り込み"
            .FilterIndex = 1
            .CheckFileExists = True
            .CheckPathExists = True
            ' RestoreDirectory puts the process working directory back after the dialog; the last
            ' folder is remembered through strInitial instead.
            .RestoreDirectory = True
            .Multiselect = True
        End With
        If objOpenDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            System.Windows.Forms.Application.DoEvents()
            filename = objOpenDialog.FileNames
            ' An empty file list, upper bound -1, ends the handler after disposing the dialog.
            If cDrawPicture.GetUbound(filename, 0) = -1 Then
                objOpenDialog.Dispose()
                Exit Sub
            End If
            ' Stores the first file's folder for the next dialog.
            strInitial = cDrawPicture.GetParentFolderPath(filename(0))

            objOpenDialog.Dispose()
            ' When the files cannot be taken over, the thumbnail file list is restored and nothing
            ' is added.
            If cAlbum1.ReplaceWithOtherAppPicFile(filename) = False Then
                cAlbum1.RestoreThumbNailPicFile()
                Exit Sub
            End If
            Try
                ' 2009/10/07
                cAlbum1.AddAtEnd(Me)
                cAlbum1.RestoreThumbNailPicFile()

                ' The cursor is reset on both the success and error paths.
                Cursor = System.Windows.Forms.Cursors.Default

            Catch ex As System.Exception
                cAlbum1.RestoreThumbNailPicFile()
                ' 2010/06/04
                Cursor = System.Windows.Forms.Cursors.Default
                ' After showing the error, the thumbnail view is redrawn from m_Csh1: a normal
                ' folder through ThumbNailShow, the recycle bin through RecycleBinFileSearch and
                ' RecycleBinShow; nothing is redrawn when m_Csh1 is Nothing.
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                ' 現在までのアルバムサムネールを表示するフォルダに移動
                objcShItem = m_Csh1
                If Not objcShItem Is Nothing Then
                    If cPublicVar.m_FlagRecycleBin = False Then
                        ThumbNailShow(cPublicVar.m_Tree1NodePath, objcShItem.PIDL, objcShItem.relPIDL, True)
                    Else
                        RecycleBinFileSearch(objcShItem.PIDL, objcShItem.relPIDL)
                        RecycleBinShow(objcShItem.PIDL, objcShItem.relPIDL)
                    End If
                End If

            End Try

        Else
            objOpenDialog.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' After the busy guards and CheckReadAlbumFile, the AlbumOpenDialog result decides: 0 resets
    ''' the album data section, 2 returns with nothing changed, and any other value continues.
    ''' </summary>
    Public Sub OpenAlbumFile()
        Dim YesOrNo As Integer

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If mFileOpenNew.m_FlagReadAlbumDataBusy = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        If CheckReadAlbumFile(String.Empty) = False Then Exit Sub


        YesOrNo = mFileOpenNew.AlbumOpenDialog()
        If YesOrNo = 0 Then
            cDrawPicture.ResetAlbumDataSection()
            Exit Sub
        End If

        If YesOrNo = 2 Then
            Exit Sub
        End If

        ' Item 2 of mnuSubAlbum1 is enabled only when LastPicNum is above 0; it is not disabled
        ' here otherwise.
        If cPublicVar.LastPicNum > 0 Then
            With cAlbum1.m_AlbumForm
                .mnuSubAlbum1(2).Enabled = True
            End With
        End If

    End Sub
End Class
End Namespace
