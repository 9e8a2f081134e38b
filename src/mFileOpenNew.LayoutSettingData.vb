' Reads album layout style settings from a flat array of strings into the module-level tables
' tmLayoutName, tmStyle and m_BKBoardStyleInfo, starting at index k. The source is either strXData
' or a String copy of m_strXDataArrayList, chosen by FlagArrayList. Every field is found only by
' its position. The main loop reads blocks of 24 entries, one per 4 by 6 grid of slots in each
' style frame f. Later sections read one entry per item. VerName decides which optional sections
' are present, so k advances over exactly what that version holds, and fields missing from older
' data get defaults. k is passed by reference, so the caller resumes reading just past the last
' entry consumed here.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew
	'=========================================================================
	'  アルバムのスタイル情報をセットする
	'=========================================================================
	Public Sub SetLayoutSettingData(ByVal VerName As String, ByRef k As Integer, ByVal FlagArrayList As Boolean)

        ' buffer is the positional source for every read below. Each field is addressed by index
        ' from k, so either source must hold the same layout.
        Dim buffer() As String
        If FlagArrayList = False Then
            buffer = strXData
        Else
            ' ToArray(GetType(String)) builds a new String array from the ArrayList. It throws
            ' InvalidCastException if any element is not a String, so the list must hold only
            ' strings.
            buffer = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        Dim f As Integer
        Dim j As Integer
        Dim i As Integer
        Dim FlagAddmamezu As Boolean
        Dim cValue As Integer
        ' UbackNo is the highest frame index f used by the main block loop and by the
        ' ProVer2.09.20 section. The later sections always cover frames 0 to 9.
        Dim UbackNo As Integer
        ' Both sides are lowercased and then compared as strings, character by character. For
        ' example, prover2.10.01 is at least prover2.03.18 because at the first difference '1'
        ' sorts after '0'. Names that do not start with prover, and older ProVer names, get
        ' UbackNo 3, so frames 0 to 3 are read. Newer ones get 9, so ten frames are read.
        If VerName.ToLower.StartsWith("prover") AndAlso VerName.ToLower >= "ProVer2.03.18".ToLower Then
            UbackNo = 9
        Else
            UbackNo = 3
        End If
        ' Empties the name slots of every frame that the main loop is about to fill.
        For f = 0 To UbackNo
            For j = 0 To 3
                For i = 0 To 5
                    tmLayoutName(j, i, f) = String.Empty
                Next
            Next
        Next f

        ' Each pass over f consumes one whole frame in a fixed order. Without any of the
        ' version-dependent sections that is 66 blocks of 24 entries, 1584 entries per frame, so
        ' four frames span 6336 entries. Reordering, adding or dropping a block shifts every later
        ' field.
        For f = 0 To UbackNo
            For j = 0 To 3
                For i = 0 To 5
                    ' Within a 24-entry block, entry k + i + 6 * j fills slot (j, i), with j
                    ' choosing one of four rows of six. For example, with k = 100, j = 2 and i = 3
                    ' read buffer(115). k moves only after the whole block, so the offset is
                    ' always relative to the block start.
                    tmLayoutName(j, i, f) = buffer(k + i + 6 * j)
                Next
            Next

            'タテ群数/tmStyle.tmTatenum
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    ' Val gives 0 for blank or non-numeric text, so any value of zero or below is
                    ' replaced by 1. The stored counts are therefore never below 1: "0" gives 1,
                    ' while "3" gives 3.
                    If Val(buffer(k + i + 6 * j)) > 0 Then
                        tmStyle(j, i, f).tmTatenum = CInt(Val(buffer(k + i + 6 * j)))
                    Else
                        tmStyle(j, i, f).tmTatenum = 1
                    End If
                Next
            Next
            'ヨコ群数/tmStyle.tmYokonum
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    If Val(buffer(k + i + 6 * j)) > 0 Then
                        tmStyle(j, i, f).tmYokonum = CInt(Val(buffer(k + i + 6 * j)))
                    Else
                        tmStyle(j, i, f).tmYokonum = 1
                    End If
                Next
            Next
            'ヘッダー高さ/tmStyle.tmHeadH
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    ' Unlike the counts, these integer fields take Val directly with no floor.
                    ' CInt rounds half to even, so "2.5" becomes 2 and "3.5" becomes 4, and
                    ' non-numeric text becomes 0.
                    tmStyle(j, i, f).tmHeadH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'フッダー高さ/tmStyle.tmFootH
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFootH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'タイトル行の高さ
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'コメント行の高さ
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            ' 図面に対する写真の縦横比(デフォルト値)/tmStyle.tmHPV
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHPV = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'デフォルトの罫線値/tmStyle.tmFPV
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFPV = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'ヘッダ／フッダの罫線値(田実のデフォルト値)/tmStyle.tmPPV
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmPPV = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'デフォルトの写真罫線種類/tmStyle.tmPPH
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmPPH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'デフォルトのコメント罫線値/tmStyle.tmPCV
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmPCV = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'デフォルトのコメント罫線種類/tmStyle.tmPCH
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmPCH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            '写真アスペクト比/tmStyle.tmnRatio
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    ' The ratio goes through CSng instead of CInt, so fractions survive: "1.5"
                    ' stays 1.5 instead of rounding to 2.
                    tmStyle(j, i, f).tmnRatio = CSng(Val(buffer(k + i + 6 * j)))
                Next
            Next
            '写真の最小サイズ制限/tmStyle.tmPhotoMin
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmPhotoMin = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'コメント枠の最小幅/tmStyle.tmCommentMin
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentMinW = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'コメント枠の最大幅/tmStyle.tmCommentMax
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentMaxW = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'タイトル表示の有無/tmStyle.tmFlagTitle
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    ' CBool on a string accepts True or False text, or numeric text where 0 gives
                    ' False and any other number gives True. Any other text throws
                    ' InvalidCastException. No handler exists in this part of the procedure, so
                    ' the exception leaves it and the remaining fields are not loaded.
                    tmStyle(j, i, f).tmFlagTitle = CBool(buffer(k + i + 6 * j))
                Next
            Next
            'コメント表示の有無/tmStyle.tmFlagComment
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFlagComment = CBool(buffer(k + i + 6 * j))
                Next
            Next
            'ヘッダー表示の有無/tmStyle.tmFlagHeaderl
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFlagHeader = CBool(buffer(k + i + 6 * j))
                Next
            Next
            'フッター表示の有無/tmStyle.tmFlagFooter
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFlagFooter = CBool(buffer(k + i + 6 * j))
                Next
            Next
            '写真の下のコメントのフォント/tmStyle.tmPicFont.tmFontName
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    ' The font name is stored as a number produced by Val, not as text, so a
                    ' non-numeric entry becomes 0.
                    tmStyle(j, i, f).tmPicFont.tmFontName = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            '文字サイズ/tmStyle.tmPicFont.tmFontSize
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmPicFont.tmFontSize = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'スタイル/tmStyle.tmPicFont.tmStyle1
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmPicFont.tmStyle1 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'スタイル/tmStyle.tmPicFont.tmStyle2
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmPicFont.tmStyle2 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'スタイル/tmStyle.tmPicFont.tmStyleColor
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmPicFont.tmStyleColor = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            '写真タイトル文字フォント/tmStyle.tmTitleFont.tmFontName
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmFontName = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            '文字スタイル(太文字ON:OFF)/tmStyle.tmTitleFont.tmFontBold
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmFontBold = CBool(buffer(k + i + 6 * j))
                Next
            Next
            '文字サイズ/tmStyle.tmTitleFont.tmFontSize
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmFontSize = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            '文字色インデックス/tmStyle.tmTitleFont.tmFontColor
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmFontColor = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'タイトル文字アライメント/tmStyle.tmTitleFont.tmAlignH
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmAlignH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'タイトルアライメント/tmStyle.tmTitleFont.tmAlignV
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmAlignV = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'アンダーライン/tmStyle.tmTitleFont.tmULine
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmULine = CBool(buffer(k + i + 6 * j))
                Next
            Next
            'スタイル/tmStyle.tmTitleFont.tmStyle1
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmStyle1 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'スタイル/tmStyle.tmTitleFont.tmStyle2
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmStyle2 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            'タイトルスタイルカラー
            k = k + 6 * 4
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmTitleFont.tmStyleColor = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            ' Moves past the title style colour block just read, so k now points at the first
            ' block of the next section.
            k = k + 6 * 4
            '罫線の点表示
            If IsVersionNameOver(VerName, "Ver1.01", "Ver1.02") Then
                ' This section spans four blocks, 96 entries. k first skips one block, then three
                ' blocks are read with k advanced after each, so the section ends with k past all
                ' four.
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        FlagAddmamezu = CBool(buffer(k + i + 6 * j))
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        cValue = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        cValue = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
            End If

            ' The next six blocks exist only when IsVersionNameOver accepts VerName against
            ' Ver1.10. Otherwise k is not moved and these tmStyle fields keep whatever they held
            ' before the call.
            If IsVersionNameOver(VerName, "Ver1.10", String.Empty) Then
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmTitleShowSelect = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmCommentShowSelect = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4

                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmFileExtention = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmPictureDateFormat = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmFlagDatePrefix = CBool(buffer(k + i + 6 * j))
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        ' The date prefix is stored as raw text without Val or CBool, so no
                        ' conversion can fail here.
                        tmStyle(j, i, f).tmstrDatePrefix = buffer(k + i + 6 * j)
                    Next
                Next
                k = k + 6 * 4
            End If

            ' Four more blocks follow when VerName passes the Ver1.20 check. The two number format
            ' strings are stored unconverted, while the start number and the format code go
            ' through Val.
            If IsVersionNameOver(VerName, "Ver1.20", String.Empty) Then
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmstrPicNumFormatLeft = buffer(k + i + 6 * j)
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmstrPicNumFormatRight = buffer(k + i + 6 * j)
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmPicStartNum = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmPicNumFormat = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
            End If

            '写真の下のコメントのフォント/tmStyle.tmCommentFont.tmFontName
            For j = 0 To 3
                For i = 0 To 5
                    ' The comment, header and footer font groups are read whatever the version,
                    ' ten blocks each, each block read before k advances. The optional sections
                    ' above must therefore leave k exactly on a block boundary, or every font
                    ' field is misread.
                    tmStyle(j, i, f).tmCommentFont.tmFontName = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            '文字スタイル(太文字ON:OFF)/tmStyle.tmCommentFont.tmFontBold
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentFont.tmFontBold = CBool(buffer(k + i + 6 * j))
                Next
            Next
            k = k + 6 * 4
            '文字サイズ/tmStyle.tmCommentFont.tmFontSize
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentFont.tmFontSize = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            '文字色インデックス/tmStyle.tmCommentFont.tmFontColor
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentFont.tmFontColor = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'アライメント/tmStyle.tmCommentFont.tmAlignH
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentFont.tmAlignH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'アライメント/tmStyle.tmCommentFont.tmAlignV
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentFont.tmAlignV = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'アンダーライン/tmStyle.tmCommentFont.tmULine
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentFont.tmULine = CBool(buffer(k + i + 6 * j))
                Next
            Next
            k = k + 6 * 4
            'スタイル/tmStyle.tmCommentFont.tmStyle1
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentFont.tmStyle1 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'スタイル/tmStyle.tmCommentFont.tmStyle2
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentFont.tmStyle2 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'スタイルカラー
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmCommentFont.tmStyleColor = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4

            'ヘッダ－フォント/tmStyle.tmHeaderFont.tmFontName
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmFontName = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            '文字スタイル(太文字ON:OFF)/tmStyle.tmHeaderFont.tmFontBold
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmFontBold = CBool(buffer(k + i + 6 * j))
                Next
            Next
            k = k + 6 * 4
            '文字サイズ/tmStyle.tmHeaderFont.tmFontSize
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmFontSize = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            '文字色インデックス/tmStyle.tmHeaderFont.tmFontColor
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmFontColor = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'アライメント/tmStyle.tmHeaderFont.tmAlignH
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmAlignH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'アライメント/tmStyle.tmHeaderFont.tmAlignV
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmAlignV = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'アンダーライン/tmStyle.tmHeaderFont.tmULine
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmULine = CBool(buffer(k + i + 6 * j))
                Next
            Next
            k = k + 6 * 4
            'スタイル/tmStyle.tmHeaderFont.tmStyle1
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmStyle1 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'スタイル/tmStyle.tmHeaderFont.tmStyle2
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmStyle2 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'スタイル/tmStyle.tmHeaderFont.tmStyleColor
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmHeaderFont.tmStyleColor = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'フッダにはアルバムの日付を入れる FooterFont に移行
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmFontName = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            '文字スタイル(太文字ON:OFF)/tmStyle.tmFooterFont.tmFontBold
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmFontBold = CBool(buffer(k + i + 6 * j))
                Next
            Next
            k = k + 6 * 4
            '文字サイズ/tmStyle.tmFooterFont.tmFontSize
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmFontSize = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            '文字色インデックス/tmStyle.tmFooterFont.tmFontColor
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmFontColor = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'アライメント/tmStyle.tmFooterFont.tmAlignH
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmAlignH = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'アライメント/tmStyle.tmFooterFont.tmAlignV
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmAlignV = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'アンダーライン/tmStyle.tmFooterFont.tmULine
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmULine = CBool(buffer(k + i + 6 * j))
                Next
            Next
            k = k + 6 * 4
            'スタイル/tmStyle.tmFooterFont.tmStyle1
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmStyle1 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'スタイル/tmStyle.tmFooterFont.tmStyle2
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmStyle2 = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            'スタイル/tmStyle.tmFooterFont.tmStyleColor
            For j = 0 To 3
                For i = 0 To 5
                    tmStyle(j, i, f).tmFooterFont.tmStyleColor = CInt(Val(buffer(k + i + 6 * j)))
                Next
            Next
            k = k + 6 * 4
            '早すぎたバージョンではいが1.09からバージョンアップしたIDVerNameの形にしておくこと
            If IsVerNameOverVersion109(VerName) Then
                'マメズフォント/tmStyle.tmMamezuFont.tmStyle1
                For j = 0 To 3
                    For i = 0 To 5
                        ' The five Mamezu blocks exist only when IsVerNameOverVersion109 accepts
                        ' VerName. When they are absent, nothing is consumed for them in any
                        ' frame, and SetRegularMamezuData is called once after all frames instead.
                        tmStyle(j, i, f).tmMamezuFont.tmStyle1 = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
                'スタイル/tmStyle.tmMamezuFont.tmStyle2
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmMamezuFont.tmStyle2 = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
                'スタイル/tmStyle.tmMamezuFont.tmStyleColor
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmMamezuFont.tmStyleColor = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
                'アライメント
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmMamezuFont.tmAlignH = CInt(Val(buffer(k + i + 6 * j)))
                    Next
                Next
                k = k + 6 * 4
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmMamezuShow = CBool(buffer(k + i + 6 * j))
                    Next
                Next
                k = k + 6 * 4
            End If
        Next f

        'マメズがないスタイルを補充
        If IsVerNameOverVersion109(VerName) = False Then
            ' Runs once after every frame is read, and only when the data held no Mamezu blocks,
            ' in place of the values those blocks would have supplied.
            cAlbum1.SetRegularMamezuData()
        End If

        ' From here on the data is no longer in 24-entry blocks. Each item is read with buffer(k),
        ' and k advances by one or by a counted amount.
        If IsVersionNameOver(VerName, "ProVer2.07.17", String.Empty) Then
            Dim N As Integer
            ' For each background board style N, the layout is: one style name, the tmRowDesign
            ' entries, optionally the two item list arrays, then 21 fixed fields. The loop bounds
            ' come from cDrawPicture.GetUbound on the target arrays themselves, so their existing
            ' sizes decide how many entries are consumed.
            For N = 0 To cDrawPicture.GetUbound(m_BKBoardStyleInfo, 0)
                ' The style name is kept as raw text, one entry, then k steps to the first row
                ' design entry.
                m_BKBoardStyleInfo(N).tmStyleName = buffer(k)
                k = k + 1
                For i = 0 To cDrawPicture.GetUbound(m_BKBoardStyleInfo(N).tmRowDesign, 0)
                    m_BKBoardStyleInfo(N).tmRowDesign(i) = buffer(k)
                    k = k + 1
                Next i
                ' The two item list arrays are read only when VerName also passes the
                ' ProVer2.11.42 check. Otherwise they keep their previous contents and no entries
                ' are consumed.
                If IsVersionNameOver(VerName, "ProVer2.11.42", String.Empty) Then
                    For i = 0 To cDrawPicture.GetUbound(m_BKBoardStyleInfo(N).tmRowItem1ListString, 0)
                        m_BKBoardStyleInfo(N).tmRowItem1ListString(i) = buffer(k)
                        k = k + 1
                    Next i
                    For i = 0 To cDrawPicture.GetUbound(m_BKBoardStyleInfo(N).tmRowItem2ListString, 0)
                        m_BKBoardStyleInfo(N).tmRowItem2ListString(i) = buffer(k)
                        k = k + 1
                    Next i
                End If

                ' The 21 fixed fields sit at k through k + 20 and are read by offset; k moves past
                ' them only at the end. For example, with k = 500, tmLocationIndex reads
                ' buffer(507) and the next style's name is buffer(521).
                m_BKBoardStyleInfo(N).tmBKBoardStyle.tmRatioIndex = CInt(Val(buffer(k)))
                m_BKBoardStyleInfo(N).tmBKBoardStyle.tmBackColorIndex = CInt(Val(buffer(k + 1)))
                m_BKBoardStyleInfo(N).tmBKBoardStyle.tmLineColorIndex = CInt(Val(buffer(k + 2)))
                m_BKBoardStyleInfo(N).tmBKBoardStyle.tmOuterLineWeightIndex = CInt(Val(buffer(k + 3)))
                m_BKBoardStyleInfo(N).tmBKBoardStyle.tmInnerLineWeightIndex = CInt(Val(buffer(k + 4)))
                m_BKBoardStyleInfo(N).tmBKBoardStyle.tmAddShade = CBool(buffer(k + 5))
                m_BKBoardStyleInfo(N).tmBKBoardStyle.tmWidthIndex = CInt(Val(buffer(k + 6)))
                ' Val first turns the text into a number, with non-numeric text giving 0, and the
                ' integer is then converted directly to EnumLocationIndex.
                m_BKBoardStyleInfo(N).tmBKBoardStyle.tmLocationIndex = CType(CInt(Val(buffer(k + 7))), EnumLocationIndex)
                m_BKBoardStyleInfo(N).tmBKBoardStyle.tmLocationOffset = CInt(Val(buffer(k + 8)))

                m_BKBoardStyleInfo(N).tmRowItemFont.tmFontName = CInt(Val(buffer(k + 9)))
                m_BKBoardStyleInfo(N).tmRowItemFont.tmFontBold = CBool(buffer(k + 10))
                m_BKBoardStyleInfo(N).tmRowItemFont.tmFontSizeIndex = CInt(Val(buffer(k + 11)))
                m_BKBoardStyleInfo(N).tmRowItemFont.tmFontColorIndex = CInt(Val(buffer(k + 12)))
                m_BKBoardStyleInfo(N).tmRowItemFont.tmBKItemAlignH = CType(CInt(Val(buffer(k + 13))), mObjectCommon.nAlignH)
                m_BKBoardStyleInfo(N).tmRowItemFont.tmItem1Adjust = CInt(Val(buffer(k + 14)))
                m_BKBoardStyleInfo(N).tmRowItemFont.tmItem2Adjust = CInt(Val(buffer(k + 15)))

                m_BKBoardStyleInfo(N).tmRowContentFont.tmFontName = CInt(Val(buffer(k + 16)))
                m_BKBoardStyleInfo(N).tmRowContentFont.tmFontBold = CBool(buffer(k + 17))
                m_BKBoardStyleInfo(N).tmRowContentFont.tmFontSizeIndex = CInt(Val(buffer(k + 18)))
                m_BKBoardStyleInfo(N).tmRowContentFont.tmFontColorIndex = CInt(Val(buffer(k + 19)))
                m_BKBoardStyleInfo(N).tmRowContentFont.tmBKContentAlignH = CType(CInt(Val(buffer(k + 20))), mObjectCommon.nAlignH)

                ' Steps over the 21 fixed fields so that k points at the next style's name, or at
                ' the next section after the last style.
                k = k + 21
            Next N
        End If

        ' From here each field takes one entry per slot, read across frames in f, j, i order. If
        ' the buffer ends or a value fails to convert, the Catch leaves the remaining slots
        ' unchanged and k stays at the entry that failed.
        If IsVersionNameOver(VerName, "ProVer2.09.20", String.Empty) Then
            Try

                ' This loop is bounded by UbackNo, so it consumes 96 entries for four frames or
                ' 240 for ten.
                For f = 0 To UbackNo
                    For j = 0 To 3
                        For i = 0 To 5
                            tmStyle(j, i, f).tmKeisenStyle2 = CInt(Val(buffer(k)))
                            k = k + 1
                        Next
                    Next
                Next f
            Catch ex As Exception
                'このバージョンではtmKeisenStyle2でなくtmKeisenStyleと言う配列名称をつかっていました
                '１ｂｙ１でない差し込みバグです。
            End Try
        End If

        If IsVersionNameOver(VerName, "ProVer2.10.19", String.Empty) Then
            Try
                ' This section and every later one always cover ten frames, 240 slots, whatever
                ' UbackNo was. Each auto-size flag takes one entry.
                For f = 0 To 9
                    For j = 0 To 3
                        For i = 0 To 5
                            tmStyle(j, i, f).tmTitleAutoSize = CBool(buffer(k))
                            k = k + 1
                        Next
                    Next
                Next f
            Catch ex As Exception
            End Try
        Else
            ' Older data has no title auto-size flags, so all 240 slots are set to False and no
            ' entries are consumed.
            For f = 0 To 9
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmTitleAutoSize = False
                    Next
                Next
            Next
        End If

        ' Each slot takes eight consecutive entries, four for the header logo and then four for
        ' the footer logo, so ten frames span 1920 entries.
        If IsVersionNameOver(VerName, "ProVer3.01.12", String.Empty) Then
            Try
                For f = 0 To 9
                    For j = 0 To 3
                        For i = 0 To 5
                            tmStyle(j, i, f).tmHeaderLogoinfo.LogoHeight = CInt(Val(buffer(k)))
                            k = k + 1
                            tmStyle(j, i, f).tmHeaderLogoinfo.FlagShow = CBool(buffer(k))
                            k = k + 1
                            tmStyle(j, i, f).tmHeaderLogoinfo.AlignH = CType(CInt(Val(buffer(k))), mObjectCommon.nAlignH)
                            k = k + 1
                            tmStyle(j, i, f).tmHeaderLogoinfo.AlignV = CType(CInt(Val(buffer(k))), mObjectCommon.nAlignV)
                            k = k + 1

                            tmStyle(j, i, f).tmFooterLogoinfo.LogoHeight = CInt(Val(buffer(k)))
                            k = k + 1
                            tmStyle(j, i, f).tmFooterLogoinfo.FlagShow = CBool(buffer(k))
                            k = k + 1
                            tmStyle(j, i, f).tmFooterLogoinfo.AlignH = CType(CInt(Val(buffer(k))), mObjectCommon.nAlignH)
                            k = k + 1
                            tmStyle(j, i, f).tmFooterLogoinfo.AlignV = CType(CInt(Val(buffer(k))), mObjectCommon.nAlignV)
                            k = k + 1
                        Next
                    Next
                Next f
            Catch ex As Exception
            End Try
        Else
            For f = 0 To 9
                For j = 0 To 3
                    For i = 0 To 5
                        ' Without stored logo data, the logo heights copy the header and footer
                        ' heights of the same slot. This branch must therefore run after tmHeadH
                        ' and tmFootH are loaded in the main loop.
                        tmStyle(j, i, f).tmHeaderLogoinfo.LogoHeight = tmStyle(j, i, f).tmHeadH
                        tmStyle(j, i, f).tmFooterLogoinfo.LogoHeight = tmStyle(j, i, f).tmFootH
                    Next
                Next
            Next f
        End If


        ' tmPTV and then tmTCV take one entry per slot. tmTCV is present only in data that also
        ' passes the later ProVer3.04.24 check, and every path that does not read a value sets it
        ' to 1.
        If IsVersionNameOver(VerName, "ProVer3.04.23", String.Empty) Then

            Try
                For f = 0 To 9
                    For j = 0 To 3
                        For i = 0 To 5
                            tmStyle(j, i, f).tmPTV = CInt(Val(buffer(k)))
                            k = k + 1
                        Next
                    Next
                Next f

            Catch ex As Exception
                ' On failure every tmPTV slot is reset to 1, including any read before the
                ' exception, while k keeps the position where reading stopped.
                For f = 0 To 9
                    For j = 0 To 3
                        For i = 0 To 5
                            tmStyle(j, i, f).tmPTV = 1
                        Next
                    Next
                Next f
            End Try

            If IsVersionNameOver(VerName, "ProVer3.04.24", String.Empty) Then
                Try
                    For f = 0 To 9
                        For j = 0 To 3
                            For i = 0 To 5
                                ' A failure here resets all tmTCV slots to 1 the same way, leaving
                                ' tmPTV as already read.
                                tmStyle(j, i, f).tmTCV = CInt(Val(buffer(k)))
                                k = k + 1
                            Next
                        Next
                    Next f

                Catch ex As Exception
                    For f = 0 To 9
                        For j = 0 To 3
                            For i = 0 To 5
                                tmStyle(j, i, f).tmTCV = 1
                            Next
                        Next
                    Next f
                End Try
            Else
                For f = 0 To 9
                    For j = 0 To 3
                        For i = 0 To 5
                            tmStyle(j, i, f).tmTCV = 1
                        Next
                    Next
                Next f

            End If


        Else
            ' Data older than ProVer3.04.23 has neither field, so both default to 1 for all 240
            ' slots and k does not move.
            For f = 0 To 9
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmPTV = 1
                    Next
                Next
            Next f
            For f = 0 To 9
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmTCV = 1
                    Next
                Next
            Next f

        End If
        ' Two entries per slot, the header flag first and then the footer flag, 480 entries over
        ' ten frames. Any failure resets both flags to False in every slot. Older data gets False
        ' throughout with no entries consumed, and k finally rests past the last entry read.
        If IsVersionNameOver(VerName, "ProVer3.06.15", String.Empty) Then
            Try
                For f = 0 To 9
                    For j = 0 To 3
                        For i = 0 To 5
                            tmStyle(j, i, f).tmHeaderAutoSize = CBool(buffer(k))
                            k = k + 1
                            tmStyle(j, i, f).tmFooterAutoSize = CBool(buffer(k))
                            k = k + 1
                        Next
                    Next
                Next f

            Catch ex As Exception
                For f = 0 To 9
                    For j = 0 To 3
                        For i = 0 To 5
                            tmStyle(j, i, f).tmHeaderAutoSize = False
                            tmStyle(j, i, f).tmFooterAutoSize = False
                        Next
                    Next
                Next f
            End Try

        Else
            For f = 0 To 9
                For j = 0 To 3
                    For i = 0 To 5
                        tmStyle(j, i, f).tmHeaderAutoSize = False
                        tmStyle(j, i, f).tmFooterAutoSize = False
                    Next
                Next
            Next f

        End If

    End Sub

End Module
End Namespace
