' Reads the old text album formats (ProVer1.x and Ver1.x to Ver2.x) into the shared album state in
' cPublicVar and the related drawing modules. Each public entry point passes OpenLegacyFile a
' LegacyFormat that lists the header line numbers and the order of the text blocks for its
' version. OpenLegacyFile loads every line of the file into strXData starting at index 1. It reads
' the header values through LineValue, then reads the photo blocks and page blocks in sequence
' with one running cursor. It then works out the paper and layout, sizes the arrays to the
' layout's slot count, clears the drawing objects, copies the photo files and finishes with
' SetForOlderVersion, returning 1 on success and 0 on failure.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew

    ''' <summary>
    ''' 古い形式のアルバムデータ（ProVer1.x、Ver1.x～Ver2.x）の読み方の違い。どれも 1 行目が版名で、先頭の数行に
    ''' ページ数と写真欄の数があり、その後に写真ごとの文字の区切り（"#####" か "###############" で終わる）、
    ''' ページごとの文字の区切りが続く。
    ''' </summary>
    Private Structure LegacyFormat
        ''' <summary>先頭の行数（1 行目の版名を含む）。</summary>
        Public HeaderLines As Integer
        ''' <summary>
        ''' Line number in strXData (1-based) of the highest photo number; 0 skips it, and the value
        ''' is also kept when photos are being added to an existing album.
        ''' </summary>
        Public LineMaxPicNum As Integer
        ''' <summary>
        ''' Line number of the layout tab index; 0 keeps the current value, which is then still
        ''' clamped to 0..3.
        ''' </summary>
        Public LineSelectedTabNum As Integer
        Public LineLastPicNum As Integer
        Public LinePageNum As Integer
        Public LinePaperSize As Integer
        ''' <summary>
        ''' Line number of the photo slot count k that sizes every per-photo block; a missing or
        ''' zero line gives k = 0.
        ''' </summary>
        Public LineKosu As Integer
        ''' <summary>
        ''' Line number of the flag read with CBool into m_FlagTYArray; 0 when the version has none.
        ''' </summary>
        Public LineFlagTY As Integer
        ''' <summary>用紙の向き（0 縦、1 横）の行（無いとき 0）。</summary>
        Public LineOrientation As Integer
        ''' <summary>写真ごとの区切りの並び："P" 写真、"T" タイトル、"t" RTF タイトル、"C" コメント、"c" RTF コメント。</summary>
        Public PicBlocks As String
        ''' <summary>ページごとの区切りの並び："H" ヘッダー、"h" RTF ヘッダー、"F" フッター、"f" RTF フッター。</summary>
        Public PageBlocks As String
        ''' <summary>区切りの後にレイアウトの行（写真枚数の番号、用紙の番号）があるか。</summary>
        Public FlagSheetAndPaper As Boolean
    End Structure

    ''' <summary>
    ''' Arguments are positional and easy to swap: Ver2.00 to 2.16 passes LinePaperSize 8 and
    ''' LineKosu 7, while ProVer1.x passes 8 and 9.
    ''' </summary>
    Private Function MakeLegacyFormat(ByVal HeaderLines As Integer, ByVal LineMaxPicNum As Integer, ByVal LineSelectedTabNum As Integer, _
                                      ByVal LineLastPicNum As Integer, ByVal LinePageNum As Integer, ByVal LinePaperSize As Integer, _
                                      ByVal LineKosu As Integer, ByVal LineFlagTY As Integer, ByVal LineOrientation As Integer, _
                                      ByVal PicBlocks As String, ByVal PageBlocks As String, ByVal FlagSheetAndPaper As Boolean) As LegacyFormat
        Dim f As New LegacyFormat
        f.HeaderLines = HeaderLines : f.LineMaxPicNum = LineMaxPicNum : f.LineSelectedTabNum = LineSelectedTabNum
        f.LineLastPicNum = LineLastPicNum : f.LinePageNum = LinePageNum : f.LinePaperSize = LinePaperSize
        f.LineKosu = LineKosu : f.LineFlagTY = LineFlagTY : f.LineOrientation = LineOrientation
        f.PicBlocks = PicBlocks : f.PageBlocks = PageBlocks : f.FlagSheetAndPaper = FlagSheetAndPaper
        Return f
    End Function

    ''' <summary>ProVer1.10～1.121。</summary>
    Public Function OpenVersionEighthFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                          ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer
        Return OpenLegacyFile(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview, _
                              MakeLegacyFormat(9, 4, 5, 6, 7, 8, 9, 3, 0, "PTCc", "HF", True))
    End Function

    ''' <summary>ProVer1.05～1.07。</summary>
    Public Function OpenVersionSeventhFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                           ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer
        Return OpenLegacyFile(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview, _
                              MakeLegacyFormat(9, 4, 5, 6, 7, 8, 9, 3, 0, "PTCc", "HF", True))
    End Function

    ''' <summary>ProVer1.01～1.04（写真ごとに 3 つの区切り）。</summary>
    Public Function OpenVersionSixthFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                         ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer
        ' Same header as OpenVersionSeventhFile but without the RTF comment block, so
        ' RTFCommentArray stays empty.
        Return OpenLegacyFile(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview, _
                              MakeLegacyFormat(9, 4, 5, 6, 7, 8, 9, 3, 0, "PTC", "HF", True))
    End Function

    ''' <summary>Ver2.30 以降（区切りが "###############"、Ver2.37 からは先頭が 9 行）。</summary>
    Public Function OpenVersionFifthFileSeparatorChange(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                                        ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer
        ' The version names are lowercased and compared as strings, character by character, not as
        ' numbers. For example, "ver2.37" gives 9 header lines and "ver2.30" gives 8.
        Dim head As Integer = If(VerName.ToLower >= "Ver2.37".ToLower, 9, 8)
        Return OpenLegacyFile(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview, _
                              MakeLegacyFormat(head, 3, 4, 5, 6, 7, 8, If(head = 9, 9, 0), 0, "PTtCc", "HhFf", True))
    End Function

    ''' <summary>Ver2.17～2.29。</summary>
    Public Function OpenVersionFifthFileEx(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                           ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer
        Return OpenLegacyFile(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview, _
                              MakeLegacyFormat(8, 3, 4, 5, 6, 7, 8, 0, 0, "PTtCc", "HhFf", True))
    End Function

    ''' <summary>Ver2.00～2.16（先頭の 8 行目が用紙の大きさ、9 行目が向き）。</summary>
    Public Function OpenVersionFifthFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                         ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer
        Return OpenLegacyFile(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview, _
                              MakeLegacyFormat(9, 3, 4, 5, 6, 8, 7, 0, 9, "PTtCc", "HhFf", False))
    End Function

    ''' <summary>Ver1.20～1.50。</summary>
    Public Function OpenVersionThirdFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                         ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer
        ' Same header as Ver2.00 to 2.16 but without the RTF title, RTF comment, RTF header and
        ' RTF footer blocks.
        Return OpenLegacyFile(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview, _
                              MakeLegacyFormat(9, 3, 4, 5, 6, 8, 7, 0, 9, "PTC", "HF", False))
    End Function

    ''' <summary>Ver1.10。</summary>
    Public Function OpenVersionSecondFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                          ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer
        ' Same arguments as OpenVersionThirdFile.
        Return OpenLegacyFile(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview, _
                              MakeLegacyFormat(9, 3, 4, 5, 6, 8, 7, 0, 9, "PTC", "HF", False))
    End Function

    ''' <summary>Ver1.01～1.02。</summary>
    Public Function OpenVersionFirstFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                         ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer
        ' Same arguments as OpenVersionThirdFile.
        Return OpenLegacyFile(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview, _
                              MakeLegacyFormat(9, 3, 4, 5, 6, 8, 7, 0, 9, "PTC", "HF", False))
    End Function

    Private Function LineValue(ByVal LineNo As Integer) As String
        If LineNo <= 0 OrElse strXData Is Nothing OrElse LineNo > UBound(strXData) OrElse strXData(LineNo) Is Nothing Then Return String.Empty
        Return strXData(LineNo)
    End Function

    ''' <summary>
    ''' 古い形式のアルバムデータを読む：写真・タイトル・コメント・ヘッダー・フッターと、ページ数・用紙・レイアウトの
    ''' 番号。余白・写真番号・表紙などの設定はこの版に無いので、今の設定のまま（または既定）にする。全ページは
    ''' 同じレイアウト（1 ページの写真欄の数がファイルのページあたりの数に合うもの）。写真のファイルは一時フォルダへ
    ''' コピーする。成功なら 1、失敗なら 0。
    ''' </summary>
    Private Function OpenLegacyFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                    ByVal CP As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean, _
                                    ByVal fmt As LegacyFormat) As Integer
        Dim intFileNo As Integer
        Dim i, d, k As Integer
        ' strXData is reallocated here, which drops any earlier file's lines; it starts at
        ' strXDataLen elements and grows only if the file is longer.
        Dim NextMaxDim As Integer = strXDataLen
        ReDim strXData(NextMaxDim)
        Try
            intFileNo = FreeFile()
            FileOpen(intFileNo, tmpAlbumPath, OpenMode.Input)
            i = 1
            While Not EOF(intFileNo)
                ' Each line beyond the current size grows the array by exactly one element,
                ' copying the existing contents each time.
                If i > NextMaxDim Then
                    NextMaxDim = NextMaxDim + 1
                    ReDim Preserve strXData(NextMaxDim)
                End If
                strXData(i) = LineInput(intFileNo)
                i = i + 1
            End While
            FileClose(intFileNo)
        Catch
            ' A read failure closes the file, resets drawing and the cursor, reports DataReadFault
            ' with a beep and the error dialog, and returns 0 before any album state is changed.
            FileClose(intFileNo)
            cAlbumLayout.m_FlagDraw = False
            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
            mFileSave.intErrorNo = mFileSave.ErrorFaultNO.DataReadFault
            cAPIFunctions.MessageBeep(cAPIFunctions.MB_ICONEXCLAMATION)
            frmErrorDialog.ShowDialog()
            Return 0
        End Try

        Try
            ' 先頭
            If fmt.LineFlagTY > 0 AndAlso LineValue(fmt.LineFlagTY) <> String.Empty Then
                Try
                    ' Text that CBool cannot convert throws, and the empty Catch leaves the
                    ' earlier flag value unchanged.
                    cPublicVar.m_FlagTYArray = CBool(LineValue(fmt.LineFlagTY))
                Catch
                End Try
            End If
            If FlagAlbumAdd = False AndAlso fmt.LineMaxPicNum > 0 Then cPublicVar.m_MaxPicNum = CInt(Val(LineValue(fmt.LineMaxPicNum)))
            If fmt.LineSelectedTabNum > 0 Then cPublicVar.m_SelectedTabNum = CInt(Val(LineValue(fmt.LineSelectedTabNum)))
            ' Any tab index outside 0..3, whether read or left over from before, becomes 0.
            If cPublicVar.m_SelectedTabNum < 0 Or cPublicVar.m_SelectedTabNum > 3 Then cPublicVar.m_SelectedTabNum = 0
            ' There is always at least one page: a missing, zero or negative count gives 1.
            cPublicVar.m_TotalpageNum = Math.Max(1, CInt(Val(LineValue(fmt.LinePageNum))))
            k = Math.Max(0, CInt(Val(LineValue(fmt.LineKosu))))
            Dim paperSize As Integer = CInt(Val(LineValue(fmt.LinePaperSize)))
            ' Paper sizes outside 0..4 fall back to 0. The check matters because this value is
            ' doubled later to form a 0..9 paper index.
            If paperSize < 0 Or paperSize > 4 Then paperSize = 0
            cPublicVar.m_FlagPaperSize = paperSize

            ' The arrays hold k + 1 and page + 1 entries, with index 0 unused by the block
            ' reading. Every entry is set to empty first, so a block the version lacks (such as
            ' "t" in "PTC") leaves empty strings rather than Nothing.
            ReDim cPublicVar.PicArray(k)
            ReDim cPublicVar.TitleArray(k)
            ReDim cPublicVar.CommentArray(k)
            ReDim cPublicVar.RTFTitleArray(k)
            ReDim cPublicVar.RTFCommentArray(k)
            ReDim cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
            ReDim cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
            ReDim cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
            ReDim cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)
            For d = 0 To k
                cPublicVar.PicArray(d) = String.Empty : cPublicVar.TitleArray(d) = String.Empty : cPublicVar.CommentArray(d) = String.Empty
                cPublicVar.RTFTitleArray(d) = String.Empty : cPublicVar.RTFCommentArray(d) = String.Empty
            Next
            For d = 0 To cPublicVar.m_TotalpageNum
                cPublicVar.HeaderArray(d) = String.Empty : cPublicVar.FooterArray(d) = String.Empty
                cPublicVar.RTFHeaderArray(d) = String.Empty : cPublicVar.RTFFooterArray(d) = String.Empty
            Next

            ' 写真ごと・ページごとの区切り（どちらの区切りの印でも読む）
            i = fmt.HeaderLines + 1
            ' The blocks are read in the order of the letters, each with k entries, so the string
            ' must match the order in the file. For example, "PTCc" with k = 12 reads 48 entries:
            ' 12 photos, then 12 titles, 12 comments and 12 RTF comments.
            For Each kind As Char In fmt.PicBlocks
                For d = 1 To k
                    ' Every call is given the same cursor i. After the loops the layout lines are
                    ' read at i, so the reading is expected to leave i just past the last block.
                    Dim s As String = mFileOpenNewestByBlock.GetstrTextFromTwoWay(i, False)
                    Select Case kind
                        Case "P"c : cPublicVar.PicArray(d) = s
                        Case "T"c : cPublicVar.TitleArray(d) = s
                        Case "t"c : cPublicVar.RTFTitleArray(d) = s
                        Case "C"c : cPublicVar.CommentArray(d) = s
                        Case "c"c : cPublicVar.RTFCommentArray(d) = s
                    End Select
                Next
            Next
            ' The page blocks follow all the photo blocks, with m_TotalpageNum entries per letter.
            For Each kind As Char In fmt.PageBlocks
                For d = 1 To cPublicVar.m_TotalpageNum
                    Dim s As String = mFileOpenNewestByBlock.GetstrTextFromTwoWay(i, False)
                    Select Case kind
                        Case "H"c : cPublicVar.HeaderArray(d) = s
                        Case "h"c : cPublicVar.RTFHeaderArray(d) = s
                        Case "F"c : cPublicVar.FooterArray(d) = s
                        Case "f"c : cPublicVar.RTFFooterArray(d) = s
                    End Select
                Next
            Next

            ' 用紙とレイアウト
            Dim selPaper As Integer
            If fmt.FlagSheetAndPaper Then
                ' In formats with these lines, the two lines right after the last page block hold
                ' the sheet number and the paper index.
                cPublicVar.m_SelectedPicSheetNum = CInt(Val(LineValue(i)))
                selPaper = CInt(Val(LineValue(i + 1)))
            Else
                Dim orient As Integer = If(fmt.LineOrientation > 0, CInt(Val(LineValue(fmt.LineOrientation))), 0)
                ' The paper index is paper size × 2 plus 1 for landscape. For example, size 2 in
                ' landscape gives 5, which is why valid values run from 0 to 9.
                selPaper = paperSize * 2 + If(orient <> 0, 1, 0)
            End If
            If selPaper < 0 Or selPaper > 9 Then selPaper = 0
            cPublicVar.m_FlagSelectedPaper = selPaper
            ' An odd paper index means landscape, so this overrides the flag read from the header.
            cPublicVar.m_FlagTYArray = (selPaper Mod 2 = 1)
            If cPublicVar.m_SelectedPicSheetNum < 0 Or cPublicVar.m_SelectedPicSheetNum > 5 Then cPublicVar.m_SelectedPicSheetNum = 0
            ' ページあたりの写真欄の数に合う写真枚数の番号を選ぶ
            If k > 0 AndAlso k Mod cPublicVar.m_TotalpageNum = 0 Then
                Dim perPage As Integer = k \ cPublicVar.m_TotalpageNum
                With cPublicVar.tmStyle(cPublicVar.m_SelectedTabNum, cPublicVar.m_SelectedPicSheetNum, selPaper)
                    If .tmTatenum * .tmYokonum <> perPage Then
                        For sheet As Integer = 0 To 5
                            With cPublicVar.tmStyle(cPublicVar.m_SelectedTabNum, sheet, selPaper)
                                If .tmTatenum * .tmYokonum = perPage Then
                                    cPublicVar.m_SelectedPicSheetNum = sheet
                                    Exit For
                                End If
                            End With
                        Next
                    End If
                End With
            End If
            ' Every page, index 0 included, gets the same tab, sheet and paper, so a mixed layout
            ' cannot come from these formats.
            ReDim cPublicVar.tmPageInfo(cPublicVar.m_TotalpageNum)
            For d = 0 To cPublicVar.m_TotalpageNum
                cPublicVar.tmPageInfo(d).tmLayoutStyle = cPublicVar.m_SelectedTabNum
                cPublicVar.tmPageInfo(d).tmSelectedPicSheetNum = cPublicVar.m_SelectedPicSheetNum
                cPublicVar.tmPageInfo(d).tmFlagSelectedPaper = selPaper
            Next
            ' 写真欄の数をレイアウトに合わせる
            Dim slots As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            ' When the layout holds more slots than the file, the photo arrays grow with empty
            ' entries and k is raised. A smaller slot count leaves the arrays at the file's k.
            If slots > k Then
                ReDim Preserve cPublicVar.PicArray(slots)
                ReDim Preserve cPublicVar.TitleArray(slots)
                ReDim Preserve cPublicVar.CommentArray(slots)
                ReDim Preserve cPublicVar.RTFTitleArray(slots)
                ReDim Preserve cPublicVar.RTFCommentArray(slots)
                For d = k + 1 To slots
                    cPublicVar.PicArray(d) = String.Empty : cPublicVar.TitleArray(d) = String.Empty : cPublicVar.CommentArray(d) = String.Empty
                    cPublicVar.RTFTitleArray(d) = String.Empty : cPublicVar.RTFCommentArray(d) = String.Empty
                Next
                k = slots
            End If

            ' この版に無いもの：貼付物・マメ図・写真の情報は空にする
            ReDim cAlbumMamezuArray.MamezuPicArray(k)
            ReDim cAlbumMamezuArray.MamezuShowArray(k)
            ReDim cAlbumMamezuArray.MamezuSizeArray(k)
            For d = 0 To k
                cAlbumMamezuArray.MamezuPicArray(d) = String.Empty
            Next
            ReDim cPublicVar.m_AlbumPicInfo(k)
            ReDim cPublicVar.m_AlbumThumbBitmap(k)
            ' Each photo's info takes its name from PicArray, and its thumbnail file name is
            ' cleared so it will be rebuilt.
            For d = 1 To k
                cPublicVar.m_AlbumPicInfo(d).PicName = cPublicVar.PicArray(d)
                cPublicVar.m_AlbumThumbBitmap(d).strFileName = String.Empty
            Next
            ' Only elements 0 and 1 of each object collection array are reset: a missing table is
            ' created and an existing one is emptied. A null array is skipped, and an array of
            ' length 1 resets only index 0.
            For Each cols As Hashtable() In New Hashtable()() {cAlbumObjectDraw.m_colYokoTextBox, cAlbumObjectDraw.m_colTateTextBox, _
                    cAlbumObjectDraw.m_colArrow, cAlbumObjectDraw.m_colEllipse, cAlbumObjectDraw.m_colRect, cAlbumObjectDraw.m_colLine, _
                    cAlbumObjectDraw.m_colBrackets, cAlbumObjectDraw.m_colCurlyBrace, cAlbumObjectDraw.m_colLeftBracket, _
                    cAlbumObjectDraw.m_colClipPic, cAlbumObjectDraw.m_colLineBalloon, cAlbumObjectDraw.m_colPolygon, _
                    cAlbumObjectDraw.m_colPole, cAlbumObjectDraw.m_colGroup, cAlbumObjectDraw.m_colMeasure, _
                    cAlbumObjectDraw.m_colLead, cAlbumObjectDraw.m_colAddLine}
                If cols Is Nothing Then Continue For
                For s As Integer = 0 To Math.Min(1, cols.Length - 1)
                    If cols(s) Is Nothing Then cols(s) = New Hashtable Else cols(s).Clear()
                Next
            Next
            ' These run after the arrays and collections above are final.
            cAlbumObjectArray.SetAlbumObjectArray()
            cPageAttribute.SetRTFArray()

            ' 最後の写真と写真の番号の最大
            cPublicVar.LastPicNum = GetLastPicNum()
            If FlagAlbumAdd = False Then
                For d = 1 To k
                    Dim nm As String = cPublicVar.PicArray(d)
                    ' A photo name whose first five characters are numeric is read as a photo
                    ' number. For example, a name starting with "00042" raises the maximum to 42
                    ' if it is currently lower; other names are ignored.
                    If nm IsNot Nothing AndAlso nm.Length >= 5 AndAlso IsNumeric(nm.Substring(0, 5)) Then
                        If CInt(nm.Substring(0, 5)) > cPublicVar.m_MaxPicNum Then cPublicVar.m_MaxPicNum = CInt(nm.Substring(0, 5))
                    End If
                Next
            End If

            ' 写真のファイル
            If FlagAlbumPreview = False Then
                ' Preview skips the file copy. A failed copy resets drawing and the cursor and
                ' returns 0 without showing the error dialog here, leaving the album state already
                ' replaced.
                If mFileOpenNew.CopyAlbumPicForOpen(tmpAlbumFolderPath, k, FlagAlbumAdd, True, -1, -1, False) = False Then
                    cAlbumLayout.m_FlagDraw = False
                    cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                    Return 0
                End If
            End If

            ' SetForOlderVersion runs only after all arrays are set. When CP is True, the form's
            ' OpenSubProc runs last.
            SetForOlderVersion(FlagAlbumAdd, FlagAlbumPreview)
            If CP = True Then cAlbum1.m_AlbumForm.OpenSubProc()
            Return 1
        Catch
            ' Any other exception after reading reports AnyReason and returns 0, and whatever
            ' shared state was already changed stays as it is.
            cAlbumLayout.m_FlagDraw = False
            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
            mFileSave.intErrorNo = mFileSave.ErrorFaultNO.AnyReason
            cAPIFunctions.MessageBeep(cAPIFunctions.MB_ICONEXCLAMATION)
            frmErrorDialog.ShowDialog()
            Return 0
        End Try
    End Function

End Module
End Namespace
