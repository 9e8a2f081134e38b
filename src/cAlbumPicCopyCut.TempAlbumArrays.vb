' Keeps the per-album working arrays, each selected by Index, sized to the album's pages and
' picture slots, and puts neutral values into slots that become new. Drawing objects are held in
' two parallel rows (0 and 1) per slot. Thumbnails and mamezu data are held per slot. Headers and
' footers are held per page, and picture, title and comment text per slot. Arrays grow by adding
' NKosu slots at the end, by inserting blank RTF entries after a position, or by resizing to the
' total derived from the page count.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.cGeneralFunction

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut

    '本体配列数を超えるデータを持つ配列の末尾にNKosuを追加する
    Private Sub tempAlbumExtendArray(ByVal Index As Integer, ByVal NKosu As Integer)

        ' The size is read only from row 0 of the horizontal text box array, so every array below
        ' is assumed to share that bound. Afterwards each ends at NOld + NKosu. For example, NOld
        ' = 9 and NKosu = 3 gives upper bound 12, and slots 10 to 12 are reset below.
        Dim i As Integer, j As Integer
        Dim NOld As Integer

        '現在の配列サイズ
        NOld = cDrawPicture.GetUbound(tempAlbumYokoTextBoxArray(Index)(0), 0)

        '配列を拡張
        For i = 0 To 1
            ' Each object kind keeps two rows per slot, and both rows grow together so a slot
            ' index stays valid in either.
            ReDim Preserve tempAlbumYokoTextBoxArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumTateTextBoxArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumArrowArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumEllipseArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumRectArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumLineArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumBracketsArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumCurlyBraceArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumLeftBracketArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumClipPicArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumLineBalloonArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumPolygonArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumPoleArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumGroupArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumMeasureArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumLeadArray(Index)(i)(NOld + NKosu)
            ReDim Preserve tempAlbumAddLineArray(Index)(i)(NOld + NKosu)
        Next i

        ReDim Preserve tempAlbumMamezuShowArray(Index)(NOld + NKosu)
        ReDim Preserve tempAlbumMamezuPicArray(Index)(NOld + NKosu)
        ReDim Preserve tempAlbumMamezuSizeArray(Index)(NOld + NKosu)

        ReDim Preserve tempAlbumThumbBitmap(Index)(NOld + NKosu)

        ' The size-rate data grows through its own helper, which receives the new upper bound
        ' rather than the count added.
        tempAlbumSetPreservePicSizeRateArray(Index, NOld + NKosu)

        ' Only the added slots NOld + 1 to NOld + NKosu are zeroed; slots kept by Preserve keep
        ' their values.
        For i = 0 To 1
            For j = NOld + 1 To NOld + NKosu
                tempAlbumYokoTextBoxArray(Index)(i)(j) = 0
                tempAlbumTateTextBoxArray(Index)(i)(j) = 0
                tempAlbumArrowArray(Index)(i)(j) = 0
                tempAlbumEllipseArray(Index)(i)(j) = 0
                tempAlbumRectArray(Index)(i)(j) = 0
                tempAlbumLineArray(Index)(i)(j) = 0
                tempAlbumBracketsArray(Index)(i)(j) = 0
                tempAlbumCurlyBraceArray(Index)(i)(j) = 0
                tempAlbumLeftBracketArray(Index)(i)(j) = 0
                tempAlbumClipPicArray(Index)(i)(j) = 0
                tempAlbumLineBalloonArray(Index)(i)(j) = 0
                tempAlbumPolygonArray(Index)(i)(j) = 0
                tempAlbumPoleArray(Index)(i)(j) = 0
                tempAlbumGroupArray(Index)(i)(j) = 0
                tempAlbumMeasureArray(Index)(i)(j) = 0
                tempAlbumLeadArray(Index)(i)(j) = 0
                tempAlbumAddLineArray(Index)(i)(j) = 0
            Next
        Next i

        For j = NOld + 1 To NOld + NKosu
            ' New thumbnails start with no bitmap handle and no file name; new mamezu entries
            ' start hidden, with no picture and at the large size.
            tempAlbumThumbBitmap(Index)(j).hBitmap = 0
            tempAlbumThumbBitmap(Index)(j).strFileName = String.Empty
            tempAlbumMamezuShowArray(Index)(j) = False
            tempAlbumMamezuPicArray(Index)(j) = String.Empty
            tempAlbumMamezuSizeArray(Index)(j) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
        Next j

    End Sub

    'プレビューEDIT用 xビューファイル アルバムページから
    '指定した位置に指定した個数の画像を確保する
    Private Sub tempAlbumPseudAddRTFArrayByPic(ByVal Index As Integer, ByVal NStart As Integer, _
                                    ByVal NKosu As Integer)

        ' Any run-time error in this routine is skipped and execution continues with the next
        ' statement.
        On Error Resume Next

        Dim NOld As Integer, i As Integer

        'コメントージ
        NOld = cDrawPicture.GetUbound(tempAlbumRTFCommentArray(Index), 0)

        ' The comment RTF array grows by NKosu at the end; the branch below decides whether
        ' existing comments shift or are cleared.
        ReDim Preserve tempAlbumRTFCommentArray(Index)(NOld + NKosu)

        ' When comments are not tied to picture numbers, NKosu blank entries are inserted after
        ' NStart. The tail is moved up from the end downward, so no entry is overwritten before it
        ' is copied. With NOld = 5, NKosu = 2 and NStart = 1, the new bound is 7. Entries 2 to 5
        ' move to 4 to 7, entries 2 and 3 are cleared, and 0 and 1 stay.
        If CommentIncludePicNum(tempAlbumCommentShowMultiSelect(Index)) = False Then
            For i = NOld + 1 To NOld + NKosu
                tempAlbumRTFCommentArray(Index)(i) = String.Empty
            Next i
            For i = cDrawPicture.GetUbound(tempAlbumRTFCommentArray(Index), 0) To NStart + NKosu + 1 Step -1
                tempAlbumRTFCommentArray(Index)(i) = tempAlbumRTFCommentArray(Index)(i - NKosu)
            Next i
            For i = NStart + 1 To NStart + NKosu
                tempAlbumRTFCommentArray(Index)(i) = String.Empty
            Next i
        Else
            ' Otherwise everything after NStart up to the new end is cleared instead of shifted.
            For i = NStart + 1 To cDrawPicture.GetUbound(tempAlbumRTFCommentArray(Index), 0)
                tempAlbumRTFCommentArray(Index)(i) = String.Empty
            Next i
        End If

        'タイトルージ
        NOld = cDrawPicture.GetUbound(tempAlbumRTFTitleArray(Index), 0)

        ReDim Preserve tempAlbumRTFTitleArray(Index)(NOld + NKosu)

        ' Titles follow the same insert-or-clear rule as comments, chosen by the title setting.
        If TitleIncludePicNum(tempAlbumTitleShowOneSelect(Index)) = False Then
            For i = NOld + 1 To NOld + NKosu
                tempAlbumRTFTitleArray(Index)(i) = String.Empty
            Next i

            For i = cDrawPicture.GetUbound(tempAlbumRTFTitleArray(Index), 0) To NStart + NKosu + 1 Step -1
                tempAlbumRTFTitleArray(Index)(i) = tempAlbumRTFTitleArray(Index)(i - NKosu)
            Next i
            For i = NStart + 1 To NStart + NKosu
                tempAlbumRTFTitleArray(Index)(i) = String.Empty
            Next i
        Else
            For i = NStart + 1 To cDrawPicture.GetUbound(tempAlbumRTFTitleArray(Index), 0)
                tempAlbumRTFTitleArray(Index)(i) = String.Empty
            Next i
        End If

    End Sub

    '指定した画像位置が何枚目に対応するか返す
    Private Function tempAlbumPicNumCount(ByVal Index As Integer, ByVal NStart As Integer, _
                        ByVal NEnd As Integer) As Integer

        ' Counts the slots from NStart to NEnd inclusive whose picture path is non-empty, so gaps
        ' are skipped. For example, paths "a", "", "b" give 2. If NStart is greater than NEnd, the
        ' result is 0.
        Dim i As Integer, Result As Integer

        Result = 0

        For i = NStart To NEnd
            If tempAlbumPicArray(Index)(i) <> String.Empty Then
                Result = Result + 1
            End If
        Next i

        tempAlbumPicNumCount = Result

    End Function

    ''' <summary>
    ''' Only grows: nothing happens unless the new page count is larger. OldTotalKosu must be the
    ''' old upper bound of the per-slot arrays, because the slots after it are the ones cleared.
    ''' </summary>
    Private Sub tempAlbumAddArraySizeWithPageInfo(ByVal Index As Integer, ByVal tmpNewTotalPageNum As Integer, _
        ByVal tmpOldTotalPageNum As Integer, ByVal OldTotalKosu As Integer)

        Dim tmpNewTotalKosu As Integer
        Dim i As Integer
        Dim tmppInfo As cPublicVar.PageInfo

        If tmpNewTotalPageNum <= tmpOldTotalPageNum Then Exit Sub

        ReDim Preserve tempAlbumPageInfo(Index)(tmpNewTotalPageNum)

        ' Each added page copies the page info of the old last page, so new pages take on its
        ' layout.
        tmppInfo = tempAlbumPageInfo(Index)(tmpOldTotalPageNum)
        For i = tmpOldTotalPageNum + 1 To tmpNewTotalPageNum
            tempAlbumPageInfo(Index)(i) = tmppInfo
        Next

        ' Per-page arrays end at the new page count, while per-slot arrays end at the slot total
        ' that tempAlbumGetTotalKosu gives for that count.
        tmpNewTotalKosu = tempAlbumGetTotalKosu(Index, tmpNewTotalPageNum)
        ReDim Preserve tempAlbumHeaderArray(Index)(tmpNewTotalPageNum)
        ReDim Preserve tempAlbumFooterArray(Index)(tmpNewTotalPageNum)
        ReDim Preserve tempAlbumRTFHeaderArray(Index)(tmpNewTotalPageNum)
        ReDim Preserve tempAlbumRTFFooterArray(Index)(tmpNewTotalPageNum)
        ReDim Preserve tempAlbumPicArray(Index)(tmpNewTotalKosu)
        ReDim Preserve tempAlbumTitleArray(Index)(tmpNewTotalKosu)
        ReDim Preserve tempAlbumCommentArray(Index)(tmpNewTotalKosu)

        For i = tmpOldTotalPageNum + 1 To tmpNewTotalPageNum
            tempAlbumHeaderArray(Index)(i) = String.Empty
            tempAlbumFooterArray(Index)(i) = String.Empty
            tempAlbumRTFHeaderArray(Index)(i) = String.Empty
            tempAlbumRTFFooterArray(Index)(i) = String.Empty
        Next

        For i = OldTotalKosu + 1 To tmpNewTotalKosu
            tempAlbumPicArray(Index)(i) = String.Empty
            tempAlbumTitleArray(Index)(i) = String.Empty
            tempAlbumCommentArray(Index)(i) = String.Empty
        Next

    End Sub

    ''' <summary>
    ''' Sizes the object, thumbnail and mamezu arrays to the slot total for the album's current page
    ''' count. ReDim Preserve can also shrink them, dropping slots past the new end. Unlike
    ''' tempAlbumExtendArray, new object and thumbnail slots are not reset here.
    ''' </summary>
    Private Sub tempAlbumSetAlbumObjectArray(ByVal Index As Integer)

        Dim i As Integer, j As Integer
        Dim TotalKosu As Integer
        Dim NOld As Integer

        '全ページ数から算出した総個数
        TotalKosu = tempAlbumGetTotalKosu(Index, tempAlbumTotalpageNum(Index))

        '配列を拡張
        For i = 0 To 1
            ReDim Preserve tempAlbumYokoTextBoxArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumTateTextBoxArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumArrowArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumEllipseArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumRectArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumLineArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumBracketsArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumCurlyBraceArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumLeftBracketArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumClipPicArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumLineBalloonArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumPolygonArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumPoleArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumGroupArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumMeasureArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumLeadArray(Index)(i)(TotalKosu)
            ReDim Preserve tempAlbumAddLineArray(Index)(i)(TotalKosu)
        Next i

        ReDim Preserve tempAlbumThumbBitmap(Index)(TotalKosu)

        tempAlbumSetPreservePicSizeRateArray(Index, TotalKosu)

        '取りあえず何もデータを持たない

        NOld = cDrawPicture.GetUbound(tempAlbumMamezuShowArray(Index), 0)

        ' The show and picture arrays share the NOld read from the show array, and only the show
        ' flags of new slots are set to False.
        ReDim Preserve tempAlbumMamezuShowArray(Index)(TotalKosu)
        ReDim Preserve tempAlbumMamezuPicArray(Index)(TotalKosu)

        For j = NOld + 1 To cDrawPicture.GetUbound(tempAlbumMamezuShowArray(Index), 0)
            tempAlbumMamezuShowArray(Index)(j) = False
        Next j

        ' The size array's old bound is read separately, so its new slots get MM_Large even if its
        ' length differed from the show array. If TotalKosu is not above NOld, the loop runs zero
        ' times.
        NOld = cDrawPicture.GetUbound(tempAlbumMamezuSizeArray(Index), 0)

        ReDim Preserve tempAlbumMamezuSizeArray(Index)(TotalKosu)

        For i = NOld + 1 To cDrawPicture.GetUbound(tempAlbumMamezuSizeArray(Index), 0)
            tempAlbumMamezuSizeArray(Index)(i) = EnumMamezuSize.MM_Large
        Next i

    End Sub

End Module
End Namespace
