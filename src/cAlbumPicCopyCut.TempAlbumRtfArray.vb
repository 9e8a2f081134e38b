' Grows the per-album temporary arrays of one album slot so they match its current picture count
' and page count. Existing entries are kept, and only the newly added slots are filled with
' defaults. Both routines use the same pattern: they read the old upper bound with GetUbound,
' apply ReDim Preserve to the new bound, and then initialise from the old bound plus one up to the
' new bound.
Option Strict Off
Option Explicit On


Namespace FreePhotomasterPro.NET
    Partial Module cAlbumPicCopyCut

        ''' <summary>
        ''' Comment and title arrays get one entry per picture (bound tKosu); header and footer
        ''' arrays get one entry per page. For example, if the comment array's upper bound is 3 and
        ''' tKosu is 6, slots 4 to 6 become empty strings and slots 0 to 3 keep their text. If tKosu
        ''' is smaller, ReDim Preserve truncates the array and the loop does not run.
        ''' </summary>
        Private Sub tempAlbumSetRTFArray(ByVal Index As Integer)

            Dim j As Integer
            Dim tKosu As Integer
            Dim VBound As Integer

            tKosu = cAlbumMultiShow.tempAlbumGetTotalKosu(Index, cAlbumMultiShow.tempAlbumTotalpageNum(Index))
            VBound = cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumRTFCommentArray(Index), 0)
            ReDim Preserve cAlbumMultiShow.tempAlbumRTFCommentArray(Index)(tKosu)
            For j = VBound + 1 To tKosu
                If j >= 0 Then
                    cAlbumMultiShow.tempAlbumRTFCommentArray(Index)(j) = String.Empty
                End If
            Next j

            VBound = cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumRTFTitleArray(Index), 0)
            ReDim Preserve cAlbumMultiShow.tempAlbumRTFTitleArray(Index)(tKosu)
            For j = VBound + 1 To tKosu
                If j >= 0 Then
                    cAlbumMultiShow.tempAlbumRTFTitleArray(Index)(j) = String.Empty
                End If
            Next j

            VBound = cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumRTFHeaderArray(Index), 0)
            ' The footer array is resized to the same bound and cleared over the header's range,
            ' so both arrays end with the same length.
            ReDim Preserve cAlbumMultiShow.tempAlbumRTFHeaderArray(Index)(cAlbumMultiShow.tempAlbumTotalpageNum(Index))
            ReDim Preserve cAlbumMultiShow.tempAlbumRTFFooterArray(Index)(cAlbumMultiShow.tempAlbumTotalpageNum(Index))
            For j = VBound + 1 To cAlbumMultiShow.tempAlbumTotalpageNum(Index)
                If j >= 0 Then
                    cAlbumMultiShow.tempAlbumRTFHeaderArray(Index)(j) = String.Empty
                    cAlbumMultiShow.tempAlbumRTFFooterArray(Index)(j) = String.Empty
                End If
            Next j

        End Sub

        ''' <summary>
        ''' The size-rate and alignment arrays are grown together from the size-rate array's old
        ''' bound. New pictures default to rate 1 and to centred horizontal and vertical alignment.
        ''' New picture-info entries start with an empty name and original path.
        ''' </summary>
        Private Sub tempAlbumSetPreservePicSizeRateArray(ByVal Index As Integer, ByVal TotalKosu As Integer)

            Dim j As Integer

            Dim VBound As Integer
            VBound = cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicSizeRates(Index), 0)
            ReDim Preserve cAlbumMultiShow.tempAlbumPicSizeRates(Index)(TotalKosu)
            ReDim Preserve cAlbumMultiShow.tempAlbumPicAlignH(Index)(TotalKosu)
            ReDim Preserve cAlbumMultiShow.tempAlbumPicAlignV(Index)(TotalKosu)
            ' This bound is read after the ReDim, so it equals TotalKosu.
            For j = VBound + 1 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicSizeRates(Index), 0)
                cAlbumMultiShow.tempAlbumPicSizeRates(Index)(j) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
                cAlbumMultiShow.tempAlbumPicAlignH(Index)(j) = mObjectCommon.nAlignH.mm_Center
                cAlbumMultiShow.tempAlbumPicAlignV(Index)(j) = mObjectCommon.nAlignV.mm_vCenter
            Next j

            VBound = cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicInfo(Index), 0)
            ReDim Preserve cAlbumMultiShow.tempAlbumPicInfo(Index)(TotalKosu)
            For j = VBound + 1 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicInfo(Index), 0)
                cAlbumMultiShow.tempAlbumPicInfo(Index)(j).PicName = String.Empty
                cAlbumMultiShow.tempAlbumPicInfo(Index)(j).PicOrgFilePath = String.Empty
            Next j

        End Sub

    End Module
End Namespace
