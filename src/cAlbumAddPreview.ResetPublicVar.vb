' Restores the album's working settings from the snapshot variables prefixed with temp so the
' album can be displayed again, and then releases the main snapshot arrays. Scalar settings are
' assigned directly. Per-picture arrays are resized to the snapshot's picture bound and per-page
' arrays to the restored page count before copying, while margin, register-word and cover arrays
' are copied into their existing storage. In mm_AlbumAdd mode it first frees the current thumbnail
' handles and deletes the current temp picture files, and at the end it also clears the layout
' name and style snapshots. ResetObject runs after every value is restored and before the snapshot
' arrays are released.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.SqlServer.Server
Imports System.Drawing.Text

Namespace FreePhotomasterPro.NET
Partial Module cAlbumAddPreview

    'アルバム再表示のためのTemp変数定義

    '変数名の先頭にTempがついているものはアルバムプレビュー専用変数

    'Index

    'まめず


    'ページ番号




    Private Sub ResetAlbumPublicVar(ByVal FlagAlbumAddPreview As EnumAddPreview)

        'アルバム再表示用にTemp変数値を元に戻す

        Dim ii, j As Integer

        ' Ubound1 holds the snapshot's picture upper bound. Every per-picture array below is
        ' resized to it, so the restored lists match the snapshot's length rather than the current
        ' one.
        Dim Ubound1 As Integer
        Dim tempFilePath As String

        ' It is read from tempPicArray before anything is resized, so the current PicArray length
        ' has no effect on the result.
        Ubound1 = GetUbound(tempPicArray, 0)


        '一時保存せずにそのまま再表示の場合

        If FlagAlbumAddPreview = EnumAddPreview.mm_AlbumAdd Then

            ' The thumbnail array is resized and overwritten further down, so in this mode the
            ' current GDI bitmap handles are released here first. Zeroing each handle marks the
            ' slot as freed.
            For ii = 0 To GetUbound(m_AlbumThumbBitmap, 0)

                ' Slots with a zero handle are skipped, so entries that never got a bitmap are not
                ' passed to DeleteObject.
                If m_AlbumThumbBitmap(ii).hBitmap <> 0 Then

                    DeleteObject(m_AlbumThumbBitmap(ii).hBitmap)
                    m_AlbumThumbBitmap(ii).hBitmap = 0

                End If

            Next

            ' The loop starts at 1, so the entry at index 0 is never deleted. MamezuPicArray is
            ' read with the same index as PicArray, so it must be at least as long as PicArray.
            For ii = 1 To GetUbound(PicArray, 0)

                ' The picture's temp copy sits directly under m_AlbumTempDataFolderPath, while its
                ' mamezu copy is placed under MamezuFolder inside that folder.
                tempFilePath = m_AlbumTempDataFolderPath & PicArray(ii)

                If File.Exists(tempFilePath) = True Then

                    ' A failed delete is swallowed, so one locked or missing file does not stop
                    ' the restore.
                    Try

                        File.Delete(tempFilePath)

                    Catch

                    End Try

                End If

                tempFilePath = m_AlbumTempDataFolderPath & MamezuFolder & MamezuPicArray(ii)

                If File.Exists(tempFilePath) = True Then

                    Try

                        File.Delete(tempFilePath)

                    Catch

                    End Try

                End If

            Next

        End If
        ' ''''''''以上''''''''

        m_FlagTYArray = tempFlagTYArray

        ' These scalars are copied back before the arrays. m_TotalpageNum in particular must be
        ' set before the per-page arrays are resized.
        m_SelectedTabNum = tempSelectedTabNum
        LastPicNum = tempLastPicNum
        m_TotalpageNum = tempTotalpageNum
        m_FlagPaperSize = tempFlagPaperSize

        ' ReDim without Preserve discards the current contents. For example, a snapshot with
        ' pictures 0 to 12 gives Ubound1 = 12, so each array gets 13 slots.
        ReDim PicArray(Ubound1)
        ReDim TitleArray(Ubound1)
        ReDim CommentArray(Ubound1)
        ReDim RTFCommentArray(Ubound1)
        ReDim RTFTitleArray(Ubound1)

        ReDim MamezuPicArray(Ubound1)
        ReDim MamezuShowArray(Ubound1)
        ReDim MamezuSizeArray(Ubound1)

        ReDim m_AlbumThumbBitmap(Ubound1)
        ReDim m_PicSizeRates(Ubound1)
        ReDim m_PicAlignH(Ubound1)
        ReDim m_PicAlignV(Ubound1)

        ReDim m_AlbumPicInfo(Ubound1)

        ' Each temp array read here must have at least Ubound1 + 1 elements, or the copy fails
        ' partway through.
        For ii = 0 To Ubound1

            PicArray(ii) = tempPicArray(ii)
            TitleArray(ii) = tempTitleArray(ii)
            CommentArray(ii) = tempCommentArray(ii)
            RTFCommentArray(ii) = tempRTFCommentArray(ii)
            RTFTitleArray(ii) = tempRTFTitleArray(ii)

            MamezuPicArray(ii) = tempMamezuPicArray(ii)
            MamezuShowArray(ii) = tempMamezuShowArray(ii)
            MamezuSizeArray(ii) = tempMamezuSizeArray(ii)

            m_PicSizeRates(ii) = tempPicSizeRates(ii)
            m_PicAlignH(ii) = tempPicAlignH(ii)
            m_PicAlignV(ii) = tempPicAlignV(ii)

            m_AlbumPicInfo(ii) = tempPicInfo(ii)

        Next

        'インデックス
        m_IndexSize = tempIndexSize
        m_IndexContents = tempIndexContents

        m_IndexFontName = tempIndexFontName
        m_IndexFontBold = tempIndexFontBold
        m_IndexFontSize = tempIndexFontSize
        m_IndexFontColorIndex = tempIndexFontColorIndex

        ' Thumbnails are copied after the index settings. From here on, the snapshot's bitmap
        ' handles are the ones held in m_AlbumThumbBitmap.
        For ii = 0 To Ubound1

            m_AlbumThumbBitmap(ii) = tempAlbumThumbBitmap(ii)

        Next

        ' The per-page arrays are sized from the m_TotalpageNum just restored. For example, a
        ' value of 5 gives indexes 0 to 5, and the temp page arrays must cover that range.
        ReDim HeaderArray(m_TotalpageNum)
        ReDim FooterArray(m_TotalpageNum)
        ReDim RTFHeaderArray(m_TotalpageNum)
        ReDim RTFFooterArray(m_TotalpageNum)
        ReDim tmPageInfo(m_TotalpageNum)

        For ii = 0 To GetUbound(HeaderArray, 0)

            HeaderArray(ii) = tempHeaderArray(ii)
            FooterArray(ii) = tempFooterArray(ii)
            RTFHeaderArray(ii) = tempRTFHeaderArray(ii)
            RTFFooterArray(ii) = tempRTFFooterArray(ii)

            tmPageInfo(ii) = tempPageInfo(ii)

        Next


        m_SelectedPicSheetNum = tempSelectedPicSheetNum
        m_FlagSelectedPaper = tempFlagSelectedPaper

        ' The margin and number-information arrays are not resized. They are filled by
        ' tempLmargin's bound, so each target must already be at least that long.
        For ii = 0 To GetUbound(tempLmargin, 0)

            Lmargin(ii) = tempLmargin(ii)
            Rmargin(ii) = tempRmargin(ii)
            Umargin(ii) = tempUmargin(ii)
            Dmargin(ii) = tempDmargin(ii)

            tmNumberInfomation(ii) = tempNumberInfomation(ii)

        Next

        m_PageNumFormat = tempPageNumFormat
        m_PageStartNum = tempPageStartNum

        OptWH = tempOptWH
        m_FlagKeisenShow = tempFlagKeisenShow
        m_FlagYohakuShow = tempFlagYohakuShow
        ' The stored value is converted to EnumShowSelect on assignment.
        m_TitleShowOneSelect = CType(tempTitleShowSelect, EnumShowSelect)
        m_CommentShowMultiSelect = tempCommentShowSelect

        For ii = 0 To GetUbound(tempShowSelectOrder, 0)

            m_ShowSelectOrder(ii) = tempShowSelectOrder(ii)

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
        ' The outer loop runs over dimension 1 and the inner loop over dimension 0. Values are
        ' written into the existing RegWordArray without resizing it.
        For ii = 0 To GetUbound(tempRegWordArray, 1)

            For j = 0 To GetUbound(tempRegWordArray, 0)
                RegWordArray(j, ii) = tempRegWordArray(j, ii)
            Next j
        Next

        ' Group names and group-list flags are each copied into existing arrays, using the bound
        ' of their own snapshot.
        For ii = 0 To GetUbound(tempRegWordGroupName, 0)

            m_RegWordGroupName(ii) = tempRegWordGroupName(ii)

        Next

        For ii = 0 To GetUbound(tempFlagGroupListShow, 0)

            m_FlagGroupListShow(ii) = tempFlagGroupListShow(ii)

        Next

        m_FlagPageFolder = tempFlagPageFolder
        m_FlagPageRoll = tempFlagPageRoll


        m_FlagShowCover = tempFlagShowCover


        LayoutType = tempLayoutType


        '表紙・目次設定の内容を戻す。
        CoverTitleIndex = tempCoverTitleIndex

        ' All three cover arrays use the bound of tempFlagCoverShowCheck, so the item-index and
        ' contents arrays must be at least as long.
        For ii = 0 To GetUbound(tempFlagCoverShowCheck, 0)

            FlagCoverShowCheck(ii) = tempFlagCoverShowCheck(ii)
            CoverItemIndex(ii) = tempCoverItemIndex(ii)
            CoverContents(ii) = tempCoverContents(ii)

        Next

        ' The candidate lists are resized to the snapshot's length, since their lengths may differ
        ' from the current ones.
        ReDim CoverTitleCandidates(GetUbound(tempCoverTitleCandidates, 0))

        For ii = 0 To GetUbound(CoverTitleCandidates, 0)

            CoverTitleCandidates(ii) = tempCoverTitleCandidates(ii)

        Next

        ReDim CoverItemCandidates(GetUbound(tempCoverItemCandidates, 0))

        For ii = 0 To GetUbound(CoverItemCandidates, 0)

            CoverItemCandidates(ii) = tempCoverItemCandidates(ii)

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

        '画像情報
        m_OptPicInfoIndex = tempOptPicInfoIndex

        m_OptInsertTargetIndex = tempOptInsertTargetIndex


        m_SATUEIBIFormatIndex = tempSATUEIBIFormatIndex

        m_CheckPrefixIndex = tempCheckPrefixIndex

        m_strPrefix = tempstrPrefix

        ' The stored index is converted to the SATUEIBIArrange type on assignment.
        m_SATUEIBIArrangeIndex = CType(tempSATUEIBIArrangeIndex, SATUEIBIArrange)

        m_strFormat = tempstrFormat

        m_AlphaBlend = tempAlphaBlend

        m_SATUEIBIFontNameIndex = tempSATUEIBIFontNameIndex
        m_SATUEIBIFlagFontBold = tempSATUEIBIFlagFontBold
        m_SATUEIBIFontSizeIndex = tempSATUEIBIFontSizeIndex
        m_SATUEIBIBackColorIndex = tempSATUEIBIBackColorIndex
        m_SATUEIBIFontColorIndex = tempSATUEIBIFontColorIndex
        m_FlagCommentAlign = tempFlagCommentAlign
        m_FlagTCAlternated = tempFlagTCAlternated
        m_MaxPicNum = tempMaxPicNum
        m_MaxMamezuNum = tempMaxMamezuNum

        m_PageNumL = tempPageNumL
        '背景の統一設定
        m_FlagAllBKSame = tempFlagAllBKSame
        ' The user format list is replaced only when the snapshot reports a bound of 0 or more.
        ' Otherwise the current m_PicNumUserFormatArray stays as it is.
        If GetUbound(tempPicNumUserFormatArray, 0) >= 0 Then

            ReDim m_PicNumUserFormatArray(GetUbound(tempPicNumUserFormatArray, 0))

            For ii = 0 To GetUbound(tempPicNumUserFormatArray, 0)

                m_PicNumUserFormatArray(ii) = tempPicNumUserFormatArray(ii)

            Next

        End If


        ' ResetObject is called only after every setting has been restored, so it works from the
        ' restored state.
        ResetObject()

        ' Only these snapshot arrays are cleared here. The scalar, margin, cover and thumbnail
        ' snapshots keep their values.
        tempPicArray = Nothing
        tempTitleArray = Nothing
        tempCommentArray = Nothing

        tempHeaderArray = Nothing
        tempFooterArray = Nothing
        tempRTFCommentArray = Nothing
        tempRTFTitleArray = Nothing
        tempRTFHeaderArray = Nothing
        tempRTFFooterArray = Nothing

        tempMamezuPicArray = Nothing
        tempMamezuShowArray = Nothing
        tempMamezuSizeArray = Nothing

        tempPicSizeRates = Nothing
        tempPicAlignH = Nothing
        tempPicAlignV = Nothing
        tempPicInfo = Nothing


        ' The layout name and style snapshots are cleared only in mm_AlbumAdd mode, which is also
        ' the mode in which the temp files were deleted above.
        If FlagAlbumAddPreview = EnumAddPreview.mm_AlbumAdd Then

            tempLayoutName = Nothing
            tempStyle = Nothing

        End If


    End Sub

End Module
End Namespace
