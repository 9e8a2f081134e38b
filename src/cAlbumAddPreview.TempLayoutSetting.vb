' Reads album layout settings from a flat string array into the module-level arrays tempLayoutName
' and tempStyle. The data comes either from mFileOpenNew.strXData or from
' mFileOpenNewestByBlock.m_strXDataArrayList, depending on FlagArrayList. The caller passes k by
' reference: it is the read position on entry and, on return, the index just past the last entry
' used, so further reads can carry on from there. The version name VerName decides which groups
' exist, and therefore how far k moves. A group absent from older data is filled with a fixed
' default or copied from tmStyle.
Namespace FreePhotomasterPro.NET
Partial Friend Module cAlbumAddPreview
    '************************************************************
    '　機能：アルバム情報をローカル変数tempStyleに設定する
    '* 履歴：2008/02/12
    '************************************************************
    Public Sub SetTempLayoutSettingData(ByVal VerName As String, ByRef k As Integer, ByVal FlagArrayList As Boolean)
        Dim FlagTmp As Boolean

        ' i walks rows 0 to 3, j walks columns 0 to 5 and z walks pattern sets. Every read below
        ' uses the same (i, j, z) indexing in both tempLayoutName and tempStyle.
        Dim i As Integer
        Dim j As Integer
        Dim l As Integer
        Dim z As Integer
        Dim AryLastData() As String
        ' Upper bound of z for the main loop and for the ProVer2.09.20 group only. Every group
        ' after that always runs z from 0 to 9.
        Dim MaxByNo As Integer
        ' Both sources are read by the same index arithmetic, so they must hold entries in the
        ' same order. The data is not copied into tempStyle until the loops below.
        If FlagArrayList = False Then
            AryLastData = mFileOpenNew.strXData
        Else
            ' ArrayList.ToArray(Type) builds a new String() from the list. It throws
            ' InvalidCastException if any element is not a String.
            AryLastData = CType(mFileOpenNewestByBlock.m_strXDataArrayList.ToArray(GetType(String)), String())
        End If
        ' Data from ProVer2.03.18 or later holds 10 pattern sets (z = 0 to 9). Older data holds 4
        ' (z = 0 to 3), so only the first four z slices are filled by the main loop.
        If IsVersionNameOver(VerName, "ProVer2.03.18", "") = True Then
            MaxByNo = 9
        Else
            MaxByNo = 3
        End If
        ' Inside one z pass, each setting is a block of 24 consecutive entries, one per (row,
        ' column) cell. With none of the optional groups, a pass uses 66 blocks, which is 1584
        ' entries. The Ver1.01, Ver1.10, Ver1.20 and mamezu groups add 96, 144, 96 and 120 entries
        ' respectively.
        For z = 0 To MaxByNo
            '******************************************
            '* 番号、レイアウトパターン名称
            '******************************************
            '番号
            For i = 0 To 3 '行(レイアウトパターンName)
                For j = 0 To 5  '列(H)
                    ' A cell's entry sits at k + j + 6 * i, so a block is stored row by row. For
                    ' example, with k = 100, cell (2, 3) reads index 100 + 3 + 12 = 115, and cell
                    ' (3, 5) reads 123, the last entry of the block.
                    tempLayoutName(i, j, z) = AryLastData(k + j + 6 * i)
                Next j
            Next i
            ' k must move by exactly 24 after every block; a missed or extra advance would shift
            ' every later field onto the wrong data. No Try guards the main loop, so an array too
            ' short for the version raises IndexOutOfRangeException to the caller.
            k = k + 4 * 6
            '******************************************
            '* 編集中アルバム基本設定変数
            '******************************************
            '縦使用数
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    ' Val parses only the leading numeric part of the string. For example, "12"
                    ' gives 12, "3.5mm" gives 3.5 and a non-numeric string gives 0. It then
                    ' returns a Double that is converted on assignment to the field's type.
                    tempStyle(i, j, z).tmTatenum = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '横使用数
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmYokonum = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            'タイトル行高さ
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeadH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '見出し行高さ
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFootH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            'タイトル高さ(写真内)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '説明高さ(写真内)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '余白(横)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHPV = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '余白(横 見開き)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFPV = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '余白(横 ページ端)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmPPV = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '余白(縦 ページ端)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmPPH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '写真間隔(横)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmPCV = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '写真間隔(縦)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmPCH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '写真比率
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmnRatio = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '写真最小サイズ
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmPhotoMin = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '説明幅(横)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentMinW = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '最大説明幅(横)
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentMaxW = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            'タイトル表示フラグ
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    ' The four display flags are assigned from the raw string without Val. Each
                    ' string therefore goes through the field's own implicit conversion, and text
                    ' that cannot convert raises an exception here.
                    tempStyle(i, j, z).tmFlagTitle = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            '説明表示フラグ
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFlagComment = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            '見出し表示フラグ
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFlagHeader = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            'フッタ表示フラグ
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFlagFooter = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            '写真フォント指定
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    ' The font name is read through Val like the other numeric fields, so only a
                    ' leading number in the entry is kept.
                    tempStyle(i, j, z).tmPicFont.tmFontName = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    ' The picture font has five fields (name, size, two styles and style color).
                    ' That is fewer than the ten used by the title, comment, header and footer
                    ' fonts, which adds up to 5 blocks here.
                    tempStyle(i, j, z).tmPicFont.tmFontSize = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmPicFont.tmStyle1 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmPicFont.tmStyle2 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmPicFont.tmStyleColor = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            'タイトルフォント指定
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleFont.tmFontName = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    ' tmFontBold and tmULine are assigned from the raw string without Val, in the
                    ' same way as the display flags.
                    tempStyle(i, j, z).tmTitleFont.tmFontBold = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleFont.tmFontSize = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleFont.tmFontColor = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleFont.tmAlignH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleFont.tmAlignV = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleFont.tmULine = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleFont.tmStyle1 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleFont.tmStyle2 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmTitleFont.tmStyleColor = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '.....追加20080624
            'Ver1.01から1.02に移ったときのデータは振り分けをしな
            If IsVersionNameOver(VerName, "Ver1.01", "Ver1.02") = True Then
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        FlagTmp = AryLastData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        l = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        l = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
            End If
            ' Data from Ver1.10 on holds six more blocks here: title and comment show-select, file
            ' extension, date format, date-prefix flag and date-prefix text. The prefix flag and
            ' prefix text are taken as raw strings rather than through Val.
            If IsVersionNameOver(VerName, "Ver1.10", "") = True Then
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmTitleShowSelect = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmCommentShowSelect = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmFileExtention = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmPictureDateFormat = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmFlagDatePrefix = AryLastData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmstrDatePrefix = AryLastData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 4 * 6
            End If
            ' Data from Ver1.20 on adds four picture-number blocks: left and right format strings
            ' (raw), then the start number and format (through Val). They must be read before the
            ' comment font, because the file stores them there.
            If IsVersionNameOver(VerName, "Ver1.20", "") = True Then
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmstrPicNumFormatLeft = AryLastData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmstrPicNumFormatRight = AryLastData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmPicStartNum = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmPicNumFormat = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
            End If
            '説明フォント指定
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    ' The comment, header and footer font groups each take ten blocks in the same
                    ' field order as the title font. They are read after the version-gated groups
                    ' above, so their position depends on which of those groups were present.
                    tempStyle(i, j, z).tmCommentFont.tmFontName = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentFont.tmFontBold = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentFont.tmFontSize = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentFont.tmFontColor = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentFont.tmAlignH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentFont.tmAlignV = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentFont.tmULine = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentFont.tmStyle1 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentFont.tmStyle2 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmCommentFont.tmStyleColor = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            '見出しフォント指定
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmFontName = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmFontBold = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmFontSize = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmFontColor = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmAlignH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmAlignV = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmULine = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmStyle1 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmStyle2 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmHeaderFont.tmStyleColor = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            'フッタフォント指定
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmFontName = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmFontBold = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmFontSize = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmFontColor = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmAlignH = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmAlignV = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmULine = AryLastData(k + j + 6 * i)
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmStyle1 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmStyle2 = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            For i = 0 To 3 '行(V)
                For j = 0 To 5  '列(H)
                    tempStyle(i, j, z).tmFooterFont.tmStyleColor = Val(AryLastData(k + j + 6 * i))
                Next j
            Next i
            k = k + 4 * 6
            'レイアウトパターン名を表示するための設定
            If IsVerNameOverVersion109(VerName) = True Then
                ' Only when IsVerNameOverVersion109 is true does the per-z data end with five
                ' mamezu blocks: two styles, style color, horizontal alignment and the raw show
                ' value. Otherwise k is left unchanged and those fields are filled after the loop.
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmMamezuFont.tmStyle1 = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmMamezuFont.tmStyle2 = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmMamezuFont.tmStyleColor = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmMamezuFont.tmAlignH = Val(AryLastData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 4 * 6
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmMamezuShow = AryLastData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 4 * 6
            End If

        Next z

        ' This runs once, after all z passes, and only when the mamezu blocks were absent from the
        ' data. It hands filling those settings to cAlbum1.SetRegularMamezuData.
        If IsVerNameOverVersion109(VerName) = False Then
            cAlbum1.SetRegularMamezuData()
        End If
        ' From ProVer2.07.17 on, a fixed region is skipped without reading. Each of the 8 passes
        ' adds 1, then 7 × 1, then 21, which is 29 entries, so k moves 232 in total.
        If IsVersionNameOver(VerName, "ProVer2.07.17", "") = True Then
            For i = 0 To 7
                k = k + 1
                For j = 0 To 6
                    k = k + 1
                Next
                k = k + 3 * 7
            Next i
        End If
        ' From here on, values are no longer laid out in blocks of 24 per field. k moves by one
        ' per value in z, i, j order, so one cell's values are adjacent. Any exception ends the
        ' group silently: cells not yet reached keep their previous values, and k stays where it
        ' stopped.
        If IsVersionNameOver(VerName, "ProVer2.09.20", "") = True Then
            Try
                For z = 0 To MaxByNo
                    For i = 0 To 3 '行(V)
                        For j = 0 To 5  '列(H)
                            ' For example, if k is 5000 on entry, cell (0, 0, 0) reads 5000 and
                            ' (0, 1, 0) reads 5001. The first cell of z = 1 reads 5024, and the
                            ' group ends with k = 5000 + 24 × (MaxByNo + 1).
                            tempStyle(i, j, z).tmKeisenStyle2 = Val(AryLastData(k))
                            k = k + 1
                        Next
                    Next i
                Next
            Catch
            End Try
        End If
        ' From ProVer2.10.19 on, one raw value per cell is read for all ten z slices, whatever
        ' MaxByNo is: 240 entries when nothing fails.
        If IsVersionNameOver(VerName, "ProVer2.10.19", "") = True Then
            Try
                For z = 0 To 9
                    For i = 0 To 3 '行(V)
                        For j = 0 To 5  '列(H)
                            tempStyle(i, j, z).tmTitleAutoSize = AryLastData(k)
                            k = k + 1
                        Next
                    Next i
                Next z
            Catch
            End Try
        Else
            ' Older data has no title auto-size entries, so every cell in all ten z slices is set
            ' to False and k does not move.
            For z = 0 To 9
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmTitleAutoSize = False
                    Next
                Next i
            Next z
        End If
        ' From ProVer3.01.12 on, each cell holds eight consecutive values: header logo height,
        ' show flag, horizontal and vertical alignment, then the same four for the footer. That is
        ' 1920 entries for 240 cells.
        If IsVersionNameOver(VerName, "ProVer3.01.12", "") = True Then
            Try
                For z = 0 To 9
                    For i = 0 To 3 '行(V)
                        For j = 0 To 5  '列(H)
                            tempStyle(i, j, z).tmHeaderLogoinfo.LogoHeight = CInt(Val(AryLastData(k)))
                            k = k + 1
                            ' CBool on a string accepts "True"/"False" or a numeric string, where
                            ' nonzero means True. Any other text throws, which the surrounding
                            ' Catch absorbs, ending the whole logo group.
                            tempStyle(i, j, z).tmHeaderLogoinfo.FlagShow = CBool(AryLastData(k))
                            k = k + 1
                            tempStyle(i, j, z).tmHeaderLogoinfo.AlignH = CInt(Val(AryLastData(k)))
                            k = k + 1
                            tempStyle(i, j, z).tmHeaderLogoinfo.AlignV = CInt(Val(AryLastData(k)))
                            k = k + 1
                            tempStyle(i, j, z).tmFooterLogoinfo.LogoHeight = CInt(Val(AryLastData(k)))
                            k = k + 1
                            tempStyle(i, j, z).tmFooterLogoinfo.FlagShow = CBool(AryLastData(k))
                            k = k + 1
                            tempStyle(i, j, z).tmFooterLogoinfo.AlignH = CInt(Val(AryLastData(k)))
                            k = k + 1
                            tempStyle(i, j, z).tmFooterLogoinfo.AlignV = CInt(Val(AryLastData(k)))
                            k = k + 1
                        Next
                    Next i
                Next z
            Catch
            End Try
        Else
            ' Data without logo entries takes its defaults from tmStyle, not from the values just
            ' loaded: logo heights come from tmStyle's tmHeadH and tmFootH, and alignments from
            ' tmStyle's logo info. Both show flags are set to False.
            For z = 0 To 9
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmHeaderLogoinfo.LogoHeight = tmStyle(i, j, z).tmHeadH
                        tempStyle(i, j, z).tmHeaderLogoinfo.FlagShow = False
                        tempStyle(i, j, z).tmHeaderLogoinfo.AlignH = tmStyle(i, j, z).tmHeaderLogoinfo.AlignH
                        tempStyle(i, j, z).tmHeaderLogoinfo.AlignV = tmStyle(i, j, z).tmHeaderLogoinfo.AlignV
                        tempStyle(i, j, z).tmFooterLogoinfo.LogoHeight = tmStyle(i, j, z).tmFootH
                        tempStyle(i, j, z).tmFooterLogoinfo.FlagShow = False
                        tempStyle(i, j, z).tmFooterLogoinfo.AlignH = tmStyle(i, j, z).tmFooterLogoinfo.AlignH
                        tempStyle(i, j, z).tmFooterLogoinfo.AlignV = tmStyle(i, j, z).tmFooterLogoinfo.AlignV
                    Next
                Next i
            Next z
        End If
        ' From ProVer3.04.23 on, tmPTV and then tmTCV each take one value per cell (240 each).
        ' Each loop has its own Try, so the tmTCV loop still runs after a failure in the tmPTV
        ' loop, starting from wherever k stopped.
        If IsVersionNameOver(VerName, "ProVer3.04.23", "") = True Then
            Try
                For z = 0 To 9
                    For i = 0 To 3 '行(V)
                        For j = 0 To 5  '列(H)
                            tempStyle(i, j, z).tmPTV = Val(AryLastData(k))
                            k = k + 1
                        Next
                    Next i
                Next z
            Catch
            End Try
            Try
                For z = 0 To 9
                    For i = 0 To 3 '行(V)
                        For j = 0 To 5  '列(H)
                            tempStyle(i, j, z).tmTCV = Val(AryLastData(k))
                            k = k + 1
                        Next
                    Next i
                Next z
            Catch
            End Try
        Else
            '初期化
            For z = 0 To 9
                ' Older data has no tmPTV or tmTCV entries, so both are copied cell by cell from
                ' tmStyle and k does not move.
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmPTV = tmStyle(i, j, z).tmPTV
                    Next
                Next i
            Next z
            '初期化
            For z = 0 To 9
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        tempStyle(i, j, z).tmTCV = tmStyle(i, j, z).tmTCV
                    Next
                Next i
            Next z
        End If
        ' From ProVer3.06.15 on, each cell holds two consecutive values, header and footer
        ' auto-size, converted with CBool: 480 entries for all ten z slices.
        If IsVersionNameOver(VerName, "ProVer3.06.15", "") = True Then
            Try
                For z = 0 To 9
                    For i = 0 To 3 '行(V)
                        For j = 0 To 5  '列(H)
                            tempStyle(i, j, z).tmHeaderAutoSize = CBool(AryLastData(k))
                            k = k + 1
                            tempStyle(i, j, z).tmFooterAutoSize = CBool(AryLastData(k))
                            k = k + 1
                        Next
                    Next i
                Next z
            Catch
            End Try
        Else
            '初期化
            For z = 0 To 9
                For i = 0 To 3 '行(V)
                    For j = 0 To 5  '列(H)
                        ' Data without auto-size entries gets True for both header and footer in
                        ' every cell. This is the opposite default from tmTitleAutoSize, which is
                        ' set to False above.
                        tempStyle(i, j, z).tmHeaderAutoSize = True
                        tempStyle(i, j, z).tmFooterAutoSize = True
                    Next
                Next i
            Next z
        End If
    End Sub

End Module
End Namespace
