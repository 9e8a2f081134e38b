' Sends an album's pages to a virtual printer as one or more DoPrint jobs, splitting the output
' where page orientation changes. VirtualPrint is the entry point. It asks
' IsAllPaperSizeAndOrientationSame whether every output group agrees on paper size and
' orientation, and if so prints with one or two jobs. Otherwise it loads each output group with
' cAlbumMultiShow.AlbumMultiShowSetData, prints the cover and group title separately when their
' orientation differs from the body, and cuts the body into runs at each orientation change. The
' range helpers turn group-relative page numbers into job ranges by adding cover and title pages
' (one each, two each in DoublePrint) and the PrintedTotalPageNum pages already emitted by earlier
' groups. emVirtualPrinterType, set by IsVirtualPrinter, decides whether a notice dialog appears
' before preview output, and VirtualPrint reloads album m_AlbumTabIndex on each way out, including
' the error handler.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Module cVirtualPrint

    ''' <summary>
    ''' Printer kind found by the last IsVirtualPrinter call that matched; a printer that matches no
    ''' pattern leaves the previous value in place. VirtualPrintCoverEx and VirtualPrint show the
    ''' notice dialog before preview output only when this is mm_AdobePDF.
    ''' </summary>
    Public emVirtualPrinterType As VirtualPrinterType
    ''' <summary>
    ''' Kinds IsVirtualPrinter can detect; mm_Else covers any other printer whose name contains PDF.
    ''' </summary>
    Public Enum VirtualPrinterType
        mm_AdobePDF = 0
        mm_Docuworks = 1
        mm_Else = 2
    End Enum


    ''' <summary>
    ''' Returns False only when m_FlagAdobeNoticeShow enables the notice and m_ReturnDialog is
    ''' Cancel after the dialog closes; callers then stop before printing. Cancel is judged from
    ''' m_ReturnDialog, not from the ShowDialog return value. With the notice disabled it returns
    ''' True without showing anything.
    ''' </summary>
    Public Function frmPDFNoticeShow() As Boolean
        If m_FlagAdobeNoticeShow Then
            frmPDFnotice.ShowDialog()
            'Print cancel then exit
            If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Classifies the report's current printer by a case-insensitive wildcard match on its name and
    ''' records the kind in emVirtualPrinterType. The patterns are tried in order and the bare PDF
    ''' pattern comes last, so a name matching the first pattern is stored as mm_AdobePDF rather
    ''' than mm_Else. Returns False, with emVirtualPrinterType unchanged, when nothing matches.
    ''' </summary>
    Public Function IsVirtualPrinter(ByVal emXlsReport1 As AxXlsxReport.AxXlsxReport) As Boolean
        Dim strPrinterName As String = Nothing
        Dim ret As Boolean

        strPrinterName = emXlsReport1.Printer.PrinterName

        ret = False

        ' ToUpper makes the match case-insensitive, and Like's * matches any run of characters, so
        ' the text may appear anywhere in the name.
        If strPrinterName.ToUpper Like "*ADOBE PDF*" Then
            ret = True
            emVirtualPrinterType = VirtualPrinterType.mm_AdobePDF
        ElseIf strPrinterName.ToUpper Like "*DOCUWORKS*" Then
            ret = True
            emVirtualPrinterType = VirtualPrinterType.mm_Docuworks
        ElseIf strPrinterName.ToUpper Like "*PDF*" Then
            ret = True
            emVirtualPrinterType = VirtualPrinterType.mm_Else
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Turns a range that counts leading cover and group-title pages into a range over body pages
    ''' only, written to startNum and endNum. PageAdd is the number of leading pages: one per shown
    ''' item in SinglePrint and PageFolderPrint, two per item in DoublePrint. For any other layout
    ''' the outputs keep whatever the caller passed in.
    ''' </summary>
    Private Sub SetPageNum(ByRef startNum As Integer, ByRef endNum As Integer, ByVal startPageNum As Integer, _
    ByVal endPageNum As Integer, ByVal tmpFlagShowCover As Boolean, ByVal tmpFlagShowGroupTitle As Boolean)

        Dim PageAdd As Integer = 0

        If m_PrintLayoutType = PrintType.SinglePrint Then
            If tmpFlagShowCover Then
                PageAdd += 1
            End If
            If tmpFlagShowGroupTitle Then
                PageAdd += 1
            End If
        ElseIf m_PrintLayoutType = PrintType.PageFolderPrint Then
            If tmpFlagShowCover Then
                PageAdd += 1
            End If
            If tmpFlagShowGroupTitle Then
                PageAdd += 1
            End If
        ElseIf m_PrintLayoutType = PrintType.DoublePrint Then
            If tmpFlagShowCover Then
                PageAdd += 2
            End If
            If tmpFlagShowGroupTitle Then
                PageAdd += 2
            End If
        End If

        ' Example in SinglePrint with cover and title shown (PageAdd 2): pages 5-10 become 3-8.
        ' Pages 2-10 start inside the leading pages, so the start is clamped to 1 and the result
        ' is 1-8.
        If m_PrintLayoutType = PrintType.SinglePrint Then
            If startPageNum <= PageAdd Then
                startNum = 1
                endNum = endPageNum - PageAdd
            Else
                startNum = startPageNum - PageAdd
                endNum = endPageNum - PageAdd
            End If
        ElseIf m_PrintLayoutType = PrintType.PageFolderPrint Then
            ' PageFolderPrint maps the body-relative numbers through
            ' cPageAttribute.RealPageNumFor袋とじ and clamps the same way when the start falls inside
            ' the leading pages.
            If startPageNum <= PageAdd Then
                startNum = cPageAttribute.RealPageNumFor袋とじ(1)
                endNum = cPageAttribute.RealPageNumFor袋とじ(endPageNum - PageAdd)
            Else
                startNum = cPageAttribute.RealPageNumFor袋とじ(startPageNum - PageAdd)
                endNum = cPageAttribute.RealPageNumFor袋とじ(endPageNum - PageAdd)
            End If

            ' An even start moves back one, so the range always begins on an odd number: 4 becomes
            ' 3, and 0 becomes -1, which is raised to 1.
            If startNum Mod 2 = 0 Then
                startNum -= 1
                If startNum <= 0 Then
                    startNum = 1
                End If
            End If

        ElseIf m_PrintLayoutType = PrintType.DoublePrint Then
            ' DoublePrint maps through cPageAttribute.RealPageNumFor見開き instead and makes no
            ' odd-page adjustment.
            If startPageNum <= PageAdd Then
                startNum = cPageAttribute.RealPageNumFor見開き(1)
                endNum = cPageAttribute.RealPageNumFor見開き(endPageNum - PageAdd)
            Else
                startNum = cPageAttribute.RealPageNumFor見開き(startPageNum - PageAdd)
                endNum = cPageAttribute.RealPageNumFor見開き(endPageNum - PageAdd)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Tells whether the orientation of startPageNum differs from the settings of the shown cover
    ''' and/or group title. With both shown it returns False only when the page matches both
    ''' settings. With neither shown no branch returns, so the function yields Boolean's default,
    ''' False.
    ''' </summary>
    Private Function GetFlagCoverGroupTitleOrientationDifferent(ByVal startPageNum As Integer) As Boolean
        If m_FlagShowCover And m_FlagShowGroupTitle Then
            If cPageAttribute.GetFlagTY(startPageNum) = FlagCoverPrintOrientation And cPageAttribute.GetFlagTY(startPageNum) = m_GroupTitleFormatSetting.FlagGroupTilePrintOrientation Then
                Return False
            Else
                Return True
            End If
        ElseIf m_FlagShowCover Then
            If cPageAttribute.GetFlagTY(startPageNum) = FlagCoverPrintOrientation Then
                Return False
            Else
                Return True
            End If
        ElseIf m_FlagShowGroupTitle Then
            If cPageAttribute.GetFlagTY(startPageNum) = m_GroupTitleFormatSetting.FlagGroupTilePrintOrientation Then
                Return False
            Else
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Compares the orientation of page 1 of the album that cAlbumMultiShow.GetAlbumIndex maps
    ''' Index to against the group-title orientation setting; startPageNum is not read. Returns
    ''' False whenever group titles are hidden.
    ''' </summary>
    Public Function GetFlagGroupTitleOrientationDifferent( _
    ByVal Index As Integer, ByVal startPageNum As Integer) As Boolean

        If m_FlagShowGroupTitle Then
            If tempAlbumGetFlagTY(cAlbumMultiShow.GetAlbumIndex(Index), 1) = m_GroupTitleFormatSetting.FlagGroupTilePrintOrientation Then
                Return False
            Else
                Return True
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Prints the cover as its own job when its orientation differs from the body; otherwise it
    ''' does nothing and returns True. In preview on an mm_AdobePDF printer the notice dialog comes
    ''' first, and a cancel returns False before anything is printed. The cover is page 1, or pages
    ''' 1-2 in DoublePrint, and p advances by the same count so the caller's next range starts after
    ''' it. The suffix goes onto the ByVal copy of GroupName, so the caller's name is unchanged.
    ''' </summary>
    Private Function VirtualPrintCoverEx(ByVal nCopies As Integer, ByVal FlagOrientationDifferent As Boolean, _
    ByRef p As Integer, _
    ByVal GroupName As String, ByVal blnPreview As Boolean) As Boolean

        If FlagOrientationDifferent Then
            Dim strPageRange As String

            If blnPreview Then
                If emVirtualPrinterType = VirtualPrinterType.mm_AdobePDF Then
                    If frmPDFNoticeShow() = False Then

                        Return False
                    End If
                End If
            End If

            GroupName = GroupName & "(カバー)"

            If m_PrintLayoutType <> PrintType.DoublePrint Then
                strPageRange = "1-1"
                PrintPreviewForm.XlsxReport1.Out.DoPrint(GroupName, strPageRange, nCopies)
                p += 1
            Else
                strPageRange = "1-2"
                PrintPreviewForm.XlsxReport1.Out.DoPrint(GroupName, strPageRange, nCopies)
                p += 2
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Works like VirtualPrintCoverEx but without the notice dialog. When orientations match the
    ''' cover is not printed here. Instead startdef rises by 1 (2 in DoublePrint), so the caller
    ''' folds the cover pages into the body job's range. Exactly one of p and startdef grows on each
    ''' call.
    ''' </summary>
    Private Sub VirtualPrintCover(ByVal nCopies As Integer, ByVal FlagOrientationDifferent As Boolean, _
    ByRef p As Integer, _
    ByRef startdef As Integer, _
    ByVal GroupName As String)

        If FlagOrientationDifferent Then
            Dim strPageRange As String

            GroupName = GroupName & "(カバー)"

            If m_PrintLayoutType <> PrintType.DoublePrint Then
                strPageRange = "1-1"
                PrintPreviewForm.XlsxReport1.Out.DoPrint(GroupName, strPageRange, nCopies)
                p += 1
            Else
                strPageRange = "1-2"
                PrintPreviewForm.XlsxReport1.Out.DoPrint(GroupName, strPageRange, nCopies)
                p += 2
            End If

        Else
            If m_PrintLayoutType <> PrintType.DoublePrint Then
                startdef += 1
            Else
                startdef += 2
            End If
        End If

    End Sub


    ''' <summary>
    ''' Prints the group title as its own job when its orientation differs. Otherwise it adds the
    ''' title's page count to startdef, for the caller to fold into the body range, as
    ''' VirtualPrintCover does for the cover.
    ''' </summary>
    Private Sub VirtualPrintGroupTitle(ByVal nCopies As Integer, ByVal FlagOrientationDifferent As Boolean, _
    ByRef p As Integer, _
    ByRef startdef As Integer, _
    ByVal GroupName As String, ByVal PrintedTotalPageNum As Integer)

        If FlagOrientationDifferent Then
            Dim strPageRange As String

            If m_PrintLayoutType <> PrintType.DoublePrint Then
                ' The title follows the pages already printed in this call (p counts from 1) and
                ' the PrintedTotalPageNum pages of earlier groups. Example: with the cover printed
                ' separately p is 2, and with PrintedTotalPageNum 0 this gives 2-2; in
                ' DoublePrint, with p 3, it gives 3-4.
                strPageRange = (p + PrintedTotalPageNum).ToString & "-" & (p + PrintedTotalPageNum).ToString
                PrintPreviewForm.XlsxReport1.Out.DoPrint(GroupName & "(鑑)", strPageRange, nCopies)
                p += 1
            Else
                strPageRange = (p + PrintedTotalPageNum).ToString & "-" & (p + 1 + PrintedTotalPageNum).ToString
                PrintPreviewForm.XlsxReport1.Out.DoPrint(GroupName & "(鑑)", strPageRange, nCopies)
                p += 2
            End If

        Else
            If m_PrintLayoutType <> PrintType.DoublePrint Then
                startdef += 1
            Else
                startdef += 2
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when each output group meets four conditions. Its paper size and default
    ''' orientation equal album 0's. Page 1 of its album matches the group-title orientation setting
    ''' when titles are shown. The selected pages, taken over all groups checked, do not mix the two
    ''' orientation codes. VirtualPrint uses True to send the album in one or two jobs instead of
    ''' splitting by group and orientation.
    ''' </summary>
    Public Function IsAllPaperSizeAndOrientationSame() As Boolean
        Dim tmmDefault As Integer
        Dim tmmPaperSize As Integer
        Dim tempFlagTY, tempFlagTY2 As Boolean
        Dim sP, nP As Integer
        Dim tmpSingleEndpageNum_tmp, tmpSinglestartPageNum_tmp As Integer
        Dim GroupPageNum As Integer
        Dim dIndex As Integer

        ' Reference values come from album index 0, whether or not that group is output.
        tmmPaperSize = cAlbumMultiShow.tempAlbumFlagPaperSize(0)
        tmmDefault = cAlbumMultiShow.tempAlbumGetDefaultFlagTY(0)
        tempFlagTY = False
        tempFlagTY2 = False

        'CASE1: 指定ページ印刷
        If (m_PrintPageSelect <> PageSelect.MM_AllPage) Then
            If (m_strPageRange <> String.Empty) Then
                Dim intPos, intPos2 As Integer
                intPos = m_strPageRange.IndexOf("-")
                intPos2 = m_strPageRange.IndexOf(",")

                ' if pos2 <> -1, it is "," mode
                If (intPos2 = -1) Then

                    ' if pos <> -1, it is "-" mode
                    If (intPos > -1) Then
                        ' Val reads the leading number and yields 0 for text without one; Option
                        ' Strict Off lets its Double result be stored in an Integer.
                        sP = Val(m_strPageRange.Substring(0, intPos)) + (m_PageStartNum - 1)
                        nP = Val(m_strPageRange.Substring(intPos + 1)) + (m_PageStartNum - 1)
                        '一ページのみの場合 1-1
                    Else
                        sP = Val(m_strPageRange) + (m_PageStartNum - 1)
                        nP = Val(m_strPageRange) + (m_PageStartNum - 1)
                    End If
                End If
            End If
            ' In PageFolderPrint only, the parsed range goes through CheckStartPageAndEndPage
            ' before it is used.
            If (m_PrintLayoutType = PrintType.PageFolderPrint) Then

                CheckStartPageAndEndPage(sP, nP)
            End If


        End If

        Dim GroupTabIndex As Integer
        ' The loop stops at the first mismatch, so finishing it means every output group agreed.
        For GroupTabIndex = 0 To cAlbumMultiShow.m_AlbumTabNum - 1

            ' continue for if group is not output
            If cPublicVar.m_GroupTabOutPut(GroupTabIndex) = False Then
                GoTo NextGroup
            End If

            ' init the start page and end page at start position
            tmpSingleEndpageNum_tmp = sP
            tmpSinglestartPageNum_tmp = nP

            dIndex = cAlbumMultiShow.GetAlbumIndex(GroupTabIndex)

            '2.20 Mantis No.39
            '台紙縦横と裏表紙または鑑が同じ状態ならば
            If GetFlagGroupTitleOrientationDifferent(GroupTabIndex, 1) = True Then
                Return False
            End If

            ' Paper size must equal album 0's.
            If cAlbumMultiShow.tempAlbumFlagPaperSize(dIndex) <> tmmPaperSize Then
                Return False
            End If

            GroupPageNum = cAlbumMultiShow.GetAlbumTotalpageNum(GroupTabIndex)

            'CASE2、全ページ印刷
            'CASE1ならばそのまま
            If (m_PrintPageSelect = PageSelect.MM_AllPage) Then
                tmpSingleEndpageNum_tmp = 1
                tmpSinglestartPageNum_tmp = GroupPageNum
            End If

            ' 印刷範囲に候補がなく、台紙Indexが全ページ数より大きくなってしまう場合は抜ける
            ' for example : 1-3
            ' this group pagenum :5 ,but next group pagenum is ..
            If (tmpSingleEndpageNum_tmp > GroupPageNum) Then
                GoTo NextGroup
            End If

            ' if tmpSingleEndpageNum_tmp > pagenum, add pagenum= pagenum
            ' for example : 1-7,
            If (tmpSinglestartPageNum_tmp > GroupPageNum) Then
                tmpSinglestartPageNum_tmp = GroupPageNum
            End If

            ' tempFlagTY and tempFlagTY2 are only ever set to True, never cleared, so they collect
            ' orientation codes over every group checked so far. A group whose pages all give 0
            ' followed by a group whose pages all give 1 also returns False.
            ChecktempAlbumDifferentOrientation(dIndex, tmpSingleEndpageNum_tmp, tmpSinglestartPageNum_tmp, tempFlagTY, tempFlagTY2)
            If (tempFlagTY And tempFlagTY2) Then
                Return False
            End If

            '2.20 Mantis No.39
            If cAlbumMultiShow.tempAlbumGetDefaultFlagTY(dIndex) <> tmmDefault Then
                Return False
            End If

