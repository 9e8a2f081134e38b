' Reads drawing objects (polygons, line balloons, clip pictures, background boards and groups)
' from a flat array of string tokens, using a cursor k passed ByRef so each reader hands the next
' position to its caller. Each reader takes its tokens either from the module array strXData or
' from a fresh array built from m_strXDataArrayList, depending on FlagArrayList. Fields added in
' later file versions are read only when the version name compares at or above a threshold string,
' and otherwise get defaults, so how many tokens a record uses depends on VerName. Coordinates
' pass through AdjustByDPI, and the clip picture reader reads an inline background board record
' when its flag says one follows.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew

    ''
    '' オブジェクトデータの読み込み（ポリゴン）
    ''
    Public Sub ReadPolygonObjectDataEx(ByRef k As Integer, ByVal cObject As cPolygon, ByVal VerName As String, ByVal FlagArrayList As Boolean)

        Dim NumOfSection As Integer
        Dim j As Integer
        Dim pPoint As mPolygonObject.Vector2f

        Dim m_strXDataArray() As String

        ' When FlagArrayList is True, ArrayList.ToArray builds a new String array on every call,
        ' so this reader sees the list contents as they are at this moment.
        If FlagArrayList = False Then
            m_strXDataArray = strXData
        Else
            m_strXDataArray = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            ' 点列情報
            .NumPoint = CInt(Val(m_strXDataArray(k)))
            ' The point count sits at k and the vertices follow as x,y pairs at k+1 to k+2N, so
            ' NumPoint = 3 reads tokens k+1 to k+6.
            For j = 0 To .NumPoint - 1
                pPoint.x = AdjustByDPI(CSng(Val(m_strXDataArray(k + 2 * j + 1))))
                pPoint.y = AdjustByDPI(CSng(Val(m_strXDataArray(k + 2 * j + 2))))
                .Vertex(j) = pPoint
            Next j
            ' After this step k points at the last vertex y token, not past it, so the fixed
            ' fields below are read from k+1 upward; e.g. k=10 and 3 points give vertices at
            ' 11..16, k=16, and Rect_tlX at 17.
            k = k + .NumPoint * 2

            ' 外接矩形情報
            .Rect_tlX = AdjustByDPI(CSng(Val(m_strXDataArray(k + 1))))
            .Rect_tlY = AdjustByDPI(CSng(Val(m_strXDataArray(k + 2))))
            .Rect_brX = AdjustByDPI(CSng(Val(m_strXDataArray(k + 3))))
            .Rect_brY = AdjustByDPI(CSng(Val(m_strXDataArray(k + 4))))

            ' 中心座標
            .CenterX = AdjustByDPI(CSng(Val(m_strXDataArray(k + 5))))
            .CenterY = AdjustByDPI(CSng(Val(m_strXDataArray(k + 6))))

            ' 色などの情報
            .BackColorIndex = CInt(Val(m_strXDataArray(k + 7)))
            ' 古いバージョンの場合は背景なしとする
            If VerName < "ProVer3.00.21" Then
                ' The token at k+7 is still skipped over by the fixed offsets; only its value is
                ' replaced by -1 for names below the threshold.
                .BackColorIndex = -1
            End If
            .LineColorIndex = CInt(Val(m_strXDataArray(k + 8)))
            .LineWeightIndex = CInt(Val(m_strXDataArray(k + 9)))
            .PenStyle = CInt(Val(m_strXDataArray(k + 10)))
            ' CType of a string to Boolean accepts "True"/"False" or numeric text and throws
            ' InvalidCastException on anything else, so a malformed token stops the load here.
            .FlagAlphaBlend = CType(m_strXDataArray(k + 11), Boolean)
            .FreeFormType = CInt(Val(m_strXDataArray(k + 12)))
            .Zorder = CInt(Val(m_strXDataArray(k + 13)))
            ' 矢印タイプ、矢印サイズ情報（from ver2.04.04）
            If VerName >= "ProVer2.04.04" Then
                .BeginArrowHeadStyle = CInt(Val(m_strXDataArray(k + 14)))
                .BeginArrowHeadSize = CInt(Val(m_strXDataArray(k + 15)))
                .EndArrowHeadStyle = CInt(Val(m_strXDataArray(k + 16)))
                .EndArrowHeadSize = CInt(Val(m_strXDataArray(k + 17)))
                .PolyLineType = CInt(Val(m_strXDataArray(k + 18)))
                ' Fields used offsets k+1 to k+18, so adding 19 leaves k on the first unread
                ' token; from here on each read happens at k itself.
                k = k + 19
            Else
                ' 古いバージョンでは、ポリラインタイプがポリゴンタイプに入っていたので、修正する
                If .FreeFormType = mPolygonObject.EnumFreeFormType.mm_PolyLine Then
                    ' PolyLineType is only set when FreeFormType marks a polyline; for other
                    ' shapes it keeps whatever value the object already had.
                    .PolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypePolyLine
                End If
                ' Older records end at Zorder (k+13), so adding 14 leaves k on the next unread
                ' token.
                k = k + 14
            End If

            '  グループフラグとグループオブジェクト番号 （from ver2.05.23）
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = CType(m_strXDataArray(k), Boolean)
                k = k + 1
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    NumOfSection = CInt(Val(m_strXDataArray(k)))           ' グループオブジェクトの数
                    k = k + 1
                    ' The loop runs NumOfSection+1 times because the bound is inclusive, e.g. a
                    ' count of 2 consumes 3 more tokens; each pass assigns GroupObjNum, so the
                    ' value read last is the one kept.
                    For j = 0 To NumOfSection
                        .GroupObjNum = CInt(Val(m_strXDataArray(k)))       ' 一つのグループ番号
                        k = k + 1
                    Next j
                Else
                    .GroupObjNum = CInt(Val(m_strXDataArray(k)))      ' 従来は１オブジェクトとグループされると、そのグループ番号しか保存できなかった
                    k = k + 1
                End If
            End If

            '' 背景ボードの情報（フレーム２）（from ver2.07.14）
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CType(m_strXDataArray(k), Boolean)
                k = k + 1
            Else
                .FlagBKBoard = False
            End If

            '' バージョンVer3.00.21 から追加
            If VerName >= "ProVer3.00.21" Then
                .AlphaBlendPercent = Val(m_strXDataArray(k))
                k = k + 1
            Else
                ' Records older than the threshold carry no percentage, so 60 is used and no token
                ' is consumed.
                .AlphaBlendPercent = 60
            End If

            '' Version Ver3.00.25 から追加
            If VerName >= "ProVer3.00.25" Then
                .FlagClosedCurve = CType(m_strXDataArray(k), Boolean)
                k = k + 1
            Else
                .FlagClosedCurve = False
            End If

            '' Version Ver3.01.19 から追加
            If VerName >= "ProVer3.01.19" Then
                ' When the name is below the threshold, no token is read and rotation keeps its
                ' existing value.
                .rotation = Val(m_strXDataArray(k))
                k = k + 1
            End If

        End With

        ' XDataから、範囲指示用、移動時作図用のデータ構造に変換（データは変えず、構造を再構築）
        mPolygonObject.CalcBoundingBox(cObject)
        mPolygonObject.CalcCenter(cObject)

    End Sub
    ''
    '' Verチェック（Ver1.092まで）
    ''
    Public Function IsVerNameOverVersion109(ByVal VerName As String) As Boolean

        ' Returns True only for names beginning with "Pro" that compare at or above "ProVer1.10"
        ' as strings; Substring throws if VerName has fewer than three characters.
        If VerName.Substring(0, 3) <> "Pro" Then
            IsVerNameOverVersion109 = False
        Else
            If VerName >= "ProVer1.10" Then
                IsVerNameOverVersion109 = True
            Else
                IsVerNameOverVersion109 = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads a line balloon: 16 fixed geometry and style tokens starting at k itself, then the
    ''' text, then font and layout fields, then version-dependent flags, leaving k past the whole
    ''' record.
    ''' </summary>
    Public Sub ReadcLineBalloonObjectData(ByRef k As Integer, ByVal cObject As cLineBalloon, ByVal VerName As String, ByVal FlagArrayList As Boolean)

        Dim m_strXDataArray() As String
        Dim j, NumOfSection As Integer

        If FlagArrayList = False Then
            m_strXDataArray = strXData
        Else
            m_strXDataArray = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            .PL = AdjustByDPI(CSng(Val(m_strXDataArray(k))))         '' PowerPointファイルでは、重心 = 図心と考える
            .pt = AdjustByDPI(CSng(Val(m_strXDataArray(k + 1))))     ''    ↓
            .pW = AdjustByDPI(CSng(Val(m_strXDataArray(k + 2))))
            .pH = AdjustByDPI(CSng(Val(m_strXDataArray(k + 3))))
            .BackColorIndex = CInt(Val(m_strXDataArray(k + 4)))
            .LineColorIndex = CInt(Val(m_strXDataArray(k + 5)))
            .LineWeightIndex = CInt(Val(m_strXDataArray(k + 6)))
            .PenStyle = CInt(Val(m_strXDataArray(k + 7)))
            .BeginArrowHeadSize = CInt(Val(m_strXDataArray(k + 8)))
            .BeginArrowHeadStyle = CInt(Val(m_strXDataArray(k + 9)))
            .EndArrowHeadSize = CInt(Val(m_strXDataArray(k + 10)))
            .EndArrowHeadStyle = CInt(Val(m_strXDataArray(k + 11)))
            .JointMiddleX = AdjustByDPI(CSng(Val(m_strXDataArray(k + 12))))
            .JointMiddleY = AdjustByDPI(CSng(Val(m_strXDataArray(k + 13))))
            .JointStartX = AdjustByDPI(CSng(Val(m_strXDataArray(k + 14))))
            .JointStartY = AdjustByDPI(CSng(Val(m_strXDataArray(k + 15))))
            ' Moves k past the 16 tokens at k to k+15 so the text reader starts on the first text
            ' token.
            k = k + 16
            If VerName >= "ProVer2.04.02" Then
                ' Newer names read text through GetstrTextFromTwoWay and convert it with
                ' ChangeRichTextFormat; older names use GetstrText. The reads below start again at
                ' k, relying on the text reader to have moved k past the text tokens.
                .strText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            Else
                .strText = GetstrText(k)
            End If

            .RectFontName = CInt(Val(m_strXDataArray(k)))
            .RectFontBold = CType(m_strXDataArray(k + 1), Boolean)
            .RectFontSize = CInt(Val(m_strXDataArray(k + 2)))
            .RectFontColorIndex = CInt(Val(m_strXDataArray(k + 3)))
            .RectAlignH = CInt(Val(m_strXDataArray(k + 4)))
            .RectAlignV = CInt(Val(m_strXDataArray(k + 5)))
            .RectULine = CType(m_strXDataArray(k + 6), Boolean)
            .AutoSize = CType(m_strXDataArray(k + 7), Boolean)
            .Zorder = CInt(Val(m_strXDataArray(k + 8)))
            ' Skips the nine font, alignment and Zorder tokens at k to k+8.
            k = k + 9

            ' 文字方向の構造を追加（From ver2.05.20）
            If VerName >= "ProVer2.05.20" Then
                ' Older records have no orientation token, so Orientation keeps its prior value
                ' and k does not move.
                .Orientation = CInt(Val(m_strXDataArray(k)))
                k = k + 1
            End If

            '' グループフラグとグループオブジェクト番号（from ver2.05.23）
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = CType(m_strXDataArray(k), Boolean)
                k = k + 1
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    NumOfSection = CInt(Val(m_strXDataArray(k)))           ' グループオブジェクトの数
                    k = k + 1
                    ' Same inclusive loop as in the polygon reader: NumOfSection+1 tokens are
                    ' consumed, and GroupObjNum keeps the value read last.
                    For j = 0 To NumOfSection
                        .GroupObjNum = CInt(Val(m_strXDataArray(k)))       ' 一つのグループ番号
                        k = k + 1
                    Next j
                Else
                    .GroupObjNum = CInt(Val(m_strXDataArray(k)))      ' 従来は１オブジェクトとグループされると、そのグループ番号しか保存できなかった
                    k = k + 1
                End If
            End If

            '' 背景ボードの情報（フレーム２）（from ver2.07.14）
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CType(m_strXDataArray(k), Boolean)
                k = k + 1
            Else
                .FlagBKBoard = False
            End If

            '' アルファブレンドの利用（from ver2.11.29）
            If VerName.ToLower >= "ProVer2.11.29".ToLower Then
                .FlagAlphaBlend = CType(m_strXDataArray(k), Boolean)
                k = k + 1
            Else
                ' Records below this threshold have no alpha blend flag, so blending is turned off
                ' and no token is consumed.
                .FlagAlphaBlend = False
            End If

            '' バージョンVer3.00.21 から追加
            If VerName >= "ProVer3.00.21" Then
                .AlphaBlendPercent = Val(m_strXDataArray(k))
                k = k + 1
            Else
                .AlphaBlendPercent = 60
            End If
        End With

    End Sub


    ''' <summary>
    ''' Reads a clip picture record of 12 fixed tokens starting at k, then group and background
    ''' board data by version; a board record may be nested inline, and k ends past everything read.
    ''' </summary>
    Public Sub ReadcClipPicObjectData(ByRef k As Integer, ByVal cObject As cClipPic, ByVal VerName As String, ByVal FlagArrayList As Boolean)

        Dim strExt As String
        Dim j, NumOfSection As Integer
        Dim m_strXDataArray() As String
        Dim Flag_BKBoard As Boolean
        Dim BKBoadData As cBKBoard

        If FlagArrayList = False Then
            m_strXDataArray = strXData
        Else
            m_strXDataArray = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            .PX1 = AdjustByDPI(CSng(Val(m_strXDataArray(k))))
            .PY1 = AdjustByDPI(CSng(Val(m_strXDataArray(k + 1))))
            .pX2 = AdjustByDPI(CSng(Val(m_strXDataArray(k + 2))))
            .pY2 = AdjustByDPI(CSng(Val(m_strXDataArray(k + 3))))
            ' The handle token is still read so that the fixed offsets of the following fields
            ' stay aligned.
            .Handle = CInt(Val(m_strXDataArray(k + 4)))           '' ハンドルは廃止
            .FileName = m_strXDataArray(k + 5)
            .PicType = CInt(Val(m_strXDataArray(k + 6)))
            ' 枠線タイプ、幅、色コードを追加（from ver 2.04.04）
            .FlagTextBoxShow = CType(m_strXDataArray(k + 7), Boolean)
            .LineColorIndex = CInt(Val(m_strXDataArray(k + 8)))
            .LineWeightIndex = CInt(Val(m_strXDataArray(k + 9)))
            .PenStyle = CInt(Val(m_strXDataArray(k + 10)))
            .Zorder = CInt(Val(m_strXDataArray(k + 11)))
            ' Advances past the 12 fixed tokens at k to k+11.
            k = k + 12
            ' The PicType token read above is overwritten: an extension string exactly equal to
            ' ".EMF" gives an enhanced metafile, and any other value gives a bitmap.
            strExt = cAlbum1.GetKAKUTYOSI(.FileName)
            If strExt = ".EMF" Then
                .PicType = mClipBoard.EnumPicType.MM_EnhMetaFile
            Else
                .PicType = mClipBoard.EnumPicType.MM_Bitmap
            End If
            '=== グループフラグとグループオブジェクト番号（from ver2.05.23）
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = CType(m_strXDataArray(k), Boolean)
                k = k + 1
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    NumOfSection = CInt(Val(m_strXDataArray(k)))           ' グループオブジェクトの数
                    k = k + 1
                    For j = 0 To NumOfSection
                        .GroupObjNum = CInt(Val(m_strXDataArray(k)))       ' 一つのグループ番号
                        k = k + 1
                    Next j
                Else
                    .GroupObjNum = CInt(Val(m_strXDataArray(k)))      ' 従来は１オブジェクトとグループされると、そのグループ番号しか保存できなかった
                    k = k + 1
                End If
            End If
            '' 背景ボードの情報（フレーム２）（from ver2.07.14）
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CType(m_strXDataArray(k), Boolean)
                ' Two flags follow: FlagBKBoard for the object and a second flag that says whether
                ' a full background board record comes next in the token stream.
                Flag_BKBoard = CType(m_strXDataArray(k + 1), Boolean)
                k = k + 2
                If Flag_BKBoard = True Then
                    BKBoadData = New cBKBoard
                    ' The board record is read in place starting at the current k, and since k is
                    ' passed ByRef, reading continues after the board's last token.
                    ReadcBKBoardObjectData(k, BKBoadData, FlagArrayList)
                    .m_cBKBoard = BKBoadData
                Else
                    .m_cBKBoard = Nothing
                End If
            Else
                .FlagBKBoard = False
                ' Without board data, m_cBKBoard is cleared so no board from an earlier state
                ' stays attached.
                .m_cBKBoard = Nothing
            End If

            '' バージョンVer3.01.21 から追加
            If VerName.ToLower >= "ProVer3.01.21".ToLower Then
                ' Index is read only for newer names; otherwise it keeps its prior value.
                .Index = CInt(Val(m_strXDataArray(k)))
                k = k + 1
            End If

        End With

    End Sub


    ''' <summary>
    ''' Reads a background board record whose layout has no version checks: style name, seven
    ''' selected items, 19 style tokens, 28 rich texts, 7 free-section tokens and a text, 5 layout
    ''' tokens, and then CellNum class and number pairs.
    ''' </summary>
    Public Sub ReadcBKBoardObjectData(ByRef k As Integer, ByVal cObject As cBKBoard, ByVal FlagArrayList As Boolean)

        Dim ItemIndex As Integer
        Dim i As Integer, CellNum As Integer
        Dim m_strXDataArray() As String

        If FlagArrayList = False Then
            m_strXDataArray = strXData
        Else
            m_strXDataArray = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            '' 全体の設定
            .StyleName = m_strXDataArray(k)             ' スタイル名
            k = k + 1
            ' The seven selected items are taken in order from k to k+6, one token each.
            For ItemIndex = 0 To 6
                .SelectedItemArray(ItemIndex) = m_strXDataArray(k)
                k = k + 1
            Next
            ' Offsets from here start again at the current k, so the 19 style fields occupy k to
            ' k+18.
            .RatioIndex = CInt(Val(m_strXDataArray(k)))                 ' 枠に対する文字面積の拡大比率
            .BackColorIndex = CInt(Val(m_strXDataArray(k + 1)))         ' 背景色
            .LineColorIndex = CInt(Val(m_strXDataArray(k + 2)))         ' 線の色
            .OuterLineWeightIndex = CInt(Val(m_strXDataArray(k + 3)))   ' 外枠線の太さ
            .InnerLineWeightIndex = CInt(Val(m_strXDataArray(k + 4)))   ' 内枠線の太さ
            .AddShade = CType(m_strXDataArray(k + 5), Boolean)
            .ShadeLocationIndex = CInt(Val(m_strXDataArray(k + 6)))     ' 路線位置(0:左、1:右)
            '' 項目部品の基本設定
            .ItemFontName = CInt(Val(m_strXDataArray(k + 7)))           ' フォント名ID
            .ItemFontBold = CType(m_strXDataArray(k + 8), Boolean)      ' フォント（太字）
            .ItemFontSizeIndex = CInt(Val(m_strXDataArray(k + 9)))      ' フォントサイズ
            .ItemFontColorIndex = CInt(Val(m_strXDataArray(k + 10)))
            .BKItemAlignH = CInt(Val(m_strXDataArray(k + 11)))         ' 左、中央、右寄せ
            .Item1Adjust = CInt(Val(m_strXDataArray(k + 12)))           ' 寄せ洗濯（左・中央・右）
            .Item2Adjust = CInt(Val(m_strXDataArray(k + 13)))
            '' 内容部品の基本設定
            .ContentFontName = CInt(Val(m_strXDataArray(k + 14)))           ' フォント名ID
            .ContentFontBold = CType(m_strXDataArray(k + 15), Boolean)      ' フォント（太字）
            .ContentFontSizeIndex = CInt(Val(m_strXDataArray(k + 16)))      ' フォントサイズ
            .ContentFontColorIndex = CInt(Val(m_strXDataArray(k + 17)))
            .BKContentAlignH = CInt(Val(m_strXDataArray(k + 18)))          ' 左、中央、右寄せ
            ' Moves k past the 19 style tokens to the first row text.
            k = k + 19

            '' 内容の書き込み
            For i = 0 To 6
                ' Each of the seven rows reads four texts in a fixed order (item 1, item 2,
                ' contents 1, contents 2), 28 text reads in total, each moving k past its text.
                .RowItem1ListString(i) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
                .RowItem2ListString(i) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
                .RowContents1(i) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
                .RowContents2(i) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            Next i


            '' フリーセクション部品の設定
            .FreeSectionFontName = CInt(Val(m_strXDataArray(k)))        ' フォント名ID
            .FreeSectionFontBold = CType(m_strXDataArray(k + 1), Boolean)       ' フォント（太字）
            .FreeSectionFontSizeIndex = CInt(Val(m_strXDataArray(k + 2)))       ' フォントサイズ
            .FreeSectionFontColorIndex = CInt(Val(m_strXDataArray(k + 3)))
            .FreeSectionAlignH = CInt(Val(m_strXDataArray(k + 4)))              ' 左、中央、右寄せ
            .FreeSectionAlignV = CInt(Val(m_strXDataArray(k + 5)))               ' 上、中央、下寄せ
            .FreeSectionULine = CType(m_strXDataArray(k + 6), Boolean)
            ' Skips the seven free-section style tokens so the free-section text is read next.
            k = k + 7
            .FreeSectionText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            '' 全体の位置と大きさの設定
            .LocationIndex = CInt(Val(m_strXDataArray(k)))             ' (1:上 2：下 3:左 4:右)
            .LocationOffset = CInt(Val(m_strXDataArray(k + 1)))        ' 左、上から開始までの距離
            .FreeSectionIndent = CInt(Val(m_strXDataArray(k + 2)))     ' フリー部品の追加があった場合、自動的にインデント幅が決定される.ただし最終設定も可能
            .WidthIndex = CInt(Val(m_strXDataArray(k + 3)))
            '外枠線長の基となる、配置構成部品数と配置構成部品
            CellNum = CInt(Val(m_strXDataArray(k + 4)))             ' 部品セルの数
            k = k + 5
            ' A count of 0 reads no pairs; a count above 0 fills MemberClass and MemberObjNum from
            ' index 0, so both arrays need room for CellNum entries.
            For i = 0 To CellNum - 1
                .MemberClass(i) = CInt(Val(m_strXDataArray(k)))     ' class
                .MemberObjNum(i) = CInt(Val(m_strXDataArray(k + 1)))     ' 1Object 番号
                k = k + 2
            Next i
        End With

    End Sub


    ''' <summary>
    ''' Reads a group record: four coordinates at k to k+3, a member count at k+4, that many class
    ''' and object-number pairs, and from 2.07.14 on a background board flag, leaving k past the
    ''' record.
    ''' </summary>
    Public Sub ReadcGroupObjectData(ByRef k As Integer, ByVal cObject As cGroup, ByVal VerName As String, ByVal FlagArrayList As Boolean)

        Dim i As Integer, CellNum As Integer
        Dim m_strXDataArray() As String

        If FlagArrayList = False Then
            m_strXDataArray = strXData
        Else
            m_strXDataArray = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            .PX1 = AdjustByDPI(CSng(Val(m_strXDataArray(k))))
            .PY1 = AdjustByDPI(CSng(Val(m_strXDataArray(k + 1))))
            .PX2 = AdjustByDPI(CSng(Val(m_strXDataArray(k + 2))))
            .PY2 = AdjustByDPI(CSng(Val(m_strXDataArray(k + 3))))
            CellNum = CInt(Val(m_strXDataArray(k + 4)))             ' グループしたオブジェクトの数
            k = k + 5
            ' Each member takes two tokens, so k grows by 2 for each pair and ends on the token
            ' after the last pair; a count of 0 reads no pairs.
            For i = 0 To CellNum - 1
                .Member(i) = CInt(Val(m_strXDataArray(k)))           ' class
                .MemberObjNum(i) = CInt(Val(m_strXDataArray(k + 1))) ' 1Object 番号
                k = k + 2
            Next i
            '' 背景ボードの情報（フレーム２）（from ver2.07.14）
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                ' Only the flag is stored here; no board data follows it in a group record.
                .FlagBKBoard = CType(m_strXDataArray(k), Boolean)
                k = k + 1
            Else
                .FlagBKBoard = False
            End If

        End With

    End Sub

End Module
End Namespace
