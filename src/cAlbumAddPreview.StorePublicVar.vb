' Copies the album screen's shared state into module-level temp variables so that a copy of it is
' held apart from the live values. StoreAlbumPublicVar first calls VerifyArrayBound, which grows
' every per-picture array to the picture bound and every per-page array to the page bound. That
' lets the copy loops that follow index all of them with the same bound as PicArray. It then
' copies scalars by assignment and arrays element by element, into temp arrays that are either
' freshly ReDim'd here or already sized. StoreAlbumThumbBitmap copies the thumbnail array on its
' own, and both functions report failure with a warning box and a False result.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Friend Module cAlbumAddPreview

    ''' <summary>
    ''' Arrays are only ever grown, never shrunk, and ReDim Preserve keeps their existing entries.
    ''' For example, with TotalKosu 11 and TitleArray bounded at 9, TitleArray becomes 0..11:
    ''' entries 0..9 keep their values and 10..11 get the element type's default.
    ''' </summary>
    Private Sub VerifyArrayBound(ByVal TotalKosu As Integer, ByVal TotalPageNum As Integer)
        ' Per-picture arrays are compared against TotalKosu, which is an upper bound rather than a
        ' count.
        If cDrawPicture.GetUbound(cPublicVar.TitleArray, 0) < TotalKosu Then
            ReDim Preserve cPublicVar.TitleArray(TotalKosu)
        End If
        If cDrawPicture.GetUbound(cPublicVar.RTFTitleArray, 0) < TotalKosu Then
            ReDim Preserve cPublicVar.RTFTitleArray(TotalKosu)
        End If
        If cDrawPicture.GetUbound(cPublicVar.CommentArray, 0) < TotalKosu Then
            ReDim Preserve cPublicVar.CommentArray(TotalKosu)
        End If
        If cDrawPicture.GetUbound(cPublicVar.RTFCommentArray, 0) < TotalKosu Then
            ReDim Preserve cPublicVar.RTFCommentArray(TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuPicArray, 0) < TotalKosu Then
            ReDim Preserve cAlbumMamezuArray.MamezuPicArray(TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuShowArray, 0) < TotalKosu Then
            ReDim Preserve cAlbumMamezuArray.MamezuShowArray(TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuSizeArray, 0) < TotalKosu Then
            ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(TotalKosu)
        End If

        ' Per-page arrays are compared against TotalPageNum instead of the picture bound.
        If cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) < TotalPageNum Then
            ReDim Preserve cPublicVar.HeaderArray(TotalPageNum)
        End If
        If cDrawPicture.GetUbound(cPublicVar.RTFHeaderArray, 0) < TotalPageNum Then
            ReDim Preserve cPublicVar.RTFHeaderArray(TotalPageNum)
        End If
        If cDrawPicture.GetUbound(cPublicVar.FooterArray, 0) < TotalPageNum Then
            ReDim Preserve cPublicVar.FooterArray(TotalPageNum)
        End If
        If cDrawPicture.GetUbound(cPublicVar.RTFFooterArray, 0) < TotalPageNum Then
            ReDim Preserve cPublicVar.RTFFooterArray(TotalPageNum)
        End If
        If cDrawPicture.GetUbound(cPublicVar.tmPageInfo, 0) < TotalPageNum Then
            ReDim Preserve cPublicVar.tmPageInfo(TotalPageNum)
        End If

        ' These drawing-object arrays are two-dimensional, so dimension 1 is checked and resized.
        ' ReDim Preserve may only change the last dimension, which is why the first dimension
        ' stays fixed at bound 1.
        If cDrawPicture.GetUbound(cAlbumObjectArray.YokoTextBoxArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.YokoTextBoxArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.TateTextBoxArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.TateTextBoxArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.ArrowArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.ArrowArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.EllipseArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.EllipseArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.RectArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.RectArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.LineArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.LineArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.BracketsArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.BracketsArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.ArrowArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.ArrowArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.CurlyBraceArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.CurlyBraceArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.LeftBracketArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.LeftBracketArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.ClipPicArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.ClipPicArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.LineBalloonArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.LineBalloonArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.PolygonArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.PolygonArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.PoleArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.PoleArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.GroupArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.GroupArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.MeasureArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.MeasureArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.LeadArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.LeadArray(1, TotalKosu)
        End If
        If cDrawPicture.GetUbound(cAlbumObjectArray.AddLineArray, 1) < TotalKosu Then
            ReDim Preserve cAlbumObjectArray.AddLineArray(1, TotalKosu)
        End If


        ' Thumbnails, size rates, alignments and picture info are also per picture. Growing
        ' m_AlbumThumbBitmap here means StoreAlbumThumbBitmap, when it runs afterwards, copies at
        ' least TotalKosu + 1 entries.
        If cDrawPicture.GetUbound(cPublicVar.m_AlbumThumbBitmap, 0) < TotalKosu Then
            ReDim Preserve cPublicVar.m_AlbumThumbBitmap(TotalKosu)
        End If
        If cDrawPicture.GetUbound(cPicSizeRate.m_PicSizeRates, 0) < TotalKosu Then
            ReDim Preserve cPicSizeRate.m_PicSizeRates(TotalKosu)
        End If
        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) < TotalKosu Then
            ReDim Preserve cPicSizeRate.m_PicAlignH(TotalKosu)
        End If
        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) < TotalKosu Then
            ReDim Preserve cPicSizeRate.m_PicAlignV(TotalKosu)
        End If

        If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) < TotalKosu Then
            ReDim Preserve cPublicVar.m_AlbumPicInfo(TotalKosu)
        End If
    End Sub

    ''' <summary>
    ''' アルバム画面の公開配列を一時的に保存する
    ''' </summary>
    Private Function StoreAlbumPublicVar() As Boolean
        ' TotalKosu is PicArray's upper bound, so twelve pictures give 11, and every per-picture
        ' loop below runs 0 To TotalKosu inclusive.
        Dim TotalKosu = cDrawPicture.GetUbound(PicArray, 0)

        Dim i As Integer, j As Integer
        Try

            ' This must run before the copy loops, because TitleArray, CommentArray and the other
            ' per-picture and per-page arrays are read at PicArray's bound and may be shorter than
            ' it.
            VerifyArrayBound(TotalKosu, m_TotalpageNum)

            ' Both layout arrays are reallocated with the fixed bounds 3, 5, 9 on every call,
            ' which clears any earlier contents; nothing in this function fills them.
            ReDim tempLayoutName(3, 5, 9)
            ReDim tempStyle(3, 5, 9)

            tempFlagTYArray = cPublicVar.m_FlagTYArray
            tempSelectedTabNum = cPublicVar.m_SelectedTabNum
            tempLastPicNum = cPublicVar.LastPicNum
            tempTotalpageNum = m_TotalpageNum
            tempFlagPaperSize = cPublicVar.m_FlagPaperSize

            ' 配列のデータをすべてtemp配列に移行する
            ReDim tempPicArray(TotalKosu)
            ' Each call reallocates the per-picture temp arrays to TotalKosu, so a previous
            ' snapshot's entries are discarded rather than merged.
            ReDim tempTitleArray(TotalKosu)
            ReDim tempCommentArray(TotalKosu)
            ReDim tempRTFCommentArray(TotalKosu)
            ReDim tempRTFTitleArray(TotalKosu)
            ReDim tempMamezuPicArray(TotalKosu)
            ReDim tempMamezuShowArray(TotalKosu)
            ReDim tempMamezuSizeArray(TotalKosu)
            ReDim tempPicSizeRates(TotalKosu)
            ReDim tempPicAlignH(TotalKosu)
            ReDim tempPicAlignV(TotalKosu)
            ReDim tempPicInfo(TotalKosu)

            ' One index walks all twelve parallel arrays, keeping picture i's title, comment,
            ' mamezu, size rate, alignment and info together at slot i.
            For i = 0 To TotalKosu
                tempPicArray(i) = PicArray(i)
                tempTitleArray(i) = TitleArray(i)
                tempCommentArray(i) = CommentArray(i)
                tempRTFCommentArray(i) = RTFCommentArray(i)
                tempRTFTitleArray(i) = RTFTitleArray(i)
                tempMamezuPicArray(i) = MamezuPicArray(i)
                tempMamezuShowArray(i) = MamezuShowArray(i)
                tempMamezuSizeArray(i) = MamezuSizeArray(i)
                tempPicSizeRates(i) = m_PicSizeRates(i)
                tempPicAlignH(i) = m_PicAlignH(i)
                tempPicAlignV(i) = m_PicAlignV(i)
                tempPicInfo(i) = m_AlbumPicInfo(i)
            Next

            tempIndexSize = m_IndexSize

            tempIndexContents = m_IndexContents
            tempIndexFontName = m_IndexFontName
            tempIndexFontBold = m_IndexFontBold
            tempIndexFontSize = m_IndexFontSize
            tempIndexFontColorIndex = m_IndexFontColorIndex

            ' The page temp arrays are sized to m_TotalpageNum, matching the minimum bound
            ' VerifyArrayBound gave the page source arrays.
            ReDim tempHeaderArray(m_TotalpageNum)
            ReDim tempFooterArray(m_TotalpageNum)
            ReDim tempRTFHeaderArray(m_TotalpageNum)
            ReDim tempRTFFooterArray(m_TotalpageNum)
            ReDim tempPageInfo(m_TotalpageNum)

            ' The bound is taken from HeaderArray, and the same index reads the footer, RTF and
            ' page-info arrays, all of which VerifyArrayBound grew together.
            For i = 0 To cDrawPicture.GetUbound(HeaderArray, 0)
                tempHeaderArray(i) = HeaderArray(i)
                tempFooterArray(i) = FooterArray(i)
                tempRTFHeaderArray(i) = RTFHeaderArray(i)
                tempRTFFooterArray(i) = RTFFooterArray(i)
                tempPageInfo(i) = tmPageInfo(i)
            Next

            tempSelectedPicSheetNum = m_SelectedPicSheetNum
            tempFlagSelectedPaper = cPublicVar.m_FlagSelectedPaper

            ' The margin temp arrays are not ReDim'd here, so their existing bound decides how
            ' many entries are copied. All five sources must be at least that long.
            For i = 0 To cDrawPicture.GetUbound(tempLmargin, 0)
                tempLmargin(i) = Lmargin(i)
                tempRmargin(i) = Rmargin(i)
                tempUmargin(i) = Umargin(i)
                tempDmargin(i) = Dmargin(i)
                tempNumberInfomation(i) = tmNumberInfomation(i)
            Next

            tempPageNumFormat = m_PageNumFormat
            tempPageStartNum = m_PageStartNum
            tempOptWH = OptWH

            tempFlagKeisenShow = cPublicVar.m_FlagKeisenShow
            tempFlagYohakuShow = cPublicVar.m_FlagYohakuShow

            tempTitleShowSelect = m_TitleShowOneSelect
            tempCommentShowSelect = m_CommentShowMultiSelect
            ' As with the margins, the count comes from the temp array's own bound, not from
            ' m_ShowSelectOrder.
            For i = 0 To cDrawPicture.GetUbound(tempShowSelectOrder, 0)
                tempShowSelectOrder(i) = m_ShowSelectOrder(i)
            Next

            tempFileExtention = m_FileExtention

            tempPicNumFormat = m_PicNumFormat
            tempstrPicNumFormatLeft = m_strPicNumFormatLeft
            tempstrPicNumFormatRight = m_strPicNumFormatRight

            tempPicStartNum = m_PicStartNum
            tempPictureDateFormat = m_PictureDateFormat
            tempFlagDatePrefix = m_FlagDatePrefix
            tempstrDatePrefix = m_strDatePrefix

            tempFlagShowNumber = m_FlagShowNumber
            tempFlagTBSelect = m_FlagTBSelect
            tempFlagPosition = m_FlagPosition
            tempTBSpace = m_TBSpace
            tempLRSpace = m_LRSpace
            tempNumFontName = m_NumFontName
            tempNumFontSize = m_NumFontSize

            tempRegWordTabTC = m_RegWordTabTC
            tempRegWordTabHF = m_RegWordTabHF

            ' Dimension 1 is walked in the outer loop and dimension 0 in the inner loop, copying
            ' cell (j, i) one by one; the shape comes from the already-allocated tempRegWordArray.
            For i = 0 To cDrawPicture.GetUbound(tempRegWordArray, 1)
                For j = 0 To cDrawPicture.GetUbound(tempRegWordArray, 0)
                    tempRegWordArray(j, i) = RegWordArray(j, i)
                Next
            Next
            ' The group-name and group-show copies likewise take their length from the
            ' preallocated temp array.
            For i = 0 To cDrawPicture.GetUbound(tempRegWordGroupName, 0)
                tempRegWordGroupName(i) = m_RegWordGroupName(i)
            Next
            For i = 0 To cDrawPicture.GetUbound(tempFlagGroupListShow, 0)
                tempFlagGroupListShow(i) = m_FlagGroupListShow(i)
            Next

            tempFlagPageFolder = cPrinterSetting.m_FlagPageFolder
            tempFlagPageRoll = cPrinterSetting.m_FlagPageRoll

            tempFlagShowCover = cPrinterSetting.m_FlagShowCover
            tempLayoutType = cPublicVar.LayoutType
            tempCoverTitleIndex = CoverTitleIndex

            ' A single bound, taken from tempFlagCoverShowCheck, drives three arrays, so
            ' tempCoverItemIndex, tempCoverContents and their sources must be at least as long.
            For i = 0 To cDrawPicture.GetUbound(tempFlagCoverShowCheck, 0)
                tempFlagCoverShowCheck(i) = FlagCoverShowCheck(i)
                tempCoverItemIndex(i) = CoverItemIndex(i)
                tempCoverContents(i) = CoverContents(i)
            Next

            ' Unlike the cover check arrays, the candidate lists are resized to the source's bound
            ' first, so any length of candidate list is copied in full.
            ReDim tempCoverTitleCandidates(cDrawPicture.GetUbound(CoverTitleCandidates, 0))
            For i = 0 To cDrawPicture.GetUbound(CoverTitleCandidates, 0)
                tempCoverTitleCandidates(i) = CoverTitleCandidates(i)
            Next
            ReDim tempCoverItemCandidates(cDrawPicture.GetUbound(CoverItemCandidates, 0))
            For i = 0 To cDrawPicture.GetUbound(CoverItemCandidates, 0)
                tempCoverItemCandidates(i) = CoverItemCandidates(i)
            Next

            ' Cover line, font, alignment, width and underline settings are stored as plain index
            ' values, one assignment each.
            tempCoverOuterLineIndex = CoverOuterLineIndex
            tempCoverOuterLineBoldIndex = CoverOuterLineBoldIndex

            tempCoverTitleFontNameIndex = CoverTitleFontNameIndex
            tempCoverTitleFontSizeIndex = CoverTitleFontSizeIndex
            tempCoverTitleFontBoldIndex = CoverTitleFontBoldIndex
            tempCoverTitleUnderLineIndex = CoverTitleUnderLineIndex

            tempCoverItemFontNameIndex = CoverItemFontNameIndex
            tempCoverItemFontSizeIndex = CoverItemFontSizeIndex
            tempCoverItemFontBoldIndex = CoverItemFontBoldIndex
            tempCoverItemAlignIndex = CoverItemAlignIndex
            tempCoverItemWidthIndex = CoverItemWidthIndex
            tempCoverItemUnderLineIndex = CoverItemUnderLineIndex

            tempCoverContentsFontNameIndex = CoverContentsFontNameIndex
            tempCoverContentsFontSizeIndex = CoverContentsFontSizeIndex
            tempCoverContentsFontBoldIndex = CoverContentsFontBoldIndex
            tempCoverContentsAlignIndex = CoverContentsAlignIndex
            tempCoverContentsWidthIndex = CoverContentsWidthIndex
            tempCoverContentsUnderLineIndex = CoverContentsUnderLineIndex

            tempFlagCoverPrintOrientation = FlagCoverPrintOrientation
            tempFlagStepByStepInput = m_FlagStepByStepInput

            ' The shooting-date (SATUEIBI) overlay settings, with prefix, format, blend, font and
            ' colours, are copied as scalars alongside the picture-info options.
            tempOptPicInfoIndex = m_OptPicInfoIndex
            tempOptInsertTargetIndex = m_OptInsertTargetIndex
            tempSATUEIBIFormatIndex = m_SATUEIBIFormatIndex
            tempCheckPrefixIndex = m_CheckPrefixIndex
            tempstrPrefix = m_strPrefix
            tempSATUEIBIArrangeIndex = m_SATUEIBIArrangeIndex
            tempstrFormat = m_strFormat
            tempAlphaBlend = m_AlphaBlend
            tempSATUEIBIFontNameIndex = m_SATUEIBIFontNameIndex
            tempSATUEIBIFlagFontBold = m_SATUEIBIFlagFontBold
            tempSATUEIBIFontSizeIndex = m_SATUEIBIFontSizeIndex
            tempSATUEIBIBackColorIndex = m_SATUEIBIBackColorIndex
            tempSATUEIBIFontColorIndex = m_SATUEIBIFontColorIndex

            tempFlagCommentAlign = m_FlagCommentAlign
            tempFlagTCAlternated = m_FlagTCAlternated

            ' The picture and mamezu maxima are captured with the rest so a later restore sees the
            ' limits that match the stored arrays.
            tempMaxPicNum = m_MaxPicNum
            tempMaxMamezuNum = m_MaxMamezuNum

            tempPageNumL = m_PageNumL
            tempFlagAllBKSame = m_FlagAllBKSame

            ' アルバム写真ユーザー番号定義
            If cDrawPicture.GetUbound(m_PicNumUserFormatArray, 0) >= 0 Then
                ReDim tempPicNumUserFormatArray(cDrawPicture.GetUbound(m_PicNumUserFormatArray, 0))
                For i = 0 To cDrawPicture.GetUbound(tempPicNumUserFormatArray, 0)
                    tempPicNumUserFormatArray(i) = m_PicNumUserFormatArray(i)
                Next i
            End If

            ' True is returned only after every assignment above has completed.
            Return True

        Catch ex As Exception
            ' On any exception the message is shown as a warning and False is returned. Temp
            ' variables already assigned before the failure keep their new values, so the snapshot
            ' can be partial.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Snapshots the thumbnail array into a freshly sized tempAlbumThumbBitmap of the same bound.
    ''' It is kept separate from StoreAlbumPublicVar, so a caller can store the settings without the
    ''' thumbnails.
    ''' </summary>
    Private Function StoreAlbumThumbBitmap() As Boolean

        Try

            ' Reallocating to the current bound discards the previous thumbnail snapshot and makes
            ' the two arrays the same length, so the loop cannot run past either one.
            ReDim tempAlbumThumbBitmap(cDrawPicture.GetUbound(cPublicVar.m_AlbumThumbBitmap, 0))

            Dim i As Integer
            For i = 0 To cDrawPicture.GetUbound(cPublicVar.m_AlbumThumbBitmap, 0)
                tempAlbumThumbBitmap(i) = cPublicVar.m_AlbumThumbBitmap(i)
            Next

            Return True

        Catch ex As Exception
            ' Failure is reported the same way as in StoreAlbumPublicVar, with a warning box and
            ' False; entries already copied stay in tempAlbumThumbBitmap.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

End Module
End Namespace