NextGroup:
        Next GroupTabIndex

        ' 台紙の縦横方向が同じ
        Return True

    End Function

    ''' <summary>
    ''' Scans pages startPageNum to endPageNum of album Index. It sets FlagTate for a page whose
    ''' tempAlbumGetFlagTY is 0 and FlagYoko otherwise. The flags are never reset here, so callers
    ''' must clear them and can accumulate across calls. An empty range (start above end) leaves
    ''' both untouched.
    ''' </summary>
    Private Sub ChecktempAlbumDifferentOrientation( _
    ByVal Index As Integer, ByVal startPageNum As Integer, _
    ByVal endPageNum As Integer, ByRef FlagTate As Boolean, ByRef FlagYoko As Boolean)

        Dim intIndex As Integer

        For intIndex = startPageNum To endPageNum
            If tempAlbumGetFlagTY(Index, intIndex) = 0 Then
                FlagTate = True
            Else
                FlagYoko = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Maps the page's tmFlagSelectedPaper to an orientation code: 0, 2, 4, 6 and 8 give 0, and
    ''' every other value gives 1.
    ''' </summary>
    Public Function tempAlbumGetFlagTY(ByVal Index As Integer, ByVal PageNum As Integer) As Integer

        Select Case cAlbumMultiShow.tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper
            Case 0, 2, 4, 6, 8
                Return 0
            Case Else
                Return 1
        End Select

    End Function

    ''' <summary>
    ''' Builds the DoPrint range for one group's body plus its cover and title pages, offset by the
    ''' PrintedTotalPageNum pages of earlier groups. startdef counts cover pages, which apply only
    ''' when PrintedTotalPageNum is 0; startdef2 counts title pages. Each is 1, or 2 in DoublePrint.
    ''' An include flag of False moves the range start past those pages, for when they were printed
    ''' as separate jobs, while the end always includes them.
    ''' </summary>
    Private Function GetSingleFileGroupPrintstrPageRange( _
    ByVal Index As Integer, ByVal FlagGroup As Boolean, _
    ByVal startPageNum As Integer, ByVal endPageNum As Integer, _
    ByVal tmpFlagShowCover As Boolean, ByVal tmpFlagShowGroupTitle As Boolean, _
    ByVal FlagIncludeCover As Boolean, ByVal FlagIncludeGroupTitle As Boolean, _
    ByVal PrintedTotalPageNum As Integer) As String

        Dim tmpGroupEndpageNum, tmpGroupStartPageNum, tmpGroupPageNum As Integer
        Dim startdef As Integer = 0
        Dim startdef2 As Integer = 0
        Dim strPageRange As String = String.Empty

        ' With all pages selected, the caller's range is replaced by the whole group as returned
        ' by GetGroupPageNum.
        If FlagGroup Then
            If m_PrintPageSelect = PageSelect.MM_AllPage Then
                startPageNum = 1
                endPageNum = GetGroupPageNum(Index, vbReportOutPut.MM_Print)
            End If
        End If

        If m_PrintLayoutType = PrintType.PageFolderPrint Then
            tmpGroupStartPageNum = startPageNum
            tmpGroupEndpageNum = endPageNum
            ' In PageFolderPrint and DoublePrint the end becomes the start plus the count from
            ' GetOneGroupAdjustedTotalPageNum, minus 1. SinglePrint keeps the end it was given.
            tmpGroupPageNum = GetOneGroupAdjustedTotalPageNum( _
            Index, tmpGroupStartPageNum, tmpGroupEndpageNum, cPublicVar.EnumPageRollPageFolder.MM_PageFolder)
            tmpGroupEndpageNum = tmpGroupStartPageNum + tmpGroupPageNum - 1

            If PrintedTotalPageNum = 0 Then
                If tmpFlagShowCover Then
                    startdef = 1
                End If
            End If

            If tmpFlagShowGroupTitle Then
                startdef2 = 1
            End If

        ElseIf m_PrintLayoutType = PrintType.DoublePrint Then

            tmpGroupStartPageNum = startPageNum
            tmpGroupEndpageNum = endPageNum
            tmpGroupPageNum = GetOneGroupAdjustedTotalPageNum( _
            Index, tmpGroupStartPageNum, tmpGroupEndpageNum, cPublicVar.EnumPageRollPageFolder.MM_PageRoll)
            tmpGroupEndpageNum = tmpGroupStartPageNum + tmpGroupPageNum - 1

            If PrintedTotalPageNum = 0 Then
                If tmpFlagShowCover Then
                    startdef = 2
                End If
            End If

            If tmpFlagShowGroupTitle Then
                startdef2 = 2
            End If
        Else

            tmpGroupStartPageNum = startPageNum
            tmpGroupEndpageNum = endPageNum

            If PrintedTotalPageNum = 0 Then
                If tmpFlagShowCover Then
                    startdef = 1
                End If
            End If

            If tmpFlagShowGroupTitle Then
                startdef2 = 1
            End If

        End If


        Dim tmpNum As Integer = 0

        If FlagIncludeCover = False Then
            tmpNum += startdef
        End If

        If FlagIncludeGroupTitle = False Then
            tmpNum += startdef2
        End If

        ' VB's + and - bind tighter than &, so each side is summed before the two are joined.
        ' Example, SinglePrint, pages 1-5, cover and title shown, first group: the end becomes 7,
        ' giving 1-7 with both include flags True and 3-7 with both False. For a later group with
        ' PrintedTotalPageNum 7 and the title shown but not included, the result is 9-13.
        tmpGroupEndpageNum += (startdef + startdef2)
        strPageRange = 1 + tmpNum + PrintedTotalPageNum & "-" & tmpGroupEndpageNum - tmpGroupStartPageNum + 1 + PrintedTotalPageNum

        Return strPageRange

    End Function


    ''' <summary>
    ''' Returns the last page of one group's range with cover and title pages added (1 each, 2 each
    ''' in DoublePrint). The end is computed as in GetSingleFileGroupPrintstrPageRange but with no
    ''' earlier-group offset. Example, SinglePrint, pages 1-5, both shown: 7.
    ''' </summary>
    Private Function GetSingleGroupEndNum( _
    ByVal Index As Integer, ByVal FlagGroup As Boolean, _
    ByVal startPageNum As Integer, ByVal endPageNum As Integer, _
    ByVal tmpFlagShowCover As Boolean, ByVal tmpFlagShowGroupTitle As Boolean) As Integer

        Dim tmpGroupEndpageNum, tmpGroupStartPageNum, tmpGroupPageNum As Integer
        Dim strPageRange As String = String.Empty

        If FlagGroup Then
            If m_PrintPageSelect = PageSelect.MM_AllPage Then
                startPageNum = 1
                endPageNum = GetGroupPageNum(Index, vbReportOutPut.MM_Print)
            End If
        End If

        If m_PrintLayoutType = PrintType.PageFolderPrint Then
            tmpGroupStartPageNum = startPageNum
            tmpGroupEndpageNum = endPageNum
            tmpGroupPageNum = GetOneGroupAdjustedTotalPageNum( _
            Index, tmpGroupStartPageNum, tmpGroupEndpageNum, cPublicVar.EnumPageRollPageFolder.MM_PageFolder)
            tmpGroupEndpageNum = tmpGroupStartPageNum + tmpGroupPageNum - 1

            If tmpFlagShowCover Then
                tmpGroupEndpageNum += 1
            End If

            If tmpFlagShowGroupTitle Then
                tmpGroupEndpageNum += 1
            End If

        ElseIf m_PrintLayoutType = PrintType.DoublePrint Then

            tmpGroupStartPageNum = startPageNum
            tmpGroupEndpageNum = endPageNum
            tmpGroupPageNum = GetOneGroupAdjustedTotalPageNum( _
            Index, tmpGroupStartPageNum, tmpGroupEndpageNum, cPublicVar.EnumPageRollPageFolder.MM_PageRoll)
            tmpGroupEndpageNum = tmpGroupStartPageNum + tmpGroupPageNum - 1

            If tmpFlagShowCover Then
                tmpGroupEndpageNum += 2
            End If

            If tmpFlagShowGroupTitle Then
                tmpGroupEndpageNum += 2
            End If
        Else

            tmpGroupStartPageNum = startPageNum
            tmpGroupEndpageNum = endPageNum

            If tmpFlagShowCover Then
                tmpGroupEndpageNum += 1
            End If
            If tmpFlagShowGroupTitle Then
                tmpGroupEndpageNum += 1
            End If

        End If

        Return tmpGroupEndpageNum

    End Function

    ''' <summary>
    ''' Counts the pages the cover and group title take at the front: 1 each in SinglePrint and
    ''' PageFolderPrint, 2 each in DoublePrint, 0 for any other layout. This matches PageAdd in
    ''' SetPageNum.
    ''' </summary>
    Private Function GetCoverAndGroupTitlePageNum(ByVal tmpFlagShowCover As Boolean, ByVal tmpFlagShowGroupTitle As Boolean) As Integer

        Dim GroupPageNum As Integer

        If m_PrintLayoutType = PrintType.SinglePrint Then
            If tmpFlagShowCover Then
                GroupPageNum += 1
            End If

            If tmpFlagShowGroupTitle Then
                GroupPageNum += 1
            End If

        ElseIf m_PrintLayoutType = PrintType.PageFolderPrint Then
            If tmpFlagShowCover Then
                GroupPageNum += 1
            End If

            If tmpFlagShowGroupTitle Then
                GroupPageNum += 1
            End If

        ElseIf m_PrintLayoutType = PrintType.DoublePrint Then
            If tmpFlagShowCover Then
                GroupPageNum += 2
            End If

            If tmpFlagShowGroupTitle Then
                GroupPageNum += 2
            End If
        End If

        Return GroupPageNum

    End Function

    ''' <summary>
    ''' Builds the range for one run of body pages sP to nP. p is the next page after cover and
    ''' title pages printed separately, nsP counts pages already emitted in earlier runs of this
    ''' group, and PrintedTotalPageNum counts pages of earlier groups. Example: run 3-6, p 2, nsP 0
    ''' and PrintedTotalPageNum 10 give 12-15, four pages, as 6-3+1.
    ''' </summary>
    Private Function GetPrintstrPageRange( _
    ByVal sP As Integer, ByVal nP As Integer, _
    ByVal p As Integer, ByVal nsP As Integer, ByVal PrintedTotalPageNum As Integer) As String

        Dim strPageRange As String = String.Empty

        strPageRange = 1 + PrintedTotalPageNum + (p - 1) + nsP & "-" & nP - (sP - 1) + (p - 1) + PrintedTotalPageNum + nsP

        Return strPageRange

    End Function

    ''' <summary>
    ''' Entry point for virtual-printer output. It names the document, then either prints the whole
    ''' album in one or two jobs when IsAllPaperSizeAndOrientationSame holds, or walks the output
    ''' groups in order. In the group walk, cover, group title and body runs go out as separate
    ''' DoPrint jobs. blnPreview switches between two sets of range calculations at several points.
    ''' </summary>
    Public Sub VirtualPrint( _
    ByVal startPageNum As Integer, ByVal endPageNum As Integer, ByVal nCopies As Integer, _
    ByRef blnPreview As Boolean)

        Dim tmpSingleStartPageNum, tmpSingleEndpageNum As Integer
        Dim strDocumentName As String
        Dim strPageRange As String
        Dim p, start As Integer
        Dim SinglestartdefP, SinglestartdefN, SingleNextDifferentOrientationPageNum As Integer
        Dim DiffStartPageNum, DiffEndPageNum, PrintedPageOffset As Integer
        Dim startdef As Integer

        ' FlagMultiGroup picks the whole-document range in the single-job path and decides whether
        ' PrintedTotalPageNum grows between groups.
        Dim FlagMultiGroup As Boolean = cPageAttribute.IsMultiGroup
        Dim tmpFlagOrientationDifferent As Boolean
        Dim tmpFlagShowCover As Boolean
        Dim tmpFlagShowGroupTitle As Boolean
        Dim tmpGroupPageNum, tmpRollGroupPageNum As Integer
        Dim GroupPageNum As Integer

        ' A failing DoPrint or helper call stops the routine. The current album is restored and
        ' the error is shown.
        On Error GoTo VirtualPrintError

        ' Only a page selection fills tmpSingleStartPageNum and tmpSingleEndpageNum, after
        ' CheckStartPageAndEndPage adjusts them. With all pages selected they stay 0, and each
        ' group's range is set inside the loop instead.
        If m_PrintPageSelect <> PageSelect.MM_AllPage Then
            tmpSingleStartPageNum = startPageNum
            tmpSingleEndpageNum = endPageNum

            CheckStartPageAndEndPage(tmpSingleStartPageNum, tmpSingleEndpageNum)

        End If

        ' if GroupMode
        If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
            If m_AlbumName <> String.Empty Then
                strDocumentName = m_AlbumName
            Else
                strDocumentName = "photomaster"
            End If
        Else
            If m_AlbumFrameName <> String.Empty Then
                strDocumentName = m_AlbumFrameName
            Else
                strDocumentName = "photomaster"
            End If
        End If


        ' Working copies of the show flags. The group loop clears tmpFlagShowCover after the first
        ' group, which leaves the module-level flags untouched.
        tmpFlagShowCover = m_FlagShowCover
        tmpFlagShowGroupTitle = m_FlagShowGroupTitle

        ' if 台紙大きさ and 裏表紙か鑑を印刷するかどうか いずれも同じグループ間で、同じ
        If IsAllPaperSizeAndOrientationSame() Then

            ' When page 1 has the cover orientation the whole selection goes out as one job;
            ' otherwise the cover is printed first as its own job and the rest follows.
            If cPageAttribute.GetFlagTY(1) = FlagCoverPrintOrientation Then
                If blnPreview Then
                    ' Preview prints exactly the caller's range.
                    strPageRange = startPageNum & "-" & endPageNum
                    PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName, strPageRange, nCopies)
                Else

                    '2.2.1
                    If FlagMultiGroup Then

                        If m_PrintPageSelect = PageSelect.MM_AllPage Then
                            tmpGroupPageNum = GetGroupTotalPageNum(vbReportOutPut.MM_Print, True)
                        ElseIf m_PrintPageSelect = PageSelect.MM_IndicatedPage Then
                            tmpGroupPageNum = GetGroupSelectedTotalPageNum(tmpSingleStartPageNum, tmpSingleEndpageNum, True)
                        End If

                        strPageRange = "1-" & tmpGroupPageNum

                    Else
                        strPageRange = GetSingleFileGroupPrintstrPageRange( _
                        m_AlbumTabIndex, FlagMultiGroup, startPageNum, endPageNum, _
                        m_FlagShowCover, m_FlagShowGroupTitle, True, True, 0)

                    End If

                    PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName, strPageRange, nCopies)

                End If
            Else

                Dim cntP As Integer

                If blnPreview Then

                    ' cntP skips the separately printed cover. Example: startPageNum 1 with a
                    ' cover gives 1-1 for the cover and page 2 onward for the rest, or 1-2 and
                    ' page 3 onward in DoublePrint.
                    cntP = startPageNum

                    If tmpFlagShowCover Then
                        If m_PrintLayoutType <> PrintType.DoublePrint Then
                            PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & "(表紙)", "1-1", nCopies)
                            cntP += 1
                        Else
                            PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & "(表紙)", "1-2", nCopies)
                            cntP += 2
                        End If
                    End If

                    strPageRange = cntP.ToString & "-" & endPageNum

                    PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName, strPageRange, nCopies)
                Else

                    ' GroupMode
                    ' cover or group title, whether jump one
                    cntP = startPageNum

                    If tmpFlagShowCover Then
                        If m_PrintLayoutType <> PrintType.DoublePrint Then
                            PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & "(表紙)", "1-1", nCopies)
                            cntP += 1
                        Else
                            PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & "(表紙)", "1-2", nCopies)
                            cntP += 2
                        End If
                    End If

                    'Mantis No.0000008
                    'マルチグループのときは全部出力
                    If FlagMultiGroup Then

                        If m_PrintPageSelect = PageSelect.MM_AllPage Then
                            GroupPageNum = GetGroupTotalPageNum(vbReportOutPut.MM_Print, True)
                        ElseIf m_PrintPageSelect = PageSelect.MM_IndicatedPage Then
                            GroupPageNum = GetGroupSelectedTotalPageNum(tmpSingleStartPageNum, tmpSingleEndpageNum, True)
                        End If

                        strPageRange = cntP.ToString & "-" & GroupPageNum
                    Else

                        strPageRange = GetSingleFileGroupPrintstrPageRange( _
                         m_AlbumTabIndex, FlagMultiGroup, startPageNum, endPageNum, _
                         tmpFlagShowCover, tmpFlagShowGroupTitle, True, True, 0)

                    End If

                    PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName, strPageRange, nCopies)

                End If

            End If

            'restore albumpagenum,albumtotalpagenum and pageAttribute 
            cAlbumMultiShow.AlbumMultiShowSetData(m_AlbumTabIndex)
            ' Leaving here skips the group loop; the current album was reloaded just above.
            Exit Sub

        Else

            ' GroupMode
            ' cover or group title, whether jump one
            GroupPageNum = GetCoverAndGroupTitlePageNum(tmpFlagShowCover, tmpFlagShowGroupTitle)

            'page num to one group
            Dim PrintedTotalPageNum As Integer = 0

            Dim GroupTabIndex As Integer

            Dim SinglestartdefV As Integer

            ' PrintedTotalPageNum counts pages already emitted by earlier groups and offsets every
            ' later range; it grows only in multi-group output.
            For GroupTabIndex = 0 To cAlbumMultiShow.m_AlbumTabNum - 1

                ' continue for if group is not output
                If cPublicVar.m_GroupTabOutPut(GroupTabIndex) = False Then
                    GoTo NextGroup
                End If

                ' for pdffilecreate
                If GroupTabIndex = cPrintPreviewEx.GetMinGroupTabOutPutIndex Then
                    If blnPreview Then
                        If emVirtualPrinterType = VirtualPrinterType.mm_AdobePDF Then
                            If Not frmPDFNoticeShow() Then
                                cAlbumMultiShow.AlbumMultiShowSetData(m_AlbumTabIndex)
                                Exit Sub
                            End If
                        End If
                    End If
                End If


                '2.12
                'set temp year,month and day
                ' GroupPageNum(oneGroupnum) and PageAtribute are same for 台紙
                cAlbumMultiShow.AlbumMultiShowSetData(GroupTabIndex)

                ' get one groupname and pagenum
                strDocumentName = cAlbumMultiShow.GetAlbumGroupName(GroupTabIndex)

                ' printed pagenum
                p = 1

                ' set tmp pagenum for div
                If m_PrintPageSelect = PageSelect.MM_AllPage Then
                    ' With all pages selected each group prints whole. With a selection, the group
                    ' is skipped when the selection starts past cPublicVar.m_TotalpageNum;
                    ' otherwise the GetAdjusted helpers map the selection into this group for the
                    ' current layout.
                    startPageNum = 1
                    endPageNum = GetGroupPageNum(GroupTabIndex, vbReportOutPut.MM_Print)
                ElseIf m_PrintPageSelect = PageSelect.MM_IndicatedPage Then

                    ' 印刷範囲に候補がなく、台紙Indexが全ページ数より大きくなってしまう場合は抜ける
                    If tmpSingleStartPageNum > cPublicVar.m_TotalpageNum Then
                        GoTo NextGroup
                    End If

                    If m_PrintLayoutType = PrintType.SinglePrint Then
                        startPageNum = GetAdjustedStartPageNum(GroupTabIndex, tmpSingleStartPageNum, cPublicVar.EnumOutPutType.mm_Single)
                        endPageNum = GetAdjustedEndPageNum(GroupTabIndex, tmpSingleEndpageNum, tmpSingleEndpageNum, cPublicVar.EnumOutPutType.mm_Single)
                    ElseIf m_PrintLayoutType = PrintType.DoublePrint Then
                        startPageNum = GetAdjustedStartPageNum(GroupTabIndex, tmpSingleStartPageNum, cPublicVar.EnumOutPutType.mm_Double)
                        endPageNum = GetAdjustedEndPageNum(GroupTabIndex, tmpSingleEndpageNum, tmpSingleEndpageNum, cPublicVar.EnumOutPutType.mm_Double)
                    Else
                        startPageNum = GetAdjustedStartPageNum(GroupTabIndex, tmpSingleStartPageNum, cPublicVar.EnumOutPutType.mm_Folder)
                        endPageNum = GetAdjustedEndPageNum(GroupTabIndex, tmpSingleEndpageNum, tmpSingleEndpageNum, cPublicVar.EnumOutPutType.mm_Folder)
                    End If

                End If

                ' for example,only print page 2-4,this folder can't print 2,but 3
                ' if startPagenum is 2, it is valued two
                If m_PrintLayoutType = PrintType.PageFolderPrint Then
                    ' PageFolderPrint works in halves, page n becoming n/2 rounded up, so 2-4
                    ' becomes 1-2 and 3-5 becomes 2-3. Both divisions are exact, so the Double
                    ' result of / converts back without rounding.
                    If startPageNum Mod 2 = 0 Then
                        startPageNum = startPageNum / 2
                    Else
                        startPageNum = (startPageNum + 1) / 2
                    End If

                    If endPageNum Mod 2 = 0 Then
                        endPageNum = endPageNum / 2
                    Else
                        endPageNum = (endPageNum + 1) / 2
                    End If
                End If

                ' aug . GroupTitle is added 1P, except the first group

                'cover, grouptitle
                If PrintedTotalPageNum = 0 Then
                    ' get againg for add 2P
                    SinglestartdefV = GetCoverAndGroupTitlePageNum(tmpFlagShowCover, tmpFlagShowGroupTitle)
                    ' The first group emitted, while PrintedTotalPageNum is still 0, is shifted by
                    ' its cover and title pages. PrintedTotalPageNum grows only in multi-group
                    ' output, so without it every group takes this branch.
                    startPageNum = startPageNum + SinglestartdefV
                    endPageNum = endPageNum + SinglestartdefV
                Else
                    ' Later groups drop the cover for the rest of the loop, because
                    ' tmpFlagShowCover is never set again. They shift only by the title: 1 page,
                    ' or 2 when m_FlagPageRoll is set.
                    tmpFlagShowCover = False
                    If tmpFlagShowGroupTitle Then
                        If Not m_FlagPageRoll Then
                            startPageNum = startPageNum + 1

                            endPageNum = endPageNum + 1
                        Else
                            startPageNum = startPageNum + 2

                            endPageNum = endPageNum + 2

                        End If
                    End If
                End If

                ' set page num to one group if inorder
                SetPageNum(SinglestartdefP, SinglestartdefN, startPageNum, endPageNum, tmpFlagShowCover, tmpFlagShowGroupTitle)


                ' SetPageNum above turns the shifted range back into body pages in SinglestartdefP
                ' and SinglestartdefN. tmpRollGroupPageNum collects cover and title pages that
                ' were not printed separately, so the body job can include them; it must start at
                ' 0 for each group.
                tmpRollGroupPageNum = 0

                ' When the body has one orientation throughout, it goes out as a single job after
                ' any separately printed cover and title.
                If cPageAttribute.IsDifferentOrientationExists( _
                SinglestartdefP, SinglestartdefN) = False Then

                    '-------------------------------------------------
                    '   縦横の判定を行なわない
                    '-------------------------------------------------
                    If blnPreview Then

                        ' start is the next output page within this group; VirtualPrintCover and
                        ' VirtualPrintGroupTitle move it past pages they print separately.
                        start = 1

                        '裏表紙
                        If GroupTabIndex = cPrintPreviewEx.GetMinGroupTabOutPutIndex Then
                            tmpFlagOrientationDifferent = GetFlagCoverGroupTitleOrientationDifferent(SinglestartdefP)
                            If tmpFlagShowCover Then
                                VirtualPrintCover( _
                                nCopies, tmpFlagOrientationDifferent, _
                                start, tmpRollGroupPageNum, strDocumentName)
                            End If
                        Else
                            tmpFlagOrientationDifferent = GetFlagGroupTitleOrientationDifferent(GroupTabIndex, SinglestartdefP)
                        End If

                        'Grouptitle
                        If tmpFlagShowGroupTitle Then
                            VirtualPrintGroupTitle( _
                            nCopies, tmpFlagOrientationDifferent, _
                            start, tmpRollGroupPageNum, strDocumentName, PrintedTotalPageNum)
                        End If


                        ' With matching orientation the cover and title pages are inside this job.
                        ' Example: startPageNum 3, endPageNum 7, tmpRollGroupPageNum 2 and
                        ' PrintedTotalPageNum 0 give 1-7. Otherwise the range starts at start,
                        ' after the separate jobs.
                        If tmpFlagOrientationDifferent = False Then

                            ' calculate temp printedTotalPageNum
                            strPageRange = 1 + PrintedTotalPageNum & "-" & _
                            endPageNum - startPageNum + 1 + tmpRollGroupPageNum + PrintedTotalPageNum

                            PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p.ToString, strPageRange, nCopies)

                        Else
                            Dim tmpPrintedTotalPageNum As Integer

                            tmpPrintedTotalPageNum = start + PrintedTotalPageNum
                            ' calculate temp printedTotalPageNum
                            strPageRange = tmpPrintedTotalPageNum.ToString & "-" & _
                            start + endPageNum - startPageNum + 1 + tmpRollGroupPageNum + PrintedTotalPageNum

                            PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p.ToString, strPageRange, nCopies)

                        End If
                        ' p numbers this group's body jobs, is appended to each job name, and
                        ' restarts at 1 for every group.
                        p += 1

                    Else

                        ' Non-preview output handles cover and title the same way, but takes the
                        ' body range from GetSingleFileGroupPrintstrPageRange.
                        start = 1

                        '裏表紙
                        If GroupTabIndex = cPrintPreviewEx.GetMinGroupTabOutPutIndex Then
                            tmpFlagOrientationDifferent = GetFlagCoverGroupTitleOrientationDifferent(SinglestartdefP)
                            If tmpFlagShowCover Then
                                VirtualPrintCover( _
                                nCopies, tmpFlagOrientationDifferent, _
                                start, tmpRollGroupPageNum, strDocumentName)

                            End If
                        Else
                            tmpFlagOrientationDifferent = GetFlagGroupTitleOrientationDifferent(GroupTabIndex, SinglestartdefP)
                        End If

                        'Grouptitle
                        If tmpFlagShowGroupTitle Then
                            VirtualPrintGroupTitle( _
                            nCopies, tmpFlagOrientationDifferent, _
                            start, tmpRollGroupPageNum, strDocumentName, PrintedTotalPageNum)

                        End If
                        ' grouptitle or not
                        If tmpFlagOrientationDifferent = False Then
                            ' Include flags True: the cover and title pages are inside this job.
                            strPageRange = GetSingleFileGroupPrintstrPageRange( _
                            GroupTabIndex, FlagMultiGroup, startPageNum, endPageNum, _
                            tmpFlagShowCover, tmpFlagShowGroupTitle, True, True, PrintedTotalPageNum)

                            PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p.ToString, strPageRange, nCopies)

                        Else

                            ' Include flags False: the range starts after the cover and title
                            ' pages already sent as separate jobs.
                            strPageRange = GetSingleFileGroupPrintstrPageRange( _
                            GroupTabIndex, FlagMultiGroup, startPageNum, endPageNum, _
                            tmpFlagShowCover, tmpFlagShowGroupTitle, False, False, PrintedTotalPageNum)

                            PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p.ToString, strPageRange, nCopies)

                        End If
                        p += 1

                    End If

                Else


                    '-------------------------------------------------
                    '   縦横の判定を行なう
                    '-------------------------------------------------

                    'Temp start page and end page, grouptitle count
                    If blnPreview Then
                        ' Mixed orientations in the body: it is cut into runs, one job each.
                        ' DiffStartPageNum and DiffEndPageNum hold the body-relative range that
                        ' bounds the search for changes. SinglestartdefP holds the start of the
                        ' next run.
                        SetPageNum(DiffStartPageNum, DiffEndPageNum, startPageNum, endPageNum, tmpFlagShowCover, tmpFlagShowGroupTitle)

                        start = 1
                        '裏表紙
                        If GroupTabIndex = cPrintPreviewEx.GetMinGroupTabOutPutIndex Then
                            ' The orientation checks use the body-relative start computed by
                            ' SetPageNum.
                            tmpFlagOrientationDifferent = GetFlagCoverGroupTitleOrientationDifferent(DiffStartPageNum)

                            If tmpFlagShowCover Then
                                VirtualPrintCover( _
                                nCopies, tmpFlagOrientationDifferent, _
                                start, tmpRollGroupPageNum, strDocumentName)
                            End If

                        Else
                            tmpFlagOrientationDifferent = GetFlagGroupTitleOrientationDifferent(GroupTabIndex, DiffStartPageNum)
                        End If

                        'Grouptitle
                        If tmpFlagShowGroupTitle Then
                            VirtualPrintGroupTitle( _
                            nCopies, tmpFlagOrientationDifferent, _
                        start, tmpRollGroupPageNum, strDocumentName, PrintedTotalPageNum)

                        End If

                        startdef = start - 1
                        ' PrintedPageOffset counts body pages emitted in earlier runs of this
                        ' group and is passed to GetPrintstrPageRange as nsP.
                        PrintedPageOffset = 0

                        ' get if nextPageNum is exist
                        ' one page folder or double page folder is same

                        'Single
                        If m_PrintLayoutType = PrintType.SinglePrint Then
                            ' Each pass asks NextDifferentOrientationPageNum for the next change.
                            ' A nonzero result, true under Option Strict Off, closes the run just
                            ' before it; a zero result prints the last run to endPageNum and
                            ' leaves. The loop also stops once SinglestartdefP passes
                            ' DiffEndPageNum plus tmpRollGroupPageNum.
                            Do

                                ' if nextPageNum is exist,print the page
                                SingleNextDifferentOrientationPageNum = NextDifferentOrientationPageNum( _
                                DiffStartPageNum, DiffEndPageNum)

                                If SingleNextDifferentOrientationPageNum Then
                                    SinglestartdefN = SingleNextDifferentOrientationPageNum + tmpRollGroupPageNum

                                    ' Example: SinglestartdefP 1, a change at 4 with
                                    ' tmpRollGroupPageNum 0, start 1 and nothing earlier give
                                    ' range 1-3. PrintedPageOffset then becomes 3 and the next run
                                    ' starts at 4.
                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, SinglestartdefN - 1, start, PrintedPageOffset, PrintedTotalPageNum)
                                    PrintedPageOffset += (SinglestartdefN - SinglestartdefP)

                                    SinglestartdefP = SinglestartdefN

                                    ' A nonzero nCopies is passed to DoPrint; zero calls the
                                    ' overload without a copy count.
                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If

                                    'if nextPageNum is not exist, new strpagerange and print, then exit loop
                                Else
                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, endPageNum, start, PrintedPageOffset, PrintedTotalPageNum)
                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If
                                    Exit Do
                                End If

                                p += 1

                                '台紙最終ページに行くまでループを繰り返す
                            Loop While SinglestartdefP <= DiffEndPageNum + tmpRollGroupPageNum


                        ElseIf m_PrintLayoutType = PrintType.DoublePrint Then
                            ' DoublePrint uses the same run logic as SinglePrint.
                            Do

                                SingleNextDifferentOrientationPageNum = NextDifferentOrientationPageNum( _
                                DiffStartPageNum, DiffEndPageNum)

                                If SingleNextDifferentOrientationPageNum Then
                                    SinglestartdefN = SingleNextDifferentOrientationPageNum + tmpRollGroupPageNum

                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, SinglestartdefN - 1, start, PrintedPageOffset, PrintedTotalPageNum)
                                    PrintedPageOffset += (SinglestartdefN - SinglestartdefP)

                                    SinglestartdefP = SinglestartdefN

                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If

                                Else
                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, endPageNum, start, PrintedPageOffset, PrintedTotalPageNum)
                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If
                                    Exit Do
                                End If

                                p += 1

                                '台紙最終ページに行くまでループを繰り返す
                            Loop While SinglestartdefP <= DiffEndPageNum + tmpRollGroupPageNum


                        Else
                            ' PageFolderPrint seeds the search with 1 and passes each result back
                            ' to NextDifferentOrientationPageNumFor袋とじ as its second argument.
                            SingleNextDifferentOrientationPageNum = 1


                            ' The loop bound uses DiffEndPageNum / 2 with floating division, so 7
                            ' gives 3.5 and runs continue while SinglestartdefP is at most 3 plus
                            ' tmpRollGroupPageNum.
                            Do

                                SingleNextDifferentOrientationPageNum = NextDifferentOrientationPageNumFor袋とじ( _
                                DiffStartPageNum, SingleNextDifferentOrientationPageNum, DiffEndPageNum)

                                If SingleNextDifferentOrientationPageNum Then
                                    SinglestartdefN = SingleNextDifferentOrientationPageNum + tmpRollGroupPageNum

                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, SinglestartdefN - 1, start, PrintedPageOffset, PrintedTotalPageNum)
                                    PrintedPageOffset += (SinglestartdefN - SinglestartdefP)

                                    SinglestartdefP = SinglestartdefN

                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If

                                Else
                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, endPageNum, start, PrintedPageOffset, PrintedTotalPageNum)
                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If
                                    Exit Do
                                End If

                                p += 1

                            Loop While SinglestartdefP <= (DiffEndPageNum / 2) + tmpRollGroupPageNum

                        End If

                    Else
                        ' Non-preview output with mixed orientations runs the same steps as the
                        ' preview branch above, step for step.
                        SetPageNum(DiffStartPageNum, DiffEndPageNum, startPageNum, endPageNum, tmpFlagShowCover, tmpFlagShowGroupTitle)

                        start = 1
                        '裏表紙
                        If GroupTabIndex = cPrintPreviewEx.GetMinGroupTabOutPutIndex Then
                            tmpFlagOrientationDifferent = GetFlagCoverGroupTitleOrientationDifferent(DiffStartPageNum)

                            If tmpFlagShowCover Then
                                VirtualPrintCover( _
                                nCopies, tmpFlagOrientationDifferent, _
                                start, tmpRollGroupPageNum, strDocumentName)
                            End If

                        Else
                            tmpFlagOrientationDifferent = GetFlagGroupTitleOrientationDifferent( _
                             GroupTabIndex, DiffStartPageNum)

                        End If

                        'Grouptitle
                        If tmpFlagShowGroupTitle Then
                            VirtualPrintGroupTitle( _
                            nCopies, tmpFlagOrientationDifferent, _
                        start, tmpRollGroupPageNum, strDocumentName, PrintedTotalPageNum)

                        End If

                        startdef = start - 1
                        PrintedPageOffset = 0

                        ' get if nextPageNum is exist
                        ' one page folder or double page folder is same

                        'Single
                        If m_PrintLayoutType = PrintType.SinglePrint Then
                            ' Same run loop as the preview SinglePrint case.
                            Do

                                ' if nextPageNum is exist,print the page
                                SingleNextDifferentOrientationPageNum = NextDifferentOrientationPageNum( _
                                DiffStartPageNum, DiffEndPageNum)

                                If SingleNextDifferentOrientationPageNum Then
                                    SinglestartdefN = SingleNextDifferentOrientationPageNum + tmpRollGroupPageNum

                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, SinglestartdefN - 1, start, PrintedPageOffset, PrintedTotalPageNum)
                                    PrintedPageOffset += (SinglestartdefN - SinglestartdefP)

                                    SinglestartdefP = SinglestartdefN

                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If

                                    'if nextPageNum is not exist, new strpagerange and print, then exit loop
                                Else
                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, endPageNum, start, PrintedPageOffset, PrintedTotalPageNum)
                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If
                                    Exit Do
                                End If

                                p += 1

                                '台紙最終ページに行くまでループを繰り返す
                            Loop While SinglestartdefP <= DiffEndPageNum + tmpRollGroupPageNum


                        ElseIf m_PrintLayoutType = PrintType.DoublePrint Then
                            ' Same run loop as the preview DoublePrint case.
                            Do

                                SingleNextDifferentOrientationPageNum = NextDifferentOrientationPageNum( _
                                DiffStartPageNum, DiffEndPageNum)

                                If SingleNextDifferentOrientationPageNum Then
                                    SinglestartdefN = SingleNextDifferentOrientationPageNum + tmpRollGroupPageNum

                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, SinglestartdefN - 1, start, PrintedPageOffset, PrintedTotalPageNum)
                                    PrintedPageOffset += (SinglestartdefN - SinglestartdefP)

                                    SinglestartdefP = SinglestartdefN

                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If

                                Else
                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, endPageNum, start, PrintedPageOffset, PrintedTotalPageNum)
                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If
                                    Exit Do
                                End If

                                p += 1

                                '台紙最終ページに行くまでループを繰り返す
                            Loop While SinglestartdefP <= DiffEndPageNum + tmpRollGroupPageNum


                        Else
                            ' Same seeded search and halved loop bound as the preview
                            ' PageFolderPrint case.
                            SingleNextDifferentOrientationPageNum = 1


                            Do

                                SingleNextDifferentOrientationPageNum = NextDifferentOrientationPageNumFor袋とじ( _
                                DiffStartPageNum, SingleNextDifferentOrientationPageNum, DiffEndPageNum)

                                If SingleNextDifferentOrientationPageNum Then

                                    SinglestartdefN = SingleNextDifferentOrientationPageNum + tmpRollGroupPageNum

                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, SinglestartdefN - 1, start, PrintedPageOffset, PrintedTotalPageNum)
                                    PrintedPageOffset += (SinglestartdefN - SinglestartdefP)

                                    SinglestartdefP = SinglestartdefN

                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If

                                Else
                                    strPageRange = GetPrintstrPageRange( _
                                    SinglestartdefP, endPageNum, start, PrintedPageOffset, PrintedTotalPageNum)
                                    If nCopies Then
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange, nCopies)
                                    Else
                                        PrintPreviewForm.XlsxReport1.Out.DoPrint(strDocumentName & p, strPageRange)
                                    End If
                                    Exit Do
                                End If

                                p += 1

                            Loop While SinglestartdefP <= (DiffEndPageNum / 2) + tmpRollGroupPageNum

                        End If

                    End If

                End If

                'All group page num
                If FlagMultiGroup Then

                    ' In multi-group output this group's pages, the body plus any folded cover and
                    ' title pages, are added to PrintedTotalPageNum so the next group's ranges
                    ' start after them. Example: body 3-7 with 2 folded pages adds 7.
                    PrintedTotalPageNum += endPageNum - startPageNum + 1 + tmpRollGroupPageNum

                End If

' Skipped groups jump here and add nothing to PrintedTotalPageNum.
NextGroup:

            Next

        End If

        ' Reloads the current album, since the loop left the last group's data loaded.
        cAlbumMultiShow.AlbumMultiShowSetData(m_AlbumTabIndex)
        Exit Sub

' Err.Description is read before the reload, so the message shows the original failure even if the
' reload changes Err.
VirtualPrintError:
        ' Restores the current album and shows the error; later jobs are not sent.
        Dim strError As String = Err.Description
        cAlbumMultiShow.AlbumMultiShowSetData(m_AlbumTabIndex)
        MessageBox.Show(strError, "印刷", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Sub

End Module
End Namespace
