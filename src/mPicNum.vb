' Builds and renumbers the photo-number, file-name, date and geo text for each album slot's title
' and comment, held in TitleArray, CommentArray and their RTF twins. A number is written as
' m_strPicNumFormatLeft, then the number, then m_strPicNumFormatRight. Renumbering finds the old
' token with GetPicNumFormat and replaces the first match. Only slots that hold a picture in
' PicArray and are not flagged FlagExcludePicNum are counted. The module fields carry the edited
' album's display options and are read throughout. Many editing routines finish with
' GroupSeriesPicNumArrayRefresh, which carries numbering across album tabs in series mode and
' repaints the visible boxes.
Option Explicit On
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Drawing.Printing
Namespace FreePhotomasterPro.NET
Module mPicNum
    '２０１０．７．２９　写真番号設定時のシリーズ番号対応への改修開始
    Public m_TitleShowOneSelect As EnumShowSelect     'タイトル欄表示方法オプション設定値取得用

    ''' <summary>
    ''' Bit set built from EnumShowSelect: either one of the single choices 0 to 3, or an Or of
    ''' mm_FileName, mm_SATUEIBI, mm_PicNum, mm_IDOKEIDO and mm_Direction. For example 4 Or 16 = 20
    ''' makes FileNameInclude and CommentShowSelectIncludePicNum True while SATUEIBIInclude stays
    ''' False. The value 0 (mm_UserInput) makes the comment builders here return without building.
    ''' </summary>
    Public m_CommentShowMultiSelect As Integer  'コメント欄表示方法オプション設定値取得用

    Private Const emNum As Integer = 5

    ''' <summary>
    ''' The upper bound is the largest EnumShowSelectOrder value (4), giving five slots. Each slot
    ''' holds an EnumShowSelectOrder that CommentShowMultiSelect uses as an index into its pieces
    ''' array, so slot 0 decides which piece comes first in a built comment.
    ''' </summary>
    Public m_ShowSelectOrder(GetMaxEnumShowSelectOrder(GetType(EnumShowSelectOrder))) As EnumShowSelectOrder     'タイトル欄及びコメント欄の表示順設定値取得用 　配列

    ''' <summary>
    ''' MM_StartNum numbers the edited album on its own from m_PicStartNum. MM_SeriesNum makes
    ''' TitleTextShowChange and CommentTextShowChange return at once, lets
    ''' GroupSeriesPicNumArrayRefresh continue the count from tab to tab, and changes how
    ''' PicNumIncluded recognises an existing number.
    ''' </summary>
    Public m_StartNumKind As EnumStartNumKind = EnumStartNumKind.MM_StartNum

    ''' <summary>
    ''' GetFileName keeps the extension only when this is 1; any other value strips it.
    ''' </summary>
    Public m_FileExtention As Integer           '拡張子取得オプション設定値取得用

    ''' <summary>
    ''' Selects one of the six layouts in GetDateTime (0 to 5); any other value produces an empty
    ''' date string.
    ''' </summary>
    Public m_PictureDateFormat As Integer       '日付の取得フォーマット設定値取得用

    ''' <summary>
    ''' When True, GetDateTime puts m_strDatePrefix in front of each date it formats; when False the
    ''' prefix is ignored even if it is set.
    ''' </summary>
    Public m_FlagDatePrefix As Boolean          '日付頭につけるテキストフラグ設定値　　　　　　　　　取得用

    Public m_strDatePrefix As String            '日付頭につけるテキスト

    ''' <summary>
    ''' Text placed before the number in each photo-number token; together with
    ''' m_strPicNumFormatRight it is also the pattern GetPicNumFormat searches for, so tokens
    ''' written with another Left are not found by the renumbering routines.
    ''' </summary>
    Public m_strPicNumFormatLeft As String      '写真番号書式データ設定値取得用

    ''' <summary>
    ''' Text placed after the number; when it is empty, GetPicNumFormat ends the number at the first
    ''' space or, failing that, at the first line feed.
    ''' </summary>
    Public m_strPicNumFormatRight As String     '写真番号書式データ　設定値　取得用

    ''' <summary>
    ''' First number handed out. Counters start at m_PicStartNum - 1 and are incremented before use,
    ''' so with 10 here the first numbered photo gets 10.
    ''' </summary>
    Public m_PicStartNum As Integer             '写真番号開始番号　　設定値　　取得用

    Public m_PicNumFormat As Integer            '写真番号用日付の取得フォーマット設定値取得用　アルファベット

    Public Enum EnumStartNumKind
        MM_StartNum = 0 '連番
        MM_SeriesNum = 1 'シリーズ番号
    End Enum

    ''' <summary>
    ''' Values 0 to 3 are exclusive choices tested with =, while 4, 8, 16, 32 and 64 are single bits
    ''' tested with And. This is why the Include helpers test both forms: mm_OnlyPicNum (3) And
    ''' mm_PicNum (16) is 0, so 3 needs its own equality check.
    ''' </summary>
    Public Enum EnumShowSelect As Integer
        mm_UserInput = 0
        mm_OnlyFileName = 1
        mm_OnlySATUEIBI = 2
        mm_OnlyPicNum = 3
        mm_FileName = 4
        mm_SATUEIBI = 8
        mm_PicNum = 16
        mm_IDOKEIDO = 32
        mm_Direction = 64
    End Enum

    ''' <summary>
    ''' Each value is used directly as an index into CommentShowMultiSelect's pieces array, which,
    ''' like m_ShowSelectOrder, is sized from the largest value here through
    ''' GetMaxEnumShowSelectOrder; the pieces are filled at the fixed indices 0 to 4 that match
    ''' these members.
    ''' </summary>
    Public Enum EnumShowSelectOrder As Integer
        mm_FileName = 0
        mm_SATUEIBI = 1
        mm_PicNum = 2
        mm_IDOKEIDO = 3
        mm_Direction = 4
    End Enum

    ''' <summary>
    ''' Counts the numbered photos of the stored album at Index: slots from 1 to the album's total
    ''' that hold a picture name and whose FlagExcludePicNum is False. GroupSeriesPicNumArrayRefresh
    ''' adds this to the album's start number minus one to find the last number that album used. For
    ''' example, start 5 with 3 counted gives 7, so the next series album begins at 8.
    ''' </summary>
    Private Function GettempAlbumPicNumCount(ByVal Index As Integer) As Integer
        Dim i As Integer
        Dim tempTotalpageNum As Integer
        Dim tempTotalKosu As Integer
        tempTotalpageNum = tempAlbumTotalpageNum(Index)
        tempTotalKosu = tempAlbumGetTotalKosu(Index, tempTotalpageNum)
        GettempAlbumPicNumCount = 0
        ' Slots are 1-based in every loop of this module; slot 0 is never counted.
        For i = 1 To tempTotalKosu
            If tempAlbumPicArray(Index)(i) <> String.Empty AndAlso i <= GetUbound(tempAlbumPicInfo(Index), 0) Then
                If tempAlbumPicInfo(Index)(i).FlagExcludePicNum = False Then
                    GettempAlbumPicNumCount = GettempAlbumPicNumCount + 1
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' A stored album joins the cross-tab series only when it shows numbers in its comment or title
    ''' (as judged by CommentIncludePicNum and TitleIncludePicNum) and its start kind is
    ''' MM_SeriesNum. A series album that shows no numbers is handled like a non-series one.
    ''' </summary>
    Private Function IsGroupSeriesNum(ByVal Index As Integer) As Boolean
        If (CommentIncludePicNum(tempAlbumCommentShowMultiSelect(Index)) Or TitleIncludePicNum(tempAlbumTitleShowOneSelect(Index))) AndAlso tempAlbumStartNumKind(Index) = EnumStartNumKind.MM_SeriesNum Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same test as IsGroupSeriesNum, but applied to the edited album, whose options
    ''' GroupSeriesPicNumArrayRefresh reads from the module fields rather than from the tempAlbum
    ''' arrays.
    ''' </summary>
    Private Function IsSelectedGroupSeriesNum() As Boolean
        If (CommentIncludePicNum(m_CommentShowMultiSelect) Or TitleIncludePicNum(m_TitleShowOneSelect)) AndAlso m_StartNumKind = EnumStartNumKind.MM_SeriesNum Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Walks the album tabs from left to right and renumbers the series albums so their numbers
    ''' continue from the previous tab. IntWk6 carries the last title number and IntWk7 the last
    ''' comment number; they advance independently because a photo can carry a number in one field
    ''' only. The edited album is read from the live arrays and module fields, other albums from the
    ''' tempAlbum arrays indexed through GetAlbumIndex. Non-series albums are never rewritten; they
    ''' only reseed the counters when the next tab is a series album. On Error Resume Next skips any
    ''' failing step, so the cursor is still restored.
    ''' </summary>
    Public Sub GroupSeriesPicNumArrayRefresh()  '20101001
        Dim FlagTitleChange As Boolean
        Dim FlagCommentChange As Boolean
        Dim i As Integer
        Dim IntWk4 As Integer
        Dim intWk5 As Integer
        Dim IntWk6 As Integer
        Dim IntWk7 As Integer
        Dim IntWk8 As Integer
        Dim IntWk9 As Integer
        Dim tempIndex As Integer
        Dim tempAlbumIndex As Integer
        Dim tempPicStartNum As Integer
        Dim tempAlbumbow As Integer
        Dim strPicNumFormatLeftTemp As String
        Dim strPicNumFormatRightTemp As String
        Dim strTxt As String
        Dim strTmpText As String
        FlagTitleChange = False
        FlagCommentChange = False
        ' Index of the album being edited; each tab's index is compared with it to choose between
        ' live and stored data.
        tempAlbumIndex = GetAlbumIndex(m_AlbumTabIndex)
        '連番設定対象の先頭の写真番号を設定する
        '総ページ数に対し、アルバム画面の総写真数を設定する。
        On Error Resume Next
        ' Seeds both counters from the first tab's start number minus one; for example, start 1
        ' gives 0, so the first series photo becomes 1. The live m_PicStartNum is used when the
        ' first tab is the edited album.
        i = GetAlbumIndex(0)
        If i = tempAlbumIndex Then
            tempPicStartNum = m_PicStartNum
        Else
            tempPicStartNum = tempAlbumPicStartNum(i)
        End If
        IntWk6 = tempPicStartNum - 1
        IntWk7 = tempPicStartNum - 1
        m_AlbumForm.Cursor = Cursors.WaitCursor

        For tempAlbumbow = 0 To m_AlbumTabNum - 1
            i = GetAlbumIndex(tempAlbumbow)
            If i <> tempAlbumIndex Then
                If IsGroupSeriesNum(i) = False Then
                    ' A non-series album matters only when a series album follows it, because it
                    ' must hand over where numbering stands. If it shows numbers itself, counting
                    ' continues after its last one (its count plus its start minus one); otherwise
                    ' the counters restart at the following album's own start minus one. Example:
                    ' this album starts at 1 with 4 numbered photos, so the next series album
                    ' begins at 5.
                    If tempAlbumbow < (m_AlbumTabNum - 1) Then
                    IntWk9 = GetAlbumIndex(tempAlbumbow + 1)
                    If IntWk9 <> tempAlbumIndex Then
                        ' The next album's index is checked against tempAlbumStartNumKind's bound
                        ' before IsGroupSeriesNum reads the stored arrays with it.
                        If IntWk9 < GetUbound(tempAlbumStartNumKind, 0) Then
                            If IsGroupSeriesNum(IntWk9) Then
                                If CommentIncludePicNum(tempAlbumCommentShowMultiSelect(i)) Or TitleIncludePicNum(tempAlbumTitleShowOneSelect(i)) Then
                                    IntWk6 = GettempAlbumPicNumCount(i) + tempAlbumPicStartNum(i) - 1
                                Else
                                    IntWk6 = tempAlbumPicStartNum(IntWk9) - 1
                                End If
                                IntWk7 = IntWk6
                            End If
                        End If
                    Else
                        ' The following tab is the edited album, so its series status and start
                        ' number come from the module fields instead of the stored arrays.
                        If IsSelectedGroupSeriesNum() Then
                            If CommentIncludePicNum(tempAlbumCommentShowMultiSelect(i)) Or TitleIncludePicNum(tempAlbumTitleShowOneSelect(i)) Then
                                IntWk6 = GettempAlbumPicNumCount(i) + tempAlbumPicStartNum(i) - 1
                            Else
                                IntWk6 = m_PicStartNum - 1
                            End If
                            IntWk7 = IntWk6
                        End If
                    End If
                    End If

                Else
                    ' A stored series album: each numbered photo's title (only in mm_OnlyPicNum
                    ' title mode) and comment (when the comment shows numbers) gets the next
                    ' counter value, written with this album's own format strings.
                    If i <= GetUbound(tempAlbumTotalpageNum, 0) Then
                        IntWk9 = tempAlbumGetTotalKosu(i, tempAlbumTotalpageNum(i))
                        strPicNumFormatLeftTemp = tempAlbumstrPicNumFormatLeft(i)
                        strPicNumFormatRightTemp = tempAlbumstrPicNumFormatRight(i)
                        For intWk5 = 1 To IntWk9
                            If intWk5 <= GetUbound(tempAlbumPicInfo(i), 0) Then
                                If tempAlbumPicInfo(i)(intWk5).FlagExcludePicNum = False Then
                                    If intWk5 <= GetUbound(tempAlbumPicArray(i), 0) Then
                                        If tempAlbumPicArray(i)(intWk5) <> String.Empty Then
                                            If tempAlbumTitleShowOneSelect(i) = EnumShowSelect.mm_OnlyPicNum Then
                                                If intWk5 <= GetUbound(tempAlbumTitleArray(i), 0) Then
                                                    strTxt = tempAlbumTitleArray(i)(intWk5)
                                                    IntWk4 = IntWk6 + 1
                                                    ' GetstrFormatRenewalText returns empty only for
                                                    ' empty text, so an empty title uses no number.
                                                    ' Non-empty text advances the counter even when it
                                                    ' holds no token to replace.
                                                    strTmpText = GetstrFormatRenewalText(strTxt, strPicNumFormatLeftTemp, strPicNumFormatRightTemp, IntWk4)
                                                    If strTmpText <> String.Empty Then
                                                        IntWk6 = IntWk6 + 1
                                                        tempAlbumTitleArray(i)(intWk5) = strTmpText
                                                        ' The RTF copy is cleared so that it no longer holds
                                                        ' text built around the old number.
                                                        tempAlbumRTFTitleArray(i)(intWk5) = String.Empty
                                                    End If
                                                End If
                                            End If
                                            ' Comment numbering runs for mm_OnlyPicNum or when bit
                                            ' mm_PicNum is set, the same test as
                                            ' CommentShowSelectIncludePicNum but on this album's
                                            ' stored setting.
                                            If tempAlbumCommentShowMultiSelect(i) = EnumShowSelect.mm_OnlyPicNum Or (tempAlbumCommentShowMultiSelect(i) And EnumShowSelect.mm_PicNum) Then
                                                If intWk5 <= GetUbound(tempAlbumCommentArray(i), 0) Then
                                                    strTxt = tempAlbumCommentArray(i)(intWk5)
                                                    IntWk4 = IntWk7 + 1
                                                    strTmpText = GetstrFormatRenewalText(strTxt, strPicNumFormatLeftTemp, strPicNumFormatRightTemp, IntWk4)
                                                    If strTmpText <> String.Empty Then
                                                        IntWk7 = IntWk7 + 1
                                                        tempAlbumCommentArray(i)(intWk5) = strTmpText
                                                        tempAlbumRTFCommentArray(i)(intWk5) = String.Empty
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            ElseIf Not IsSelectedGroupSeriesNum() Then
                ' The edited album is not a series album. Like stored non-series albums, it only
                ' reseeds the counters for a following series album, here counting its photos with
                ' PicNumCount over the live arrays.
                If tempAlbumbow < (m_AlbumTabNum - 1) Then
                    IntWk9 = GetAlbumIndex(tempAlbumbow + 1)
                    If IntWk9 < GetUbound(tempAlbumStartNumKind, 0) Then
                        If IsGroupSeriesNum(IntWk9) Then
                            If CommentIncludePicNum(m_CommentShowMultiSelect) Or TitleIncludePicNum(m_TitleShowOneSelect) Then
                                IntWk6 = PicNumCount(1, GetTotalKosu(m_TotalpageNum)) + m_PicStartNum - 1
                            Else
                                IntWk6 = m_PicStartNum - 1
                            End If
                            IntWk7 = IntWk6
                        End If
                    End If
                End If
            Else
                ' The edited album is a series album: the same renumbering as for stored albums,
                ' but on the live arrays. FlagTitleChange and FlagCommentChange record whether the
                ' visible boxes need repainting afterwards.
                IntWk9 = GetTotalKosu(m_TotalpageNum)
                strPicNumFormatLeftTemp = m_strPicNumFormatLeft
                strPicNumFormatRightTemp = m_strPicNumFormatRight
                For intWk5 = 1 To IntWk9
                    If intWk5 <= GetUbound(m_AlbumPicInfo, 0) Then
                        If m_AlbumPicInfo(intWk5).FlagExcludePicNum = False Then
                            If intWk5 <= GetUbound(PicArray, 0) Then
                                If PicArray(intWk5) <> String.Empty Then
                                    If m_TitleShowOneSelect = EnumShowSelect.mm_OnlyPicNum Then
                                        If intWk5 <= GetUbound(TitleArray, 0) Then
                                            strTxt = TitleArray(intWk5)
                                            IntWk4 = IntWk6 + 1
                                            strTmpText = GetstrFormatRenewalText(strTxt, strPicNumFormatLeftTemp, strPicNumFormatRightTemp, IntWk4)
                                            If strTmpText <> String.Empty Then
                                                IntWk6 = IntWk6 + 1
                                                TitleArray(intWk5) = strTmpText
                                                RTFTitleArray(intWk5) = String.Empty
                                                FlagTitleChange = True
                                                'キャプション欄の写真番号が付加された文字列で更新
                                            End If
                                        End If
                                    End If
                                    If m_CommentShowMultiSelect = EnumShowSelect.mm_OnlyPicNum Or (m_CommentShowMultiSelect And EnumShowSelect.mm_PicNum) Then
                                        If intWk5 <= GetUbound(CommentArray, 0) Then
                                            strTxt = CommentArray(intWk5)
                                            IntWk4 = IntWk7 + 1
                                            strTmpText = GetstrFormatRenewalText(strTxt, strPicNumFormatLeftTemp, strPicNumFormatRightTemp, IntWk4)
                                            If strTmpText <> String.Empty Then
                                                IntWk7 = IntWk7 + 1
                                                CommentArray(intWk5) = strTmpText
                                                RTFCommentArray(intWk5) = String.Empty
                                                FlagCommentChange = True
                                                'コメント欄の写真番号が付加された文字列で更新
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

            End If
        Next
        ' Repainting waits until every tab has been processed and covers only the field of the
        ' edited album that changed; the thumbnail form, if shown, refreshes its own text.
        If FlagTitleChange = True Then
            Call TitleRefresh()
        End If
        If FlagCommentChange = True Then
            Call CommentRefresh()
        End If
        If IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.TextRefresh()
        End If
        m_AlbumForm.Cursor = Cursors.Default
    End Sub

    '20101008
    Private Function GetstrFormatRenewalText(ByVal strText As String, ByVal strFormatLeft As String, ByVal strFormatRight As String, ByVal tmpPicNum As Integer) As String
        ' Swaps the first photo-number token in strText for Left & tmpPicNum & Right. The old
        ' token is rebuilt by GetPicNumFormat, so with Left "No." and Right "" the text "No.7
        ' bridge" yields the token "No.7" and, for 3, becomes "No.3 bridge". Text with no token
        ' comes back unchanged. Empty text returns empty, which the caller reads as nothing to
        ' number.
        Dim tmpOldPicNumFormat As String
        Dim tmpNewPicNumFormat As String
        Dim tmpSpace As String

        tmpSpace = String.Empty

        If strText <> String.Empty Then
            tmpOldPicNumFormat = GetPicNumFormat(strText, strFormatLeft, strFormatRight, tmpSpace)
            If tmpOldPicNumFormat <> String.Empty Then
                ' Replace with a count of 1 changes only the first match, so a second copy of the
                ' same token later in the text is kept.
                tmpNewPicNumFormat = Replace(strText, tmpOldPicNumFormat, strFormatLeft & tmpPicNum & strFormatRight, , 1)
            Else
                tmpNewPicNumFormat = strText
            End If
            GetstrFormatRenewalText = tmpNewPicNumFormat
        Else
            GetstrFormatRenewalText = String.Empty
        End If

    End Function

    ''' <summary>
    ''' Copies the part of TitleArray that belongs to the page or spread on screen into the ExTitle
    ''' boxes through VerticalAlignment, then calls ShowExPicNum. IntWk3 is the array offset before
    ''' the first slot shown (GetTotalKosu of the preceding page), IntWk is the first box used, and
    ''' IntWk4 is the number of slots painted.
    ''' </summary>
    Public Sub TitleRefresh()
        Dim i As Integer
        Dim IntWk As Integer
        Dim IntWk2 As Integer
        Dim IntWk3 As Integer    'タイトル欄の1ページの総枚数
        Dim IntWk4 As Integer
        Dim tmpNextKosu As Integer
        Dim tmpTotalKosu As Integer
        Dim strTxt As String
        On Error Resume Next
        ' Nothing is painted when the single-page layout is on page 0 or the spread layout is on
        ' page -2.
        If LayoutType = LayoutPage.SinglePage Then
            If m_PageNumL = 0 Then Exit Sub
        ElseIf m_PageNumL = -2 Then
            Exit Sub
        End If
        tmpNextKosu = 0
        tmpTotalKosu = GetKosu(m_PageNumL)
        If LayoutType = LayoutPage.SinglePage Then
            IntWk3 = GetTotalKosu(m_PageNumL - 1)
            IntWk = 0
            IntWk4 = tmpTotalKosu
        Else
            ' Spread layout. On page 0 the left side gets no slots, so slots 1 onward go into
            ' boxes starting after GetKosu(0) boxes; on the last page only that page is drawn;
            ' otherwise both facing pages are drawn. For example, with GetTotalKosu(1) = 8 and
            ' GetKosu of pages 2 and 3 each 4, slots 9 to 16 go to boxes 0 to 7.
            tmpNextKosu = GetKosu(m_PageNumL + 1)
            Select Case m_PageNumL
                Case 0
                    IntWk3 = 0
                    IntWk = tmpTotalKosu
                    IntWk4 = tmpNextKosu
                Case m_TotalpageNum
                    IntWk3 = GetTotalKosu(m_PageNumL - 1)
                    IntWk = 0
                    IntWk4 = tmpTotalKosu
                Case Else
                    IntWk3 = GetTotalKosu(m_PageNumL - 1)
                    IntWk = 0
                    IntWk4 = tmpTotalKosu + tmpNextKosu
            End Select
        End If
        ' TitleArray and RTFTitleArray are grown together so slot IntWk3 + i can always be read;
        ' slots beyond the last box are skipped rather than painted.
        For i = 1 To IntWk4
            If IntWk3 + i > GetUbound(TitleArray, 0) Then
                ReDim Preserve TitleArray(IntWk3 + i)
                ReDim Preserve RTFTitleArray(IntWk3 + i)
            End If
            If i - 1 + IntWk <= GetUbound(m_AlbumForm.ExTitle, 0) Then
                strTxt = TitleArray(IntWk3 + i)
                Call VerticalAlignment(strTxt, m_AlbumForm.ExTitle(i - 1 + IntWk), i - 1 + IntWk, TextBoxType.TitleType, -1, True)
            End If
        Next i
        Call ShowExPicNum()
    End Sub

    ''' <summary>
    ''' Uses the same slot-to-box mapping as TitleRefresh, applied to CommentArray and the ExComment
    ''' boxes; the last VerticalAlignment argument is False here, where TitleRefresh passes True.
    ''' </summary>
    Public Sub CommentRefresh()
        Dim i As Integer
        Dim IntWk As Integer
        Dim IntWk2 As Integer
        Dim IntWk3 As Integer
        Dim IntWk4 As Integer
        Dim tmpNextKosu As Integer
        Dim tmpTotalKosu As Integer
        Dim strTxt As String
        On Error Resume Next
        If LayoutType = LayoutPage.SinglePage Then
            If m_PageNumL = 0 Then Exit Sub
        ElseIf m_PageNumL = -2 Then
            Exit Sub
        End If
        '枚数取得
        tmpNextKosu = 0
        tmpTotalKosu = GetKosu(m_PageNumL)
        If LayoutType = LayoutPage.SinglePage Then
            IntWk3 = GetTotalKosu(m_PageNumL - 1)
            IntWk = 0
            IntWk4 = tmpTotalKosu
        Else

            tmpNextKosu = GetKosu(m_PageNumL + 1)
            Select Case m_PageNumL
                Case 0
                    IntWk3 = 0
                    IntWk = tmpTotalKosu
                    IntWk4 = tmpNextKosu
                Case m_TotalpageNum
                    IntWk3 = GetTotalKosu(m_PageNumL - 1)
                    IntWk = 0
                    IntWk4 = tmpTotalKosu
                Case Else
                    IntWk3 = GetTotalKosu(m_PageNumL - 1)
                    IntWk = 0
                    IntWk4 = tmpTotalKosu + tmpNextKosu
            End Select
        End If

        ' CommentArray and RTFCommentArray are extended in step so they keep the same upper bound.
        For i = 1 To IntWk4
            If IntWk3 + i > GetUbound(CommentArray, 0) Then
                ReDim Preserve CommentArray(IntWk3 + i)
                ReDim Preserve RTFCommentArray(IntWk3 + i)
            End If
            If i - 1 + IntWk <= GetUbound(m_AlbumForm.ExComment, 0) Then
                strTxt = CommentArray(IntWk3 + i)
                Call VerticalAlignment(strTxt, m_AlbumForm.ExComment(i - 1 + IntWk), i - 1 + IntWk, TextBoxType.CommentType, -1, False)
            End If
        Next i
        Call ShowExPicNum()
    End Sub

    ''' <summary>
    ''' Puts the selected photo back into numbering for the field m_PHFTCSelect names. All text of
    ''' that field from the selected slot to the last slot is erased, not only the selected one, so
    ''' the rebuild from the temp folder refills those slots with fresh values. Slots before it keep
    ''' their text, since including a later photo does not change their numbers.
    ''' </summary>
    Public Sub IncludePicNum()
        Dim SPNWk As Integer
        Dim I As Integer
        Dim I2 As Integer
        Dim I6 As Integer              'タイトル欄、コメント欄のアレイ消去用
        ' I2 is the last slot of the whole album and ends both the erase range and the rebuild
        ' range.
        I2 = GetTotalKosu(m_TotalpageNum)   '総ページ中の総枚数を取得
        System.Windows.Forms.Application.DoEvents()
        ' The flag is cleared before the rebuild because PicNumCount and the builders skip any
        ' slot that is still marked as excluded.
        If m_SelectedPicNum <= GetUbound(m_AlbumPicInfo, 0) Then
            m_AlbumPicInfo(m_SelectedPicNum).FlagExcludePicNum = False
            If m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                If m_SelectedPicNum <= GetUbound(TitleArray, 0) Then
                    For I6 = m_SelectedPicNum To I2
                        TitleArray(I6) = String.Empty
                        RTFTitleArray(I6) = String.Empty
                    Next
                    '========================================
                    TitleShowSelectChangeFromTemp(I2)
                    ' The series pass runs before TitleRefresh so the boxes show text that already
                    ' includes any cross-tab renumbering.
                    Call GroupSeriesPicNumArrayRefresh()
                    Call TitleRefresh()
                    System.Windows.Forms.MessageBox.Show("この写真を写真番号(連番入力)の対象に設定しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    'タイトル欄の写真番号が付加された文字列で更新
                End If
            ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
                If m_SelectedPicNum <= GetUbound(CommentArray, 0) Then
                    For I6 = m_SelectedPicNum To I2
                        CommentArray(I6) = String.Empty
                        RTFCommentArray(I6) = String.Empty
                    Next
                    CommentShowSelectChangeFromTemp(I2)
                    Call GroupSeriesPicNumArrayRefresh()
                    Call CommentRefresh()
                    System.Windows.Forms.MessageBox.Show("この写真を写真番号(連番入力)の対象に設定しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    'コメント欄の写真番号が付加された文字列で更新
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the selected photo out of numbering: it flags the photo, strips its number token, then
    ''' shifts each later number down by one with TCPicNumChange before the series pass and the
    ''' repaint. The flag must be set first, because TCPicNumChange counts the photos before its
    ''' range with PicNumCount, and that count must no longer include the selected photo.
    ''' </summary>
    Public Sub ExcludePicNum()
        Dim SPNWk As Integer
        Dim I As Integer
        Dim I2 As Integer
        Dim I6 As Integer              'タイトル欄、コメント欄のアレイ消去用
        SPNWk = PicNumCount(1, m_SelectedPicNum - 1)               '選択画像が連番中で何番目に選択されているか知る。
        I2 = GetTotalKosu(m_TotalpageNum)   '総ページ中の総枚数を取得
        System.Windows.Forms.Application.DoEvents()
        If m_SelectedPicNum <= GetUbound(m_AlbumPicInfo, 0) Then
            m_AlbumPicInfo(m_SelectedPicNum).FlagExcludePicNum = True

            If m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                If m_SelectedPicNum <= GetUbound(TitleArray, 0) Then
                    '========================================
                    '対象の写真及び選択写真から後の連番を振り直して更新　その前に現在のフォーマット文字列を削除する
                    Call PicNumRemove(m_SelectedPicNum, m_SelectedPicNum, m_strPicNumFormatLeft, m_strPicNumFormatRight, False)
                    ' Example: numbers 1 to 5 and slot 3 is excluded, so slot 3 loses its token
                    ' and slots 4 and 5 become 3 and 4.
                    Call TCPicNumChange(m_SelectedPicNum + 1, I2, False)
                    Call GroupSeriesPicNumArrayRefresh()
                    Call TitleRefresh()
                    'タイトル欄の写真番号が付加された文字列で更新
                    System.Windows.Forms.MessageBox.Show("この写真を写真番号(連番入力)の対象外に設定しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                End If
            ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
                If m_SelectedPicNum <= GetUbound(CommentArray, 0) Then
                    '========================================
                    '対象の写真及び選択写真から後の連番を振り直して更新　その前に現在のフォーマット文字列を削除する
                    Call PicNumRemove(m_SelectedPicNum, m_SelectedPicNum, m_strPicNumFormatLeft, m_strPicNumFormatRight, True)
                    Call TCPicNumChange(m_SelectedPicNum + 1, I2, True)
                    Call GroupSeriesPicNumArrayRefresh()
                    Call CommentRefresh()
                    'コメント欄の写真番号が付加された文字列で更新
                    System.Windows.Forms.MessageBox.Show("この写真を写真番号(連番入力)の対象外に設定しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the gap left by an excluded photo in slots NStart to NEnd of the title (CP False) or
    ''' the comment (CP True). For each numbered photo it looks for the token one higher than the
    ''' photo's new number and replaces it with the new number. A slot whose text lacks that exact
    ''' token is left as is, but it still takes a number.
    ''' </summary>
    Private Sub TCPicNumChange(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal CP As Boolean)   'CP は、0:タイトルの場合　1: コメントの場合

        Dim i As Integer, IntWk As Integer, IntWk2 As Integer
        Dim strOldFormat As String, strNewFormat As String, strTxt As String
        Dim strNewText As String
        Dim tmpPicNum As Integer        'タイトル欄に追記する写真番号　31314
        tmpPicNum = 0
        On Error Resume Next
        ' The counter starts at the count of numbered photos before NStart plus the start number
        ' minus one. For example, start 1 with two numbered photos before slot 4 gives 2, so slot
        ' 4 gets 3 in place of its old 4.
        tmpPicNum = PicNumCount(1, NStart - 1) + m_PicStartNum - 1
        For i = NStart To NEnd
            '==================================
            If i <= GetUbound(m_AlbumPicInfo, 0) Then
                If Not m_AlbumPicInfo(i).FlagExcludePicNum Then
                    If CP = False Then
                        strTxt = TitleArray(i)
                    Else
                        strTxt = CommentArray(i)
                    End If
                    ' Text that is Nothing is skipped without taking a number, and so is a slot
                    ' with no picture.
                    If Not strTxt Is Nothing Then
                        If PicArray(i) <> String.Empty Then
                            '写真が貼ってあるなら '前の写真数
                            tmpPicNum = tmpPicNum + 1
                            If strTxt <> String.Empty Then
                                strNewFormat = m_strPicNumFormatLeft & (tmpPicNum + 1).ToString & m_strPicNumFormatRight
                                IntWk = strTxt.IndexOf(strNewFormat)
                                If IntWk >= 0 Then
                                    strOldFormat = m_strPicNumFormatLeft & tmpPicNum.ToString & m_strPicNumFormatRight
                                    strNewText = Replace(strTxt, strNewFormat, strOldFormat, , 1)
                                    If CP = False Then
                                        TitleArray(i) = strNewText
                                        RTFTitleArray(i) = String.Empty
                                        ' SetNonStandardText rebuilds the RTF copy that was just
                                        ' cleared, but only when CheckShiftJIS rejects the text.
                                        Call SetNonStandardText(TitleArray(i), i, True)
                                    Else
                                        CommentArray(i) = strNewText
                                        RTFCommentArray(i) = String.Empty
                                        Call SetNonStandardText(CommentArray(i), i, False)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Returns the largest numeric value of the given Integer-based enum, which is 4 for
    ''' EnumShowSelectOrder. It runs when the module's fields are initialised, to size
    ''' m_ShowSelectOrder, and again in CommentShowMultiSelect. An enum with no members returns
    ''' Integer.MinValue.
    ''' </summary>
    Public Function GetMaxEnumShowSelectOrder(ByVal _Enum As Type) As Integer
        Dim value As Integer
        Dim maxValue As Integer = Integer.MinValue

        For Each i As Integer In System.Enum.GetValues(_Enum)
            value = i

            If value > maxValue Then
                maxValue = value
            End If
        Next

        Return maxValue
    End Function

    ''' <summary>
    ''' The title holds a single choice, so only the exact value mm_OnlyPicNum (3) counts; a title
    ''' value such as 16 returns False here.
    ''' </summary>
    Public Function TitleShowSelectIncludePicNum() As Boolean
        If m_TitleShowOneSelect = EnumShowSelect.mm_OnlyPicNum Then
            TitleShowSelectIncludePicNum = True
        Else
            TitleShowSelectIncludePicNum = False
        End If
    End Function

    ''' <summary>
    ''' Comment numbers are on either for the single choice mm_OnlyPicNum (3) or when bit mm_PicNum
    ''' (16) is set; for example, 24 (mm_SATUEIBI Or mm_PicNum) returns True. A non-zero And result
    ''' is taken as True.
    ''' </summary>
    Public Function CommentShowSelectIncludePicNum() As Boolean
        If m_CommentShowMultiSelect = EnumShowSelect.mm_OnlyPicNum Or (m_CommentShowMultiSelect And EnumShowSelect.mm_PicNum) Then
            CommentShowSelectIncludePicNum = True
        Else
            CommentShowSelectIncludePicNum = False
        End If
    End Function

    ''' <summary>
    ''' Repaints the title boxes, then the comment boxes, for the same slot range and offsets; both
    ''' halves return at once in series mode.
    ''' </summary>
    Public Sub TCTextShowChange(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal nDefEx As Integer, ByVal nDefFile As Integer, ByVal CPInit As Boolean, ByVal tmpPicNum As Integer)
        Call TitleTextShowChange(NStart, NEnd, nDefEx, nDefFile, CPInit, tmpPicNum) '31227 DefExを引数に追加

        Call CommentTextShowChange(NStart, NEnd, nDefEx, nDefFile, CPInit, tmpPicNum) '31227 DefExを引数に追加

    End Sub

    ''' <summary>
    ''' Writes title text straight into the ExTitle boxes for positions NStart to NEnd. The box
    ''' index is the position minus nDefEx, and the PicNumStorage index is the position minus
    ''' nDefFile; the stored value plus one gives the file in strMyFile. tmpPicNum is the count of
    ''' numbered photos before NStart, and the start number is added here. TitleArray is not
    ''' touched, and m_FlagText stays True while the boxes are written.
    ''' </summary>
    Public Sub TitleTextShowChange(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal nDefEx As Integer, ByVal nDefFile As Integer, ByVal CPInit As Boolean, ByVal tmpPicNum As Integer)
        'CPInit：0 サムネールから呼ばれた場合
        Dim i As Integer
        Dim IntWk As Integer
        Dim i2 As Integer
        Dim strPicNum As String = Nothing
        Dim NewPicNumberString As String '新写真番号　31314
        Dim strPath As String       '写真フォルダパス
        Dim strPicFileName As String    '写真ファイルパス

        If m_StartNumKind = EnumStartNumKind.MM_SeriesNum Then Exit Sub

        On Error Resume Next
        strPath = mstrPath
        ' For example, 2 earlier numbered photos and start 10 give 11 here; GetPicNumFormat
        ' increments first, so the first box shows 12.
        tmpPicNum = tmpPicNum + (m_PicStartNum - 1)
        m_FlagText = True
        With m_AlbumForm
            ' User-input mode only clears the boxes, and only when CPInit is True; otherwise the
            ' typed text is kept.
            If m_TitleShowOneSelect = EnumShowSelect.mm_UserInput Then  'タイトル欄入力または「写真の数」
                If CPInit Then
                    For i = NStart To NEnd
                        IntWk = i - nDefEx                     '2010.06.04変更---------
                        .ExTitle(IntWk).Text = String.Empty
                        'RTF対応2009.07.30-----------------
                        .ExTitle(IntWk).Refresh()
                    Next i
                End If
                ' ----------------------------------------------------
            ElseIf m_TitleShowOneSelect = EnumShowSelect.mm_OnlyFileName Then  ' ファイル名の場合        *** 
                For i = NStart To NEnd
                    i2 = i - nDefFile
                    IntWk = i - nDefEx                     '2010.06.04変更---------
                    strPicFileName = String.Empty
                    ' Both bounds are checked so that a missing storage entry paints an empty file
                    ' name instead of reading outside the arrays.
                    If GetUbound(PicNumStorage, 0) >= i2 Then
                        If GetUbound(strMyFile, 0) >= PicNumStorage(i2) + 1 Then
                            strPicFileName = strMyFile(PicNumStorage(i2) + 1)
                        End If
                    End If
                    strPicNum = GetFileName(strPath, strPicFileName, PicFromWhere.mm_Thumbnail)
                    Call VerticalAlignment(strPicNum, .ExTitle(IntWk), IntWk, TextBoxType.TitleType, -1, True)
                Next i
                ' ----------------------------------------------------
            ElseIf m_TitleShowOneSelect = EnumShowSelect.mm_OnlySATUEIBI Then  ' 撮影日の場合            *** 
                For i = NStart To NEnd
                    i2 = i - nDefFile
                    IntWk = i - nDefEx                     '2010.06.04変更---------
                    strPicFileName = String.Empty
                    If GetUbound(PicNumStorage, 0) >= i2 Then
                        If GetUbound(strMyFile, 0) >= PicNumStorage(i2) + 1 Then
                            strPicFileName = strMyFile(PicNumStorage(i2) + 1)
                        End If
                    End If
                    strPicNum = GetDateTime(strPath, strPicFileName)

                    Call VerticalAlignment(strPicNum, .ExTitle(IntWk), IntWk, TextBoxType.TitleType, -1, True)
                Next i
                '=================================
            Else    '20101008
                ' Every other title mode is photo-number mode. When m_FlagExcludePicNum is set the
                ' boxes are blanked and the counter does not move, because GetPicNumFormat is not
                ' called.
                For i = NStart To NEnd
                    If m_FlagExcludePicNum = False Then
                        strPicNum = GetPicNumFormat(tmpPicNum)
                        IntWk = i - nDefEx                     '2010.06.04変更---------
                    Else
                        strPicNum = String.Empty
                        IntWk = i - nDefEx                     '2010.06.04変更---------
                    End If
                    Call VerticalAlignment(strPicNum, .ExTitle(IntWk), IntWk, TextBoxType.TitleType, -1, True)
                Next i
            End If
        End With
        m_FlagText = False
    End Sub


    ''' <summary>
    ''' Comment counterpart of TitleTextShowChange. It builds the full comment for each box with
    ''' CommentShowMultiSelect from the picture's file, passing an empty existing comment so that
    ''' every enabled piece is generated.
    ''' </summary>
    Private Sub CommentTextShowChange(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal nDefEx As Integer, ByVal nDefFile As Integer, ByVal CPInit As Boolean, ByVal tmpPicNum As Integer)
        'CPInit：0 サムネールから呼ばれた場合
        Dim i As Integer            '2010.06.04変更
        Dim IntWk As Integer        '2010.06.04変更
        Dim i2 As Integer
        Dim strPicNum As String = Nothing
        Dim strPath As String      '写真フォルダパス
        Dim strPicFileName As String    '写真ファイル名

        If m_StartNumKind = EnumStartNumKind.MM_SeriesNum Then Exit Sub

        On Error Resume Next
        strPath = mstrPath
        tmpPicNum = tmpPicNum + (m_PicStartNum - 1)
        m_FlagText = True
        With m_AlbumForm
            If m_CommentShowMultiSelect = EnumShowSelect.mm_UserInput Then   ' 「コメント欄入力」または「なし」の場合    2009.06.14
                If CPInit Then
                    For i = NStart To NEnd
                        IntWk = i - nDefEx         '2010.06.04変更
                        .ExComment(IntWk).Text = String.Empty
                        'RTF対応2009.07.30-----------------
                        .ExComment(IntWk).Refresh()
                    Next i
                End If
                ' ----------------------------------------------------
            Else
                For i = NStart To NEnd
                    i2 = i - nDefFile
                    IntWk = i - nDefEx         '2010.06.04変更
                    strPicFileName = String.Empty       '20120522
                    If GetUbound(PicNumStorage, 0) >= i2 Then
                        If GetUbound(strMyFile, 0) >= PicNumStorage(i2) + 1 Then
                            strPicFileName = strMyFile(PicNumStorage(i2) + 1)
                        End If
                    End If
                    ' tmpPicNum is passed ByRef, so CommentShowMultiSelect advances it for each
                    ' numbered photo and the next box gets the following number; a blank file name
                    ' returns early and uses no number.
                    strPicNum = CommentShowMultiSelect(strPath, strPicFileName, tmpPicNum, _
                    String.Empty, PicFromWhere.mm_Thumbnail, m_FlagExcludePicNum)
                    Call VerticalAlignment(strPicNum, .ExComment(IntWk), IntWk, TextBoxType.CommentType, -1, True)
                Next i
            End If
        End With
        m_FlagText = False
    End Sub

    ''' <summary>
    ''' Stores an RTF form of strText only when CheckShiftJIS returns False. The text is placed in a
    ''' temporary RichTextBoxEx, which InPutRTFTitleArray or InPutRTFCommentArray receives. The step
    ''' is skipped when the RTF array is too short for slot IntWk, and the box is disposed after
    ''' use.
    ''' </summary>
    Private Sub SetNonStandardText(ByVal strText As String, ByVal IntWk As Integer, ByVal blnTitleOrComment As Boolean)
        Dim objtext As RichTextBoxEx
        If CheckShiftJIS(strText) = False Then
            objtext = New RichTextBoxEx
            objtext.Text = strText
            If blnTitleOrComment Then
                If GetUbound(RTFTitleArray, 0) >= IntWk Then
                    Call InPutRTFTitleArray(objtext, IntWk)
                End If
            Else
                If GetUbound(RTFCommentArray, 0) >= IntWk Then
                    Call InPutRTFCommentArray(objtext, IntWk)
                End If
            End If
            objtext.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds title and comment text for slots 1 to NEnd from the album's temp folder, then runs
    ''' the series pass so cross-tab numbers follow the new text.
    ''' </summary>
    Public Sub TCShowSelectChangeFromTemp(ByVal NEnd As Integer)
        Call TitleShowSelectChangeFromTemp(NEnd)
        Call CommentShowSelectChangeFromTemp(NEnd)
        Call GroupSeriesPicNumArrayRefresh()
    End Sub

    ''' <summary>
    ''' File-name and date modes fill only empty titles, so edited titles survive. Photo-number mode
    ''' puts numbers in front through TitlePicNumArrayMake, starting from m_PicStartNum - 1. The
    ''' names come from PicArray in m_AlbumTempDataFolderPath, so GetFileName is told the source is
    ''' the album.
    ''' </summary>
    Private Sub TitleShowSelectChangeFromTemp(ByVal NEnd As Integer)      'テンポラリーから呼ぶ
        Dim Intwk As Integer
        Dim tmpPNS As Integer
        Dim strDir As String
        tmpPNS = m_PicStartNum - 1
        On Error Resume Next
        strDir = m_AlbumTempDataFolderPath

        If m_TitleShowOneSelect = EnumShowSelect.mm_UserInput Then        '「タイトル欄入力または写真の数」
            Exit Sub
            ' ----------------------------------------------------
        ElseIf m_TitleShowOneSelect = EnumShowSelect.mm_OnlyFileName Then   'ファイル名の場合
            For Intwk = 1 To NEnd          '写真数だけ
                If PicArray(Intwk) Is Nothing Then Continue For
                If PicArray(Intwk) <> String.Empty Then
                    ' In Visual Basic, comparing Nothing with String.Empty gives True, so both
                    ' tests catch an unset title.
                    If TitleArray(Intwk) Is Nothing Or TitleArray(Intwk) = String.Empty Then
                        TitleArray(Intwk) = GetFileName(strDir, PicArray(Intwk), PicFromWhere.mm_Album)
                        Call SetNonStandardText(TitleArray(Intwk), Intwk, True)
                    End If
                End If
            Next Intwk
            ' ----------------------------------------------------
        ElseIf m_TitleShowOneSelect = EnumShowSelect.mm_OnlySATUEIBI Then   '撮影日の場合
            ' Unlike the file-name loop, there is no empty-name test here; GetDateTime returns
            ' empty for an empty name, so such slots stay empty.
            For Intwk = 1 To NEnd          '写真数だけ
                If PicArray(Intwk) Is Nothing Then Continue For
                If TitleArray(Intwk) Is Nothing Or TitleArray(Intwk) = String.Empty Then
                    TitleArray(Intwk) = GetDateTime(strDir, PicArray(Intwk))
                    Call SetNonStandardText(TitleArray(Intwk), Intwk, True)
                End If
            Next Intwk
            '=================================
        Else    ' 写真番号の場合
            Call TitlePicNumArrayMake(1, NEnd, tmpPNS)

        End If

    End Sub

    ''' <summary>
    ''' Unlike the title path, every slot from 1 to NEnd is rebuilt. Its current comment is passed
    ''' so CommentShowMultiSelect can put pieces in front of it. tmpPNS goes ByRef, so numbers run
    ''' on from m_PicStartNum across the loop. Slots past m_AlbumPicInfo's bound are treated as not
    ''' excluded.
    ''' </summary>
    Private Sub CommentShowSelectChangeFromTemp(ByVal NEnd As Integer)      'テンポラリーから呼ぶ
        Dim FlagExcludePicNum As Boolean
        Dim Intwk As Integer
        Dim tmpPNS As Integer
        Dim strDir As String
        On Error Resume Next
        strDir = m_AlbumTempDataFolderPath
        tmpPNS = m_PicStartNum - 1
        If m_CommentShowMultiSelect = EnumShowSelect.mm_UserInput Then   'コメント欄入力または「なし」の場合   2009.06.14
            Exit Sub
            ' ----------------------------------------------------
            ' ----------------------------------------------------
        Else    'コメント欄もタイトル欄と同じ2009.06.14
            For Intwk = 1 To NEnd      '写真数だけ
                If Intwk <= GetUbound(m_AlbumPicInfo, 0) Then
                    FlagExcludePicNum = m_AlbumPicInfo(Intwk).FlagExcludePicNum
                Else
                    FlagExcludePicNum = False
                End If
                CommentArray(Intwk) = CommentShowMultiSelect(strDir, PicArray(Intwk), tmpPNS, _
                                        CommentArray(Intwk), PicFromWhere.mm_Album, FlagExcludePicNum)
                Call SetNonStandardText(CommentArray(Intwk), Intwk, False)
            Next Intwk
        End If
    End Sub

    ''' <summary>
    ''' Thumbnail counterpart of TCShowSelectChangeFromTemp for slots NStart - nDef to NEnd - nDef,
    ''' ending with the series pass.
    ''' </summary>
    Public Sub TCShowSelectChangeFromThumbNail(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal nDef As Integer, _
                                               ByVal CPInit As Integer)
        Call TitleShowSelectChangeFromThumbNail(NStart, NEnd, nDef, CPInit)           '20131216
        Call CommentShowSelectChangeFromThumbNail(NStart, NEnd, nDef, CPInit)
        Call GroupSeriesPicNumArrayRefresh()
    End Sub


    ''' <summary>
    ''' Applies pictures from the thumbnail view to title slots NStart - nDef to NEnd - nDef. Each
    ''' slot first takes the exclusion state in m_FlagExcludePicNum. File names and dates are read
    ''' through PicNumStorage at the thumbnail position i, not at the slot, and overwrite the title.
    ''' In number mode fresh numbers are written and the later slots are renumbered. CPInit = 1
    ''' clears user-input titles.
    ''' </summary>
    Public Sub TitleShowSelectChangeFromThumbNail(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal nDef As Integer, _
                                               ByVal CPInit As Integer)
        '31227
        'タイトル欄表示選択の処理をテンポラリーと継続しない場合用に追加　20131216
        Dim i As Integer            '2010.06.04
        Dim I2 As Integer
        Dim IntWk2 As Integer
        Dim SPN As Integer
        Dim strDir As String
        Dim strText As String
        Dim PicNumW As Integer       'もともとの

        On Error Resume Next

        For i = NStart To NEnd
            I2 = i - nDef
            If I2 <= GetUbound(m_AlbumPicInfo, 0) Then
                m_AlbumPicInfo(I2).FlagExcludePicNum = m_FlagExcludePicNum
            End If
        Next
        Call ShowExPicNum()

        strDir = mstrPath
        If m_TitleShowOneSelect = EnumShowSelect.mm_UserInput Then        'ユーザ入力欄か写真の数の場合
            If CPInit = 1 Then  ' CPInit = 1 コントロールから呼ばれている 
                For i = NStart To NEnd
                    I2 = i - nDef          '2010.06.04
                    TitleArray(I2) = String.Empty
                    If GetUbound(RTFTitleArray, 0) >= I2 Then
                        RTFTitleArray(I2) = String.Empty    'RTF対応2009.05.13
                    End If
                Next
            End If
            Exit Sub
        ElseIf m_TitleShowOneSelect = EnumShowSelect.mm_OnlyFileName Then
            For i = NStart To NEnd
                I2 = i - nDef              '2010.06.04
                TitleArray(I2) = GetFileName(strDir, strMyFile(PicNumStorage(i) + 1), PicFromWhere.mm_Thumbnail)
                Call SetNonStandardText(TitleArray(I2), I2, True)
            Next
            Exit Sub    ' ----------------------------------------------------
        ElseIf m_TitleShowOneSelect = EnumShowSelect.mm_OnlySATUEIBI Then
            For i = NStart To NEnd
                I2 = i - nDef              '2010.06.04
                TitleArray(I2) = GetDateTime(strDir, strMyFile(PicNumStorage(i) + 1))
                Call SetNonStandardText(TitleArray(I2), I2, True)
            Next
            '=================================
            Exit Sub
        End If
        ' SPN counts the numbered photos before the first slot; for example, if they number 2,
        ' then with start 1 TitlePicNumNewInsert gives the first new slot 3.
        SPN = PicNumCount(1, NStart - nDef - 1)

        Call TitlePicNumNewInsert(NStart - nDef, NEnd - nDef, SPN)    'タイトル欄の写真番号が付加された文字列で更新

        PicNumW = GetTotalKosu(m_TotalpageNum)
        IntWk2 = SPN
        ' Slots after the range continue after the inserted ones, but only when those were
        ' included. For example, SPN 2 with two inserted slots passes 4, so slot NEnd - nDef + 1
        ' becomes start + 4.
        If m_FlagExcludePicNum = False Then
            IntWk2 = IntWk2 + (NEnd - NStart + 1)
        End If
        Call PicNumArrayRefresh(NEnd - nDef + 1, PicNumW, 0, IntWk2)

    End Sub

    ''' <summary>
    ''' Comment counterpart of TitleShowSelectChangeFromThumbNail. Here SPN already includes
    ''' m_PicStartNum - 1, so PicNumArrayRefresh receives PicNumW minus that amount, since it adds
    ''' the amount back.
    ''' </summary>
    Private Sub CommentShowSelectChangeFromThumbNail(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal nDef As Integer, _
                                               ByVal CPInit As Integer)

        Dim i As Integer            '2010.06.04
        Dim I2 As Integer
        Dim SPN As Integer
        Dim strDir As String
        Dim strText As String
        Dim PicNumW As Integer       'もともとの整数２０１００４０７コメント欄の頭の通番の写真をカウントする。
        Dim FlagExcludePicNum As Boolean

        On Error Resume Next


        'サムネールから削除された場合、Albumの設定を変更

        For i = NStart To NEnd
            I2 = i - nDef
            If I2 <= GetUbound(m_AlbumPicInfo, 0) Then
                m_AlbumPicInfo(I2).FlagExcludePicNum = m_FlagExcludePicNum
            End If
        Next
        Call ShowExPicNum()
        strDir = mstrPath
        If m_CommentShowMultiSelect = EnumShowSelect.mm_UserInput Then    ' CPInit = 1 コントロールから呼ばれている
            If CPInit = 1 Then
                For i = NStart To NEnd
                    I2 = i - nDef          '2010.06.04
                    CommentArray(I2) = String.Empty
                    If GetUbound(RTFCommentArray, 0) >= I2 Then
                        RTFCommentArray(I2) = String.Empty    'RTF対応2009.05.13
                    End If
                Next
            End If
            Exit Sub
            ' ----------------------------------------------------
        End If
        SPN = 0
        If CommentShowSelectIncludePicNum() Then
            SPN = PicNumCount(1, NStart - nDef - 1) + m_PicStartNum - 1
        End If
        PicNumW = SPN
        For i = NStart To NEnd
            I2 = i - nDef          '2010.06.04
            If I2 <= GetUbound(m_AlbumPicInfo, 0) Then
                FlagExcludePicNum = m_AlbumPicInfo(I2).FlagExcludePicNum
            Else
                FlagExcludePicNum = False
            End If
            ' The file comes from strMyFile at the thumbnail position i, while the slot written is
            ' I2. CommentShowMultiSelect advances SPN for each numbered picture, but PicNumW was
            ' fixed before the loop.
            CommentArray(I2) = CommentShowMultiSelect(strDir, strMyFile(PicNumStorage(i) + 1), SPN, String.Empty, PicFromWhere.mm_Thumbnail, FlagExcludePicNum)
            Call SetNonStandardText(CommentArray(I2), I2, False)

        Next
        If CommentShowSelectIncludePicNum() Then
            '20100407
            'コメント欄の頭の通し番号を更新する。
            '1 総ページ数に対し、アルバム画面の総写真数を設定する。
            '2')サムネールで削除された場合、写真数だけシフトする頭を求める。
            I2 = GetTotalKosu(m_TotalpageNum)                 '総ページの総枚数
            If m_FlagExcludePicNum = False Then
                PicNumW = PicNumW + (NEnd - NStart + 1)
            End If
            ' Example: start 10 and 2 numbered photos before the range give SPN 11. Two inserted
            ' slots make PicNumW 13, so 4 is passed, and the first later slot becomes 14.
            Call PicNumArrayRefresh(NEnd - nDef + 1, I2, 1, PicNumW - (m_PicStartNum - 1))
        End If
    End Sub

    ''' <summary>
    ''' When slot IntWk gets another picture, swaps the generated parts of its comment. The old file
    ''' name, date and geo strings, read from the album copy in m_AlbumTempDataFolderPath, are
    ''' replaced by those of strFileName in mstrPath, first occurrence each. The rest of the text
    ''' stays. Empty comments and user-input mode are left alone, and in mm_OnlyPicNum mode nothing
    ''' is swapped.
    ''' </summary>
    Public Sub ExChangeComment(ByVal strFileName As String, ByVal IntWk As Integer)  'コメント欄の拡張子以外同じでまるごと貼り替え

        Dim strText As String
        Dim strOldText As String
        Dim strNewText As String
        Dim strFilePath As String
        Dim strOldFilePath As String
        Dim strNewFilePath As String


        strText = CommentArray(IntWk)
        If strText = String.Empty Then Exit Sub
        ' The RTF copy is dropped even when the routine then leaves in user-input mode.
        RTFCommentArray(IntWk) = String.Empty
        If m_CommentShowMultiSelect = EnumShowSelect.mm_UserInput Then
            Exit Sub
        End If

        If m_CommentShowMultiSelect <> EnumShowSelect.mm_OnlyPicNum Then
            If FileNameInclude() Then   'ファイル名の場合
                strFilePath = m_AlbumTempDataFolderPath
                strOldFilePath = m_AlbumTempDataFolderPath
                strNewFilePath = mstrPath
                strOldText = GetFileName(strOldFilePath, PicArray(IntWk), PicFromWhere.mm_Album)
                strNewText = GetFileName(strNewFilePath, strFileName, PicFromWhere.mm_Thumbnail)
                strText = Replace(strText, strOldText, strNewText, , 1)
            End If

            If SATUEIBIInclude() Then          '撮影日の場合
                Dim strTextWk As String, strNewTextWk As String
                Dim strOldFilePathWk As String
                Dim strNewFilePathWk As String
                Dim strOldFileNameWk As String
                strOldFilePathWk = m_AlbumTempDataFolderPath        '20120522
                strOldFileNameWk = PicArray(IntWk)                  '20120522
                strNewFilePathWk = mstrPath

                strTextWk = GetDateTime(strOldFilePathWk, strOldFileNameWk)
                strNewTextWk = GetDateTime(strNewFilePathWk, strFileName)
                strText = Replace(strText, strTextWk, strNewTextWk, , 1)
            End If

            ' The IDO and KEIDO strings are swapped only when both old values exist, the direction
            ' only when its old value exists. Any exception in the geo lookup is swallowed, and
            ' the replacements already made are still saved.
            If IDOKEIDOInclude() Or DirectionInclude() Then
                Dim stridowk As String
                Dim strkeidowk As String
                Dim strdirectionwk As String
                Dim stridofrom As String
                Dim strkeidofrom As String
                Dim strdirectionfrom As String
                Try
                    stridowk = String.Empty
                    strkeidowk = String.Empty
                    strdirectionwk = String.Empty
                    Call GetGeoInfo(m_AlbumTempDataFolderPath + PicArray(IntWk), stridowk, strkeidowk, strdirectionwk)
                    stridofrom = String.Empty
                    strkeidofrom = String.Empty
                    strdirectionfrom = String.Empty
                    Call GetGeoInfo(mstrPath + strFileName, stridofrom, strkeidofrom, strdirectionfrom)
                    If IDOKEIDOInclude() Then    '緯度経度の場合
                        If stridowk <> String.Empty And strkeidowk <> String.Empty Then
                            strText = Replace(strText, stridowk, stridofrom, , 1)
                            strText = Replace(strText, strkeidowk, strkeidofrom, , 1)
                        End If
                    End If
                    If DirectionInclude() Then
                        If strdirectionwk <> String.Empty Then
                            strText = Replace(strText, strdirectionwk, strdirectionfrom, , 1)
                        End If
                    End If
                Catch
                End Try
            End If

            CommentArray(IntWk) = strText
        End If
    End Sub

    ''' <summary>
    ''' Treats text made only of half-width spaces, full-width spaces, CR and LF as empty, such as a
    ''' comment holding only a line break. The argument must not be Nothing, since String.Replace is
    ''' called on it.
    ''' </summary>
    Private Function IsTextEmpty(ByVal strText As String) As Boolean
        strText = strText.Replace(Space(1), String.Empty)           '半角スペース削除
        strText = strText.Replace("　", String.Empty)  '全角スペース削除
        strText = strText.Replace(vbCr, String.Empty)
        strText = strText.Replace(vbLf, String.Empty)
        If strText = String.Empty Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the name shown for a picture, or empty for an empty name or for an .HEIC or .HEIF
    ''' extension as returned by GetKAKUTYOSI. Album copies carry five leading characters that are
    ''' cut off, so with m_FileExtention 0 the album entry "abcdeSunset.jpg" gives "Sunset"; a
    ''' thumbnail file keeps its whole name.
    ''' </summary>
    Private Function GetFileName(ByVal strFolderPath As String, ByVal strFileName As String, ByVal FlagPicFromWhere As PicFromWhere) As String
        Dim strDir As String
        Dim strExt As String

        If strFileName = String.Empty Then Return String.Empty

        strDir = String.Empty
        strExt = cAlbum1.GetKAKUTYOSI(strFileName)
        If strExt = ".HEIC" Or strExt = ".HEIF" Then
            Return String.Empty
        End If
        If FlagPicFromWhere = PicFromWhere.mm_Thumbnail Then                                         'サムネールから
            If m_FileExtention = 1 Then
                strDir = Path.GetFileName(strFolderPath + strFileName)
            Else
                strDir = Path.GetFileNameWithoutExtension(strFolderPath + strFileName)
            End If
        Else                                                                    'アルバムから
            If m_FileExtention = 1 Then
                ' Substring(5) needs at least five characters in the returned name; a shorter one
                ' makes it raise ArgumentOutOfRangeException.
                strDir = Path.GetFileName(strFolderPath + strFileName).Substring(5)
            Else
                strDir = Path.GetFileNameWithoutExtension(strFolderPath + strFileName).Substring(5)
            End If
        End If
        GetFileName = strDir
    End Function

    ''' <summary>
    ''' Builds a comment from the enabled pieces and puts it in front of strCommentText. File name,
    ''' date and geo pieces are produced only when the existing comment is blank, while the number
    ''' piece is checked with PicNumIncluded. Pieces go into tmpChangeType at their
    ''' EnumShowSelectOrder index and are joined in m_ShowSelectOrder order. tmpPicNum is ByRef and
    ''' advances once per included photo, so callers can loop over slots.
    ''' </summary>
    Private Function CommentShowMultiSelect(ByVal strFolderPath As String, ByVal strFileName As String, ByRef tmpPicNum As Integer, _
    ByVal strCommentText As String, ByVal FlagPicFromWhere As PicFromWhere, ByVal FlagExcludePicNum As Boolean) As String

        Dim objwk As String
        Dim tmpChangeType(GetMaxEnumShowSelectOrder(GetType(EnumShowSelectOrder))) As String
        Dim strDelimiter As String
        Dim strReturnText As String
        Dim I2 As Integer
        Dim strIDOWk As String
        Dim strKEIDOWk As String
        Dim strDirWk As String
        Dim tmpIndex As Integer

        ' A slot without a picture returns the existing comment untouched and uses no number.
        If strFileName = String.Empty Then Return strCommentText

        For I2 = 0 To GetUbound(tmpChangeType, 0)
            tmpChangeType(I2) = String.Empty
        Next
        ' Step-by-step input starts the text with a line feed and separates pieces with a blank
        ' line; otherwise there is no lead and one line feed follows each piece.
        If m_FlagStepByStepInput Then
            strDelimiter = vbLf
        Else
            strDelimiter = String.Empty
        End If
        If FileNameInclude() Then
            If IsTextEmpty(strCommentText) Then
                tmpChangeType(0) = GetFileName(strFolderPath, strFileName, FlagPicFromWhere)
            End If
        End If
        If SATUEIBIInclude() Then
            If IsTextEmpty(strCommentText) Then
                tmpChangeType(1) = GetDateTime(strFolderPath, strFileName)
            End If
        End If
        If CommentShowSelectIncludePicNum() Then                                                                       '写真番号の場合 20101008
            If FlagExcludePicNum = False Then
                ' The counter moves even when the number is already in the text, so later photos
                ' keep their numbers.
                tmpPicNum = tmpPicNum + 1
                If PicNumIncluded(strCommentText, tmpPicNum) = False Then
                    tmpChangeType(2) = GetCommentPicNumFormat(tmpPicNum)
                End If
            End If
        End If
        If IDOKEIDOInclude() Or DirectionInclude Then
            If IsTextEmpty(strCommentText) Then
                strIDOWk = String.Empty
                strKEIDOWk = String.Empty
                strDirWk = String.Empty

                Call GetGeoInfo(strFolderPath + strFileName, strIDOWk, strKEIDOWk, strDirWk)
                If IDOKEIDOInclude() Then
                    If strIDOWk <> String.Empty And strKEIDOWk <> String.Empty Then
                        If m_FlagStepByStepInput Then
                            ' The two geo values are joined by one line feed, or by a blank line
                            ' in step-by-step input, and placed together as one piece.
                            tmpChangeType(3) = strIDOWk & vbLf & vbLf & strKEIDOWk
                        Else
                            tmpChangeType(3) = strIDOWk & vbLf & strKEIDOWk
                        End If
                    End If
                End If
                If DirectionInclude() Then
                    If strDirWk <> String.Empty Then
                        tmpChangeType(4) = strDirWk
                    End If
                End If
            End If
        End If

        ' Example without step-by-step input, order FileName then PicNum, pieces "photo" and "No.3
        ' ": the result is "photo", LF, "No.3 ", LF, then the existing comment. With step-by-step
        ' input it is LF, "photo", LF, LF, "No.3 ", LF after trimming.
        strReturnText = strDelimiter
        For I2 = 0 To GetUbound(m_ShowSelectOrder, 0)
            If tmpChangeType(m_ShowSelectOrder(I2)) <> String.Empty Then

                If m_FlagStepByStepInput Then
                    strReturnText = strReturnText & tmpChangeType(m_ShowSelectOrder(I2)) & vbLf & vbLf
                Else
                    strReturnText = strReturnText & tmpChangeType(m_ShowSelectOrder(I2)) & vbLf
                End If
            End If
        Next
        ' If no piece was added, only the lead remains, so nothing is put in front of the comment.
        If strReturnText = strDelimiter Then strReturnText = String.Empty

        If m_FlagStepByStepInput Then
            If strReturnText <> String.Empty Then
                If strReturnText.Length >= 2 Then
                    ' The last blank-line separator is cut back to a single line feed.
                    If strReturnText.Substring(strReturnText.Length - 2) = vbLf & vbLf Then
                        strReturnText = strReturnText.Substring(0, strReturnText.Length - 1)
                    End If
                End If
            End If
        End If

        strReturnText = strReturnText & strCommentText
        CommentShowMultiSelect = strReturnText
    End Function

    ''' <summary>
    ''' Sequential mode looks for the exact token with this number. Series mode accepts any Left
    ''' followed later by a Right, whatever number sits between them. With an empty Right, IndexOf
    ''' returns the start position, so any Left counts. Empty text or an exception gives False.
    ''' </summary>
    Private Function PicNumIncluded(ByVal strText As String, ByVal tmpPicNum As Integer) As Boolean
        '左: データ設定値   右:書式設定での値
        Dim strFormatOld As String, strFormatNew As String, IntWk As Integer
        Try

            If strText <> String.Empty Then
                If m_StartNumKind = EnumStartNumKind.MM_StartNum Then
                    strFormatNew = m_strPicNumFormatLeft & tmpPicNum.ToString() & m_strPicNumFormatRight
                    IntWk = strText.IndexOf(strFormatNew)
                    If IntWk >= 0 Then
                        Return True
                    End If
                Else    ' シリーズ番号の場合
                    IntWk = strText.IndexOf(m_strPicNumFormatLeft)
                    If IntWk >= 0 Then
                        IntWk = strText.IndexOf(m_strPicNumFormatRight, IntWk + m_strPicNumFormatLeft.Length)
                        If IntWk >= 0 Then
                            Return True
                        End If
                    End If
                End If
            End If
        Catch
            Return False
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Fills the three ByRef strings from cGPS.GetGPSIDOKEIDOInfo and blanks all of them when it
    ''' returns False, so callers can test each one for empty; the numeric values it also returns
    ''' are discarded.
    ''' </summary>
    Private Sub GetGeoInfo(ByVal strFilePath As String, ByRef strIDO As String, ByRef strKEIDO As String, ByRef strDirection As String)
        'サムネールのダブルクリックから呼ばれる関数また、コメント欄の自動設定から呼ばれる。
        Dim IntRet As Boolean
        Dim fltIDO As Single
        Dim fltKEIDO As Single

        IntRet = cGPS.GetGPSIDOKEIDOInfo(strFilePath, fltIDO, fltKEIDO, strIDO, strKEIDO, strDirection)
        If IntRet = False Then
            strIDO = String.Empty
            strKEIDO = String.Empty
            strDirection = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Reads a date from a .JPG or .JPEG file through GetTimeInfo and splits it at the first space
    ''' into a colon-separated date part and time part. It then formats the result by
    ''' m_PictureDateFormat, with the optional prefix. Any other extension, a zero return, a month
    ''' or day that Val reads as 0, or an exception yields empty.
    ''' </summary>
    Public Function GetDateTime(ByVal strFolderPath As String, ByVal strFileName As String) As String 'Exifの日付と時間から
        Dim strIntWk As String = Nothing
        Dim tempYear As String = Nothing
        Dim tempMonth As String = Nothing
        Dim tempDay As String = Nothing
        Dim tempHour As String = Nothing
        Dim tempMinute As String = Nothing
        Dim tempKosu As Integer
        Dim tmpDatePrefix As String                             '20100509
        Dim strRetValue As String
        Dim strExt As String
        Dim IntWk As Integer
        Dim strFirst As String
        Dim strLast As String

        strRetValue = String.Empty
        Try
            If strFileName = String.Empty Then
                Return String.Empty
            End If
            If m_FlagDatePrefix Then                            '20100509
                tmpDatePrefix = m_strDatePrefix
            Else
                tmpDatePrefix = String.Empty
            End If
            ' A buffer of 30 null characters is handed to GetTimeInfo to fill; gGetStrFromBuffer
            ' then turns it into the string that is split.
            strIntWk = New String(vbNullChar, 30)

            strExt = cAlbum1.GetKAKUTYOSI(strFileName)
            If strExt = ".JPEG" Or strExt = ".JPG" Then
                tempKosu = GetTimeInfo(strFolderPath + strFileName, strIntWk)
                If tempKosu <> 0 And strIntWk <> String.Empty Then
                    strIntWk = gGetStrFromBuffer(strIntWk)
                    IntWk = strIntWk.IndexOf(Space(1))   '2009.10.09
                    tempYear = String.Empty
                    tempMonth = String.Empty
                    tempDay = String.Empty
                    tempHour = String.Empty
                    tempMinute = String.Empty
                    ' With no space in the value, nothing is split out, the month stays empty, and
                    ' the Val test below returns an empty date.
                    If IntWk >= 0 Then
                        strFirst = strIntWk.Substring(0, IntWk)
                        If strFirst <> String.Empty Then
                            '=================================
                            strLast = strIntWk.Substring(IntWk + 1)
                            Call DateDevide(strFirst, tempYear, tempMonth, tempDay)
                            Call TimeDevide(strLast, tempHour, tempMinute)
                        End If
                    End If
                    ' Format 0 passes year and month to GetFormattedNengou. Format 1 is year,
                    ' month and day with Japanese unit characters; 2 is Y/M/D; 3 is month and day
                    ' only; 4 is Y/M/D plus H:MM; 5 is month, day, hour and minute with unit
                    ' characters. Month and day are not zero-padded, while the minute is padded to
                    ' two digits (5 becomes 05).
                    If Val(tempMonth) <> 0 And Val(tempDay) <> 0 Then
                        Select Case m_PictureDateFormat
                            Case 0
                                strRetValue = tmpDatePrefix & GetFormattedNengou(tempYear, tempMonth) & "年" & Val(tempMonth).ToString("#0") & "月" & Val(tempDay).ToString("##0") & "日"
                            Case 1
                                strRetValue = tmpDatePrefix & Val(tempYear).ToString("####0") & "年" & Val(tempMonth).ToString("#0") & "月" & Val(tempDay).ToString("##0") & "日"
                            Case 2
                                strRetValue = tmpDatePrefix & Val(tempYear).ToString("####0") & "/" & Val(tempMonth).ToString("#0") & "/" & Val(tempDay).ToString("##0")
                            Case 3
                                strRetValue = tmpDatePrefix & Val(tempMonth).ToString("#0") & "月" & Val(tempDay).ToString("##0") & "日"
                            Case 4
                                strRetValue = tmpDatePrefix & Val(tempYear).ToString("####0") & "/" & Val(tempMonth).ToString("#0") & "/" & Val(tempDay).ToString("##0") & Space(1) & Val(tempHour).ToString("##0") & ":" & Val(tempMinute).ToString("#00")
                            Case 5
                                strRetValue = tmpDatePrefix & Val(tempMonth).ToString("#0") & "月" & Val(tempDay).ToString("##0") & "日" & Space(1) & Val(tempHour).ToString("##0") & "時" & Val(tempMinute).ToString("#00") & "分"
                            Case Else

                        End Select
                    Else
                        strRetValue = String.Empty
                    End If
                Else
                    strRetValue = String.Empty
                End If
            Else
                strRetValue = String.Empty
            End If
            GetDateTime = strRetValue
        Catch
            GetDateTime = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' True for the single choice mm_OnlyFileName (1) or when bit mm_FileName (4) is set.
    ''' </summary>
    Public Function FileNameInclude() As Boolean
        If m_CommentShowMultiSelect = EnumShowSelect.mm_OnlyFileName Or (m_CommentShowMultiSelect And EnumShowSelect.mm_FileName) Then
            FileNameInclude = True
        Else
            FileNameInclude = False
        End If
    End Function

    ''' <summary>
    ''' True for the single choice mm_OnlySATUEIBI (2) or when bit mm_SATUEIBI (8) is set.
    ''' </summary>
    Public Function SATUEIBIInclude() As Boolean
        If m_CommentShowMultiSelect = EnumShowSelect.mm_OnlySATUEIBI Or (m_CommentShowMultiSelect And EnumShowSelect.mm_SATUEIBI) Then
            SATUEIBIInclude = True
        Else
            SATUEIBIInclude = False
        End If
    End Function

    ''' <summary>
    ''' IDOKEIDO and Direction exist only as bits; there is no single choice for them.
    ''' </summary>
    Public Function IDOKEIDOInclude() As Boolean
        If (m_CommentShowMultiSelect And EnumShowSelect.mm_IDOKEIDO) Then
            IDOKEIDOInclude = True
        Else
            IDOKEIDOInclude = False
        End If
    End Function

    Public Function DirectionInclude() As Boolean
        If (m_CommentShowMultiSelect And EnumShowSelect.mm_Direction) Then
            DirectionInclude = True
        Else
            DirectionInclude = False
        End If
    End Function

    ''' <summary>
    ''' Puts a number token in front of each title in NStart to NEnd that belongs to a numbered
    ''' photo and lacks its current number. GetPicNumFormat increments tmpPicNum before the check,
    ''' so PicNumIncluded tests the number this slot should carry. For example, tmpPicNum 0 puts
    ''' "No.1 " in front of slot 1's text when it is missing.
    ''' </summary>
    Private Sub TitlePicNumArrayMake(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal tmpPicNum As Integer)
        Dim IntWk As Integer
        Dim strPicNum As String
        Dim Text As String
        On Error Resume Next

        For IntWk = NStart To NEnd
            If IntWk <= GetUbound(m_AlbumPicInfo, 0) Then
                If m_AlbumPicInfo(IntWk).FlagExcludePicNum = False Then
                    Text = TitleArray(IntWk)
                    If PicArray(IntWk) <> String.Empty Then                '写真がないならパス
                        strPicNum = GetPicNumFormat(tmpPicNum)

                        If PicNumIncluded(Text, tmpPicNum) = False Then
                            '写真番号がまだ付加されていない場合
                            TitleArray(IntWk) = strPicNum & Text
                            RTFTitleArray(IntWk) = String.Empty
                            Call SetNonStandardText(TitleArray(IntWk), IntWk, True)     'RTFへの書き込み
                        End If
                    End If
                End If
            End If
        Next IntWk
    End Sub


    ''' <summary>
    ''' Splits "a:b:c" on its first two colons into year a, month b and day c. With fewer colons,
    ''' the missing outputs keep the values the caller passed in, which GetDateTime sets to empty.
    ''' </summary>
    Public Sub DateDevide(ByVal strDate As String, ByRef strYear As String, ByRef strMonth As String, ByRef strDay As String)
        Dim IntWk As Integer
        IntWk = strDate.IndexOf(":")
        If IntWk >= 0 Then
            strYear = strDate.Substring(0, IntWk)
            strDate = strDate.Substring(IntWk + 1)
            IntWk = strDate.IndexOf(":")
            If IntWk >= 0 Then
                strMonth = strDate.Substring(0, IntWk)
                strDate = strDate.Substring(IntWk + 1)
                strDay = strDate
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the hour before the first colon and the minute between the first and second colons,
    ''' dropping the rest; "h:m:s" gives h and m. With only one colon the minute is left unchanged.
    ''' </summary>
    Public Sub TimeDevide(ByVal strTime As String, ByRef strHour As String, ByRef strMinute As String)
        Dim IntWk As Integer
        IntWk = strTime.IndexOf(":")
        If IntWk >= 0 Then
            strHour = strTime.Substring(0, IntWk)
            strTime = strTime.Substring(IntWk + 1)
            IntWk = strTime.IndexOf(":")
            If IntWk >= 0 Then
                strMinute = strTime.Substring(0, IntWk)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts slots NStart to NEnd that hold a picture and are not excluded. Slots past
    ''' m_AlbumPicInfo's bound are not counted, and NEnd below NStart gives 0, as for PicNumCount(1,
    ''' 0). Callers add m_PicStartNum - 1 to turn the count into the last number used before a slot.
    ''' </summary>
    Public Function PicNumCount(ByVal NStart As Integer, ByVal NEnd As Integer) As Integer       '2013.07　2010.06.04 
        'コメント欄の自動入力で「ファイル名」や「写真番号付き」だけの
        'ファイル空白の写真をカウントしないようにする
        Dim IntWk2 As Integer
        Dim i As Integer
        IntWk2 = 0
        For i = NStart To NEnd
            If PicArray(i) <> String.Empty Then                '写真がないならパス
                If i <= GetUbound(m_AlbumPicInfo, 0) Then
                    If m_AlbumPicInfo(i).FlagExcludePicNum = False Then
                        IntWk2 = IntWk2 + 1
                    End If
                End If
            End If
        Next i
        PicNumCount = IntWk2
    End Function

    ''' <summary>
    ''' Finds the first number token in strText and returns it rebuilt as Left &amp; number &amp;
    ''' Right. The number is the text after Left up to Right, or, when Right is empty, up to the
    ''' first space or else the first line feed. If that end is not found, the whole rest is taken
    ''' and Val reads its leading digits. For example, "(" and ")" on "A(12)B" give "(12)". Empty
    ''' text or a missing Left returns empty; an empty Left starts at position 0.
    ''' </summary>
    Public Function GetPicNumFormat(ByVal strText As String, ByVal strFormatLeft As String, ByVal strFormatRight As String, ByRef tmpSpace As String) As String
        Dim IntWk As Integer, IntWk2 As Integer, strIntWk As String
        Dim tmpPicNum As Integer
        Dim strPicNumFormat As String
        On Error Resume Next
        If strText = String.Empty Then
            Return String.Empty
        End If
        tmpSpace = String.Empty
        If strFormatLeft <> String.Empty Then
            IntWk = strText.IndexOf(strFormatLeft)
        Else
            IntWk = 0
        End If
        If IntWk >= 0 Then
            Dim intPos As Integer
            Dim strUpperText As String
            If strFormatLeft <> String.Empty Then
                intPos = IntWk + strFormatLeft.Length
            Else
                intPos = IntWk
            End If
            strUpperText = strText.Substring(intPos)
            If strFormatRight <> String.Empty Then
                IntWk = strUpperText.IndexOf(strFormatRight)
            Else
                IntWk = strUpperText.IndexOf(Space(1))
                If IntWk = -1 Then
                    IntWk = strUpperText.IndexOf(Chr(10))
                End If
            End If
            Dim strKosu As String = String.Empty
            ' An end index of 0 (Right directly after Left) is handled like not found, so the rest
            ' of the text goes to Val.
            If IntWk > 0 Then
                strKosu = strUpperText.Substring(0, IntWk)
            Else
                strKosu = strUpperText
            End If
            tmpPicNum = 0
            If strKosu <> String.Empty Then
                tmpPicNum = Val(strKosu)
            End If
            strPicNumFormat = strFormatLeft & tmpPicNum.ToString() & strFormatRight
            Return strPicNumFormat
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Renumbers title (CP 0) or comment (CP 1) slots NStart to NEnd with consecutive numbers after
    ''' tmpPicNum + m_PicStartNum - 1, replacing the first token GetPicNumFormat finds in each.
    ''' Included slots with no picture lose their text if it still holds a Left string, and keep it
    ''' otherwise. Ends with the series pass so other tabs follow.
    ''' </summary>
    Public Sub PicNumArrayRefresh(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal CP As Integer, ByVal tmpPicNum As Integer)
        'CP:1  コメント欄の場合　0 : タイトル欄の場合
        '2010.06.04変更
        Dim IntWk As Integer
        Dim IntWk2 As Integer
        Dim strText As String, strOldFormat As String, strNewFormat As String
        Dim strOldPicNumFormatLeft As String               '写真番号書式の左側
        Dim strOldPicNumFormatRight As String              '写真番号書式の右側
        Dim strPicNum As String
        Dim strTxt As String
        Dim strTmpText As String
        Dim strTmpPicNumFormat As String
        Dim strPicNumFormat As String
        Dim strWarningPre As String
        strPicNumFormat = String.Empty
        strWarningPre = String.Empty

        On Error Resume Next

        strOldPicNumFormatLeft = m_strPicNumFormatLeft      '写真番号設定書式文字列を旧書式文字列に設定
        strOldPicNumFormatRight = m_strPicNumFormatRight     '写真番号設定書式文字列を旧書式文字列に設定



        tmpPicNum = tmpPicNum + (m_PicStartNum - 1)
        For IntWk = NStart To NEnd
            '==================================
            If IntWk <= GetUbound(m_AlbumPicInfo, 0) Then
                If m_AlbumPicInfo(IntWk).FlagExcludePicNum = False Then
                    If CP = 0 Then
                        strTxt = TitleArray(IntWk)
                    Else
                        strTxt = CommentArray(IntWk)
                    End If
                    If strTxt Is Nothing Then
                        Continue For
                    End If
                    strTmpText = strTxt
                    If PicArray(IntWk) <> String.Empty Then '2010.06.04
                        '写真が貼ってあるなら '前の写真数
                        '20101008
                        tmpPicNum = tmpPicNum + 1
                        '20110529
                        If strTxt <> String.Empty Then
                            ' strPicNumFormat comes back empty from GetPicNumFormat, so the text
                            ' appended after the new token adds nothing.
                            strTmpPicNumFormat = GetPicNumFormat(strTxt, strOldPicNumFormatLeft, strOldPicNumFormatRight, strPicNumFormat)
                            If IntWk = NStart Then
                                ' The warning appears at most once per call, only for the first
                                ' slot of the range, when its text lacks the Left or Right string.
                                If Not strTxt.Contains(strOldPicNumFormatLeft) Or Not strTxt.Contains(strOldPicNumFormatRight) Then
                                    If CP = 0 Then
                                        strWarningPre = "タイトル欄の文字列に"
                                    Else
                                        strWarningPre = "コメント欄の文字列に"
                                    End If
                                    MessageBox.Show(strWarningPre & "写真番号に設定されている書式文字列 「" & strOldPicNumFormatLeft & "#" & strOldPicNumFormatRight & "」 が含まれていないので、写真番号を更新できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    System.Windows.Forms.Application.DoEvents()
                                End If
                            End If
                            If strTmpPicNumFormat <> String.Empty Then
                                If CP = 0 Then
                                    TitleArray(IntWk) = Replace(strTxt, strTmpPicNumFormat, strOldPicNumFormatLeft & CStr(tmpPicNum) & strOldPicNumFormatRight & strPicNumFormat, , 1)
                                    RTFTitleArray(IntWk) = String.Empty
                                    Call SetNonStandardText(TitleArray(IntWk), IntWk, True)     'RTFへの書き込み
                                Else
                                    CommentArray(IntWk) = Replace(strTxt, strTmpPicNumFormat, strOldPicNumFormatLeft & CStr(tmpPicNum) & strOldPicNumFormatRight & strPicNumFormat, , 1)
                                    RTFCommentArray(IntWk) = String.Empty
                                    Call SetNonStandardText(CommentArray(IntWk), IntWk, False)     'RTFへの書き込み
                                End If
                            End If

                        Else
                            If CP = 0 Then
                                TitleArray(IntWk) = strTxt
                            Else
                                CommentArray(IntWk) = strTxt
                            End If
                        End If
                    Else
                        '写真がないならそのまま挿入
                        IntWk2 = strTxt.IndexOf(strOldPicNumFormatLeft)
                        ' A slot without a picture keeps text that has no Left string but drops
                        ' text that still carries one.
                        If IntWk2 >= 0 Then strTxt = String.Empty
                        If CP = 0 Then
                            TitleArray(IntWk) = strTxt
                            If strTxt = String.Empty Then
                                If GetUbound(RTFTitleArray, 0) >= IntWk Then
                                    RTFTitleArray(IntWk) = String.Empty
                                End If
                            End If
                        Else
                            CommentArray(IntWk) = strTxt
                            If strTxt = String.Empty Then
                                If GetUbound(RTFCommentArray, 0) >= IntWk Then
                                    RTFCommentArray(IntWk) = String.Empty
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            '************************************************************

        Next IntWk

        Call GroupSeriesPicNumArrayRefresh()        '20101001

    End Sub

    ''' <summary>
    ''' Same renumbering for the stored album Index, using that album's own format strings and start
    ''' number from the tempAlbum arrays. The RTF copy is regenerated inline from RichTextBoxEx.Rtf
    ''' when CheckShiftJIS rejects the text, and no warning is shown.
    ''' </summary>
    Public Sub PicNumArrayRefreshForOtherAlbumPage(ByVal Index As Integer, ByVal NStart As Integer, ByVal NEnd As Integer, ByVal CP As Integer, ByVal tmpPicNum As Integer)
        'CP:1  コメント欄の場合　0 : タイトル欄の場合 
        Dim i As Integer
        Dim IntWk As Integer
        Dim strText As String, strOldFormat As String, strNewFormat As String
        Dim strOldPicNumFormatLeft As String               '写真番号書式の左側
        Dim strOldPicNumFormatRight As String              '写真番号書式の右側
        Dim strPicNum As String
        Dim strTxt As String
        Dim strTmpText As String
        Dim strTmpPicNumFormat As String
        Dim strPicNumFormat As String
        strPicNumFormat = String.Empty

        On Error Resume Next
        strOldPicNumFormatLeft = tempAlbumstrPicNumFormatLeft(Index)      '写真番号設定書式文字列を旧書式文字列に設定
        strOldPicNumFormatRight = tempAlbumstrPicNumFormatRight(Index)     '写真番号設定書式文字列を旧書式文字列に設定
        tmpPicNum = tmpPicNum + tempAlbumPicStartNum(Index) - 1

        For i = NStart To NEnd
            '==================================
            If i <= GetUbound(tempAlbumPicInfo(Index), 0) Then
                If tempAlbumPicInfo(Index)(i).FlagExcludePicNum = False Then
                    If CP = 0 Then
                        strTxt = tempAlbumTitleArray(Index)(i)
                    Else
                        strTxt = tempAlbumCommentArray(Index)(i)
                    End If
                    If strTxt Is Nothing Then
                        Continue For
                    End If
                    strTmpText = strTxt
                    If tempAlbumPicArray(Index)(i) <> String.Empty Then
                        tmpPicNum = tmpPicNum + 1
                        If strTxt <> String.Empty Then
                            strTmpPicNumFormat = GetPicNumFormat(strTxt, strOldPicNumFormatLeft, strOldPicNumFormatRight, strPicNumFormat)
                            If strTmpPicNumFormat <> String.Empty Then
                                If CP = 0 Then
                                    tempAlbumTitleArray(Index)(i) = Replace(strTxt, strTmpPicNumFormat, strOldPicNumFormatLeft & CStr(tmpPicNum) & strOldPicNumFormatRight & strPicNumFormat, , 1)
                                    tempAlbumRTFTitleArray(Index)(i) = String.Empty
                                    If CheckShiftJIS(tempAlbumTitleArray(Index)(i)) = False Then
                                        Dim objtext As New RichTextBoxEx

                                        objtext.Text = tempAlbumTitleArray(Index)(i)
                                        If GetUbound(tempAlbumRTFTitleArray(Index), 0) >= i Then
                                            tempAlbumRTFTitleArray(Index)(i) = objtext.Rtf
                                        End If
                                        objtext.Dispose()
                                    End If
                                Else
                                    tempAlbumCommentArray(Index)(i) = Replace(strTxt, strTmpPicNumFormat, strOldPicNumFormatLeft & CStr(tmpPicNum) & strOldPicNumFormatRight & strPicNumFormat, , 1)
                                    tempAlbumRTFCommentArray(Index)(i) = String.Empty
                                    If CheckShiftJIS(tempAlbumCommentArray(Index)(i)) = False Then
                                        Dim objtext As New RichTextBoxEx

                                        objtext.Text = tempAlbumCommentArray(Index)(i)
                                        If GetUbound(tempAlbumRTFCommentArray(Index), 0) >= i Then
                                            tempAlbumRTFCommentArray(Index)(i) = objtext.Rtf
                                        End If
                                        objtext.Dispose()
                                    End If
                                End If
                            End If
                        Else
                            If CP = 0 Then
                                tempAlbumTitleArray(Index)(i) = strTxt
                            Else
                                tempAlbumCommentArray(Index)(i) = strTxt
                            End If
                        End If
                    Else
                        '写真がないならそのまま挿入
                        IntWk = strTxt.IndexOf(strOldPicNumFormatLeft)
                        If IntWk >= 0 Then strTxt = String.Empty
                        If CP = 0 Then
                            tempAlbumTitleArray(Index)(i) = strTxt
                            If strTxt = String.Empty Then
                                If GetUbound(tempAlbumRTFTitleArray(Index), 0) >= i Then
                                    tempAlbumRTFTitleArray(Index)(i) = String.Empty
                                End If
                            End If
                        Else
                            tempAlbumCommentArray(Index)(i) = strTxt
                            If strTxt = String.Empty Then
                                If GetUbound(tempAlbumRTFCommentArray(Index), 0) >= i Then
                                    tempAlbumRTFCommentArray(Index)(i) = String.Empty
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            '************************************************************

        Next
        Call GroupSeriesPicNumArrayRefresh()
    End Sub

    ''' <summary>
    ''' Advances the caller's counter, then returns its token followed by one space; for example, a
    ''' counter of 4 returns the token for 5 plus a space and leaves the counter at 5.
    ''' </summary>
    Private Function GetPicNumFormat(ByRef tmpPicNum As Integer) As String
        Dim strOldPicNumFormatLeft As String               '写真番号書式の左側
        Dim strOldPicNumFormatRight As String              '写真番号書式の右側
        strOldPicNumFormatLeft = m_strPicNumFormatLeft     '写真番号設定書式文字列を旧書式文字列に設定
        strOldPicNumFormatRight = m_strPicNumFormatRight    '写真番号設定書式文字列を旧書式文字列に設定
        tmpPicNum = tmpPicNum + 1
        Return strOldPicNumFormatLeft & CStr(tmpPicNum) & strOldPicNumFormatRight & Space(1)
    End Function

    ''' <summary>
    ''' Overwrites each included title in NStart to NEnd with a bare number token, and blanks
    ''' excluded slots together with their RTF copies. Numbering starts after tmpPicNum +
    ''' m_PicStartNum - 1. Slots past m_AlbumPicInfo's bound are left as they are.
    ''' </summary>
    Private Sub TitlePicNumNewInsert(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal tmpPicNum As Integer)
        'TItleArray()の引数２０１００４：４０７：２段目で使用
        Dim IntWk As Integer
        Dim strPicNum As String
        tmpPicNum = tmpPicNum + (m_PicStartNum - 1)
        For IntWk = NStart To NEnd
            If IntWk <= GetUbound(m_AlbumPicInfo, 0) Then         'データの存在する最後の写真番号まで
                If m_AlbumPicInfo(IntWk).FlagExcludePicNum = False Then
                    TitleArray(IntWk) = GetPicNumFormat(tmpPicNum)
                    Call SetNonStandardText(TitleArray(IntWk), IntWk, True)     'RTFへの書き込み
                Else    '20101008
                    TitleArray(IntWk) = String.Empty
                    RTFTitleArray(IntWk) = String.Empty
                End If
            End If

        Next IntWk

    End Sub

    ''' <summary>
    ''' Unlike GetPicNumFormat, this leaves tmpPicNum unchanged; CommentShowMultiSelect has already
    ''' advanced it.
    ''' </summary>
    Private Function GetCommentPicNumFormat(ByRef tmpPicNum As Integer) As String
        Dim strOldPicNumFormatLeft As String               '写真番号書式の左側
        Dim strOldPicNumFormatRight As String              '写真番号書式の右側
        strOldPicNumFormatLeft = m_strPicNumFormatLeft     '写真番号設定書式文字列を旧書式文字列に設定
        strOldPicNumFormatRight = m_strPicNumFormatRight    '写真番号設定書式文字列を旧書式文字列に設定
        Return strOldPicNumFormatLeft & CStr(tmpPicNum) & strOldPicNumFormatRight & Space(1)
    End Function

    ''' <summary>
    ''' Deletes the first number token, as found with the given Left and Right, from each pictured
    ''' slot's title or comment in the range. Only the token goes, so a space that GetPicNumFormat
    ''' wrote after it stays. Exclusion flags are not consulted, so callers pick the range. Ends
    ''' with the series pass.
    ''' </summary>
    Public Sub PicNumRemove(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal strFormatLeft As String, ByVal strFormatRight As String, ByVal blnCP As Boolean)
        Dim i As Integer, IntWk As Integer, strTxt As String, strPicNumFormat As String
        Dim strTmpPicNumFormat As String
        strPicNumFormat = String.Empty
        On Error Resume Next
        For i = NStart To NEnd
            If Not blnCP Then
                strTxt = TitleArray(i)
            Else
                strTxt = CommentArray(i)
            End If
            If strTxt Is Nothing Then
                Continue For
            End If
            '==================================
            If PicArray(i) <> String.Empty Then                '写真がないならパス
                If strTxt <> String.Empty Then
                    strTmpPicNumFormat = GetPicNumFormat(strTxt, strFormatLeft, strFormatRight, strPicNumFormat)
                    If strTmpPicNumFormat <> String.Empty Then
                        If Not blnCP Then
                            TitleArray(i) = Replace(strTxt, strTmpPicNumFormat, String.Empty, , 1)
                            RTFTitleArray(i) = String.Empty
                            SetNonStandardText(TitleArray(i), i, True)     'RTFへの書き込み
                        Else
                            CommentArray(i) = Replace(strTxt, strTmpPicNumFormat, String.Empty, , 1)
                            RTFCommentArray(i) = String.Empty
                            SetNonStandardText(CommentArray(i), i, False)     'RTFへの書き込み
                        End If
                    End If
                End If
                '************************************************************
            End If
        Next i
        GroupSeriesPicNumArrayRefresh()
    End Sub

    ''' <summary>
    ''' Repaints the ExTitle and ExComment boxes for slots NStart to NEnd with numbers counted on
    ''' from tmpPicNum + m_PicStartNum - 1. The new text goes only to the boxes: TitleArray and
    ''' CommentArray keep their text, and only their RTF copies are cleared. The box index is the
    ''' slot minus nDefEx.
    ''' </summary>
    Public Sub TCPicNumRefresh(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal nDefEx As Integer, ByVal tmpPicNum As Integer)
        'タイトル欄のコメント欄とのシフトの対応のため複雑になった2010.05.18
        Dim I2 As Integer
        Dim IntWk As Integer
        Dim strText As String, strOldFormat As String, strNewFormat As String
        Dim strOldPicNumFormatLeft As String               '写真番号書式の左側
        Dim strOldPicNumFormatRight As String              '写真番号書式の右側
        Dim strPicNum As String
        Dim strTxt As String
        Dim strTmpText As String, strName As String
        Dim IntFrom As Integer
        Dim strTmpPicNumFormat As String
        Dim tmpPicNumOriginal As Integer
        Dim strPicNumFormat As String
        strPicNumFormat = String.Empty

        On Error Resume Next

        strOldPicNumFormatLeft = m_strPicNumFormatLeft      '写真番号設定書式文字列を旧書式文字列に設定
        strOldPicNumFormatRight = m_strPicNumFormatRight     '写真番号設定書式文字列を旧書式文字列に設定

        tmpPicNum = tmpPicNum + (m_PicStartNum - 1)
        tmpPicNumOriginal = tmpPicNum
        With m_AlbumForm
            If TitleShowSelectIncludePicNum() Then
                For I2 = NStart To NEnd
                    If I2 <= GetUbound(m_AlbumPicInfo, 0) Then
                        If m_AlbumPicInfo(I2).FlagExcludePicNum = False Then
                            IntWk = I2 - nDefEx         '2010.06.04変更
                            strTxt = TitleArray(I2)
                            If strTxt Is Nothing Then
                                Continue For
                            End If
                            strTmpText = strTxt
                            If PicArray(I2) <> String.Empty Then
                                tmpPicNum = tmpPicNum + 1
                                If strTxt <> String.Empty Then
                                    strTmpPicNumFormat = GetPicNumFormat(strTxt, strOldPicNumFormatLeft, strOldPicNumFormatRight, strPicNumFormat)
                                    If strTmpPicNumFormat <> String.Empty Then
                                        strTmpText = Replace(strTxt, strTmpPicNumFormat, strOldPicNumFormatLeft & CStr(tmpPicNum) & strOldPicNumFormatRight & strPicNumFormat, , 1)
                                        RTFTitleArray(I2) = String.Empty    'RTF対応2009.05.13
                                    End If
                                End If
                            End If
                            Call VerticalAlignment(strTmpText, .ExTitle(IntWk), IntWk, TextBoxType.TitleType, -1, True)

                        End If
                    End If
                Next I2
            End If
            ' The comment pass restarts from the same counter, so a photo's title and comment get
            ' the same number.
            tmpPicNum = tmpPicNumOriginal
            'コメント欄の処理
            If CommentShowSelectIncludePicNum() Then
                For I2 = NStart To NEnd
                    If I2 <= GetUbound(m_AlbumPicInfo, 0) Then
                        If m_AlbumPicInfo(I2).FlagExcludePicNum = False Then
                            IntWk = I2 - nDefEx         '2010.06.04変更
                            strTxt = CommentArray(I2)
                            If strTxt Is Nothing Then
                                Continue For
                            End If
                            strTmpText = strTxt
                            If PicArray(I2) <> String.Empty Then
                                tmpPicNum = tmpPicNum + 1
                                If strTxt <> String.Empty Then
                                    strTmpPicNumFormat = GetPicNumFormat(strTxt, strOldPicNumFormatLeft, strOldPicNumFormatRight, strPicNumFormat)
                                    If strTmpPicNumFormat <> String.Empty Then
                                        strTmpText = Replace(strTxt, strTmpPicNumFormat, strOldPicNumFormatLeft & CStr(tmpPicNum) & strOldPicNumFormatRight & strPicNumFormat, , 1)
                                        RTFCommentArray(I2) = String.Empty    'RTF対応2009.05.13
                                    End If
                                End If
                            End If
                            Call VerticalAlignment(strTmpText, .ExComment(IntWk), IntWk, TextBoxType.CommentType, -1, True)
                        End If
                    End If
                Next I2
            End If
        End With   '<--- m_AlbumForm
        Call GroupSeriesPicNumArrayRefresh()        '20101001
    End Sub

    ''' <summary>
    ''' Switches existing tokens in slots NStart to NEnd from the old Left and Right strings to the
    ''' new ones, renumbering them in order from PicNumCount before NStart plus m_PicStartNum - 1.
    ''' CP mm_ExComment edits comments, and any other value edits titles. For example, with start 1
    ''' and three numbered photos before it, old "(" ")" and new "[" "]" turn the next token into
    ''' "[4]".
    ''' </summary>
    Public Sub TCPicNumFormatRefresh(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal OldstrFormatLeft As String, ByVal OldstrFormatRight As String, _
    ByVal NewstrFormatLeft As String, ByVal NewstrFormatRight As String, ByVal CP As EnumPHFTC)
        Dim i As Integer, IntWk As Integer, strOldFormat As String, strNewFormat As String, strTxt As String
        Dim strNewText As String, strTmpText As String, tmpPicNum As Integer        'タイトル欄に追記する写真番号
        Dim strDigit As String
        tmpPicNum = 0
        strDigit = String.Empty
        On Error Resume Next
        tmpPicNum = PicNumCount(1, NStart - 1) + m_PicStartNum - 1
        For i = NStart To NEnd
            '==================================
            If i <= GetUbound(m_AlbumPicInfo, 0) Then
                If m_AlbumPicInfo(i).FlagExcludePicNum = False Then
                    If CP = EnumPHFTC.mm_ExComment Then
                        strTxt = CommentArray(i)
                    Else
                        strTxt = TitleArray(i)
                    End If
                    If strTxt Is Nothing Then
                        Continue For
                    End If
                    strTmpText = strTxt
                    If PicArray(i) <> String.Empty Then '2010.06.04
                        '写真が貼ってあるなら '前の写真数
                        tmpPicNum = tmpPicNum + 1
                        If strTxt <> String.Empty Then
                            strTmpText = GetPicNumFormat(strTxt, OldstrFormatLeft, OldstrFormatRight, strDigit)
                            ' GetPicNumFormat rebuilds the token through Val, so this IndexOf
                            ' check confirms that exact text is present before it is replaced.
                            IntWk = strTxt.IndexOf(strTmpText)
                            If IntWk >= 0 Then
                                strOldFormat = NewstrFormatLeft & tmpPicNum.ToString & NewstrFormatRight
                                strTmpText = Replace(strTxt, strTmpText, strOldFormat, , 1)
                                If CP = EnumPHFTC.mm_ExComment Then
                                    CommentArray(i) = strTmpText
                                    RTFCommentArray(i) = String.Empty    'RTF対応2009.05.13
                                    Call SetNonStandardText(CommentArray(i), i, False)     'RTFへの書き込み
                                Else
                                    TitleArray(i) = strTmpText
                                    RTFTitleArray(i) = String.Empty    'RTF対応2009.05.13
                                    Call SetNonStandardText(TitleArray(i), i, True)     'RTFへの書き込み
                                End If
                            End If
                            '************************************************************
                        End If
                    End If
                End If
            End If
        Next i
    End Sub
End Module
End Namespace
