' Restores a saved album state, held in module-level temp variables filled elsewhere, back into
' the live album state when an album is added to the preview. RestoreAlbumData drives the process:
' it first tests whether the saved album is empty and, if so, erases the saved arrays and reports
' False. Otherwise it merges the saved thumbnails with the current ones, restores objects, copies
' every saved setting back into its live variable and rearranges the arrays. Several temp
' variables, tempStyle among them, are released during the restore, so the emptiness test must run
' first.
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cPublicVar.EnumAlbumAdd
Imports FreePhotomasterPro.NET.mPicNum
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAlbumObjectDraw
Imports FreePhotomasterPro.NET.cPrinterSetting


Namespace FreePhotomasterPro.NET
Partial Module cAlbumAddPreview

    ''' <summary>
    ''' Returns True only when every picture, comment, title and mamezu slot from 1 to the page's
    ''' box count is empty and the page has no header or footer text.
    ''' </summary>
    Private Function IsOldAlbumPageBlank(ByVal tmpPageNum As Integer) As Boolean
        Dim i As Integer
        Dim tmpTotalBoxNum As Integer

        ' The box count is the style's tmTatenum times its tmYokonum for this page's layout style,
        ' sheet number and paper flag; for example 2 and 3 give 6, so slots 1 to 6 are checked.
        tmpTotalBoxNum = tempStyle(tempPageInfo(tmpPageNum).tmLayoutStyle,
                                             tempPageInfo(tmpPageNum).tmSelectedPicSheetNum,
                                             tempPageInfo(tmpPageNum).tmFlagSelectedPaper).tmTatenum *
                                 tempStyle(tempPageInfo(tmpPageNum).tmLayoutStyle,
                                             tempPageInfo(tmpPageNum).tmSelectedPicSheetNum,
                                             tempPageInfo(tmpPageNum).tmFlagSelectedPaper).tmYokonum

        ' Any non-empty slot ends the scan at once with False.
        For i = 1 To tmpTotalBoxNum
            If tempPicArray(i) <> vbNullString Then Return False
            If tempCommentArray(i) <> vbNullString Then Return False
            If tempTitleArray(i) <> vbNullString Then Return False
            If tempMamezuPicArray(i) <> vbNullString Then Return False
        Next
        If tempHeaderArray(tmpPageNum) <> vbNullString Or tempFooterArray(tmpPageNum) <> vbNullString Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Treats the saved album as empty only for one blank page in single-page layout or two blank
    ''' pages in any other layout; any other page count returns False.
    ''' </summary>
    Private Function IsOldAlbumEmpty() As Boolean

        If tempLayoutType = LayoutPage.SinglePage Then
            If tempTotalpageNum = 1 Then
                If IsOldAlbumPageBlank(1) Then
                    ' The saved arrays are erased before True is returned, so the caller gets no
                    ' data to merge.
                    EraseArray()
                    Return True
                End If
            End If
        Else
            If tempTotalpageNum = 2 Then
                ' And evaluates both page checks even when the first page is not blank.
                If IsOldAlbumPageBlank(1) And IsOldAlbumPageBlank(2) Then
                    EraseArray()
                    Return True
                End If
            End If
        End If

        Return False

    End Function

    Private Function RestoreAlbumData() As Boolean

        ' This test must come before the restore calls, because ReStoreAlbumPublicVar sets
        ' tempStyle to Nothing and IsOldAlbumPageBlank reads it.
        If IsOldAlbumEmpty() Then Return False

        ReStoreAlbumThumbBitmap()
        ReStoreObject()
        ReStoreAlbumPublicVar()

        ArrangeArray()

        Return True

    End Function

    ''' <summary>
    ''' Copies each saved setting into its live counterpart. Fixed-size live arrays are filled
    ''' element by element up to the temp array's bound, so each one must already be at least that
    ''' long; only the two cover candidate lists are resized to match.
    ''' </summary>
    Private Sub ReStoreAlbumPublicVar()
        Dim i As Integer
        Dim j As Integer
        Dim iMax As Integer

        iMax = GetUbound(tempPicArray, 0)

        m_FlagTYArray = tempFlagTYArray

        m_SelectedTabNum = tempSelectedTabNum


        m_FlagPaperSize = tempFlagPaperSize

        m_SelectedPicSheetNum = tempSelectedPicSheetNum
        m_FlagSelectedPaper = tempFlagSelectedPaper

        ' All five margin and number-info arrays are indexed by tempLmargin's bound.
        For i = 0 To GetUbound(tempLmargin, 0)
            Lmargin(i) = tempLmargin(i)
            Rmargin(i) = tempRmargin(i)

            Umargin(i) = tempUmargin(i)
            Dmargin(i) = tempDmargin(i)
            tmNumberInfomation(i) = tempNumberInfomation(i)
        Next

        m_PageNumFormat = tempPageNumFormat
        m_PageStartNum = tempPageStartNum
        OptWH = tempOptWH
        m_FlagKeisenShow = tempFlagKeisenShow
        ' The comment rule-line flag is not restored separately; it is set to the restored
        ' rule-line show flag.
        m_FlagCommentKeisenDraw = m_FlagKeisenShow
        m_FlagYohakuShow = tempFlagYohakuShow

        m_TitleShowOneSelect = tempTitleShowSelect
        m_CommentShowMultiSelect = tempCommentShowSelect

        For i = 0 To GetUbound(tempShowSelectOrder, 0)
            m_ShowSelectOrder(i) = tempShowSelectOrder(i)
        Next

        m_FileExtention = tempFileExtention
        m_PicNumFormat = tempPicNumFormat
        m_strPicNumFormatLeft = tempstrPicNumFormatLeft
        m_strPicNumFormatRight = tempstrPicNumFormatRight

        m_PicStartNum = tempPicStartNum
        m_PictureDateFormat = tempPictureDateFormat
        m_FlagDatePrefix = tempFlagDatePrefix
        m_strDatePrefix = tempstrDatePrefix

        m_FlagShowNumber = tempFlagShowNumber

        m_FlagTBSelect = tempFlagTBSelect
        m_FlagPosition = tempFlagPosition

        m_TBSpace = tempTBSpace
        m_LRSpace = tempLRSpace
        m_NumFontName = tempNumFontName

        m_NumFontSize = tempNumFontSize

        m_RegWordTabTC = tempRegWordTabTC
        m_RegWordTabHF = tempRegWordTabHF

        ' Copies the two-dimensional word table cell by cell, taking each bound of
        ' tempRegWordArray in turn.
        For j = 0 To GetUbound(tempRegWordArray, 1)
            For i = 0 To GetUbound(tempRegWordArray, 0)
                RegWordArray(i, j) = tempRegWordArray(i, j)
            Next
        Next

        For i = 0 To GetUbound(tempRegWordGroupName, 0)
            m_RegWordGroupName(i) = tempRegWordGroupName(i)
        Next

        For i = 0 To GetUbound(tempFlagGroupListShow, 0)
            m_FlagGroupListShow(i) = tempFlagGroupListShow(i)
        Next

        m_FlagPageFolder = tempFlagPageFolder
        m_FlagPageRoll = tempFlagPageRoll

        m_FlagShowCover = tempFlagShowCover
        LayoutType = tempLayoutType
        CoverTitleIndex = tempCoverTitleIndex

        For i = 0 To GetUbound(tempFlagCoverShowCheck, 0)
            FlagCoverShowCheck(i) = tempFlagCoverShowCheck(i)
            CoverItemIndex(i) = tempCoverItemIndex(i)
            CoverContents(i) = tempCoverContents(i)
        Next

        ' Resized to the saved list's bound, so the live list ends up exactly as long as the saved
        ' one.
        ReDim CoverTitleCandidates(GetUbound(tempCoverTitleCandidates, 0))
        For i = 0 To GetUbound(CoverTitleCandidates, 0)
            CoverTitleCandidates(i) = tempCoverTitleCandidates(i)
        Next

        ReDim CoverItemCandidates(GetUbound(tempCoverItemCandidates, 0))
        For i = 0 To GetUbound(CoverItemCandidates, 0)
            CoverItemCandidates(i) = tempCoverItemCandidates(i)
        Next

        CoverOuterLineIndex = tempCoverOuterLineIndex
        CoverOuterLineBoldIndex = tempCoverOuterLineBoldIndex
        CoverTitleFontNameIndex = tempCoverTitleFontNameIndex
        CoverTitleFontSizeIndex = tempCoverTitleFontSizeIndex
        CoverTitleFontBoldIndex = tempCoverTitleFontBoldIndex
        CoverTitleUnderLineIndex = tempCoverTitleUnderLineIndex
        CoverItemFontNameIndex = tempCoverItemFontNameIndex
        CoverItemFontSizeIndex = tempCoverItemFontSizeIndex
        CoverItemFontBoldIndex = tempCoverItemFontBoldIndex
        CoverItemAlignIndex = tempCoverItemAlignIndex
        CoverItemWidthIndex = tempCoverItemWidthIndex
        CoverItemUnderLineIndex = tempCoverItemUnderLineIndex
        CoverContentsFontNameIndex = tempCoverContentsFontNameIndex
        CoverContentsFontSizeIndex = tempCoverContentsFontSizeIndex
        CoverContentsFontBoldIndex = tempCoverContentsFontBoldIndex
        CoverContentsAlignIndex = tempCoverContentsAlignIndex
        CoverContentsWidthIndex = tempCoverContentsWidthIndex
        CoverContentsUnderLineIndex = tempCoverContentsUnderLineIndex
        FlagCoverPrintOrientation = tempFlagCoverPrintOrientation

        m_FlagStepByStepInput = tempFlagStepByStepInput
        m_OptPicInfoIndex = tempOptPicInfoIndex
        m_OptInsertTargetIndex = tempOptInsertTargetIndex

        m_SATUEIBIFormatIndex = tempSATUEIBIFormatIndex
        m_CheckPrefixIndex = tempCheckPrefixIndex
        m_strPrefix = tempstrPrefix
        m_SATUEIBIArrangeIndex = tempSATUEIBIArrangeIndex
        m_strFormat = tempstrFormat

        m_AlphaBlend = tempAlphaBlend
        m_SATUEIBIFontNameIndex = tempSATUEIBIFontNameIndex
        m_SATUEIBIFlagFontBold = tempSATUEIBIFlagFontBold
        m_SATUEIBIFontSizeIndex = tempSATUEIBIFontSizeIndex
        m_SATUEIBIBackColorIndex = tempSATUEIBIBackColorIndex
        m_SATUEIBIFontColorIndex = tempSATUEIBIFontColorIndex

        m_FlagCommentAlign = tempFlagCommentAlign
        m_FlagTCAlternated = tempFlagTCAlternated

        ' Released here, which is why the emptiness check that depends on tempStyle has to run
        ' earlier.
        tempLayoutName = Nothing
        tempStyle = Nothing

    End Sub

    ''' <summary>
    ''' Merges the saved thumbnails with the current ones in one array whose contents start at index
    ''' 1. With 3 current and 2 saved, the array grows to bound 5; MM_Backward moves the current
    ''' ones to 3 to 5 and puts the saved ones at 1 and 2, while MM_Forward leaves the current ones
    ''' in place and puts the saved ones at 4 and 5.
    ''' </summary>
    Private Sub ReStoreAlbumThumbBitmap()
        Dim i As Integer
        Dim iMaxTemp As Integer
        Dim iMaxOrg As Integer
        Dim StartNo As Integer
        Dim EndNo As Integer

        iMaxTemp = GetUbound(tempAlbumThumbBitmap, 0)
        iMaxOrg = GetUbound(m_AlbumThumbBitmap, 0)
        ReDim Preserve m_AlbumThumbBitmap(iMaxTemp + iMaxOrg)   '古い配置サムネの後ろに追加するために

        If m_AlbumAddWhere = EnumAlbumAdd.MM_Backward Then
            ' The shift runs from the top down, so no current thumbnail is overwritten before it
            ' has been moved up by the saved count.
            For i = iMaxOrg To 1 Step -1
                m_AlbumThumbBitmap(i + iMaxTemp) = m_AlbumThumbBitmap(i)
            Next
        End If

        If m_AlbumAddWhere = EnumAlbumAdd.MM_Forward Then
            StartNo = iMaxOrg + 1
            EndNo = iMaxTemp + iMaxOrg
        Else
            StartNo = 1
            EndNo = iMaxTemp
        End If

        ' The saved thumbnail numbered from 1 goes to StartNo, the next one to StartNo + 1, and so
        ' on.
        For i = StartNo To EndNo
            m_AlbumThumbBitmap(i) = tempAlbumThumbBitmap(i - StartNo + 1)
        Next

        ' The saved array is released once its thumbnails have been copied into the live array.
        tempAlbumThumbBitmap = Nothing

    End Sub

End Module
End Namespace
