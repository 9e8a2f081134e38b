' Pastes the objects held in cAlbumObjectArray's pasted list onto the comment layer of the page
' chosen by Index. Each entry is copied into a new object of its kind and moved so the pasted set
' starts at the last mouse-down point. ObjectPaste first reorders the pasted list and reads the
' set's top-left corner. For each entry it then checks the per-kind limit, raises the shared
' MaxZorder and that kind's counter, adds the copy to that kind's collection and records it in the
' group, measure and clip-pic tables. After the loop those tables drive EachGrouping,
' EachMeasuring and EachBKBoarding; unless FlagBKBoard is set, the new objects become the
' selection and the page is redrawn, and ReserveReDoUnDoCommentInfoAutoShape is called last on
' both paths.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Core
Imports Microsoft.VisualBasic.Compatibility
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Pict and Index go to every limit check, and tmpPageScale, Xorg and Yorg turn m_MouseDownX/Y
    ''' into page coordinates for the shift. The parameter FlagBKBoard only decides whether the
    ''' selection and redraw steps at the end run; it is not the same as the .FlagBKBoard property
    ''' read on each copy inside the With tmp blocks.
    ''' </summary>
    Public Sub ObjectPaste(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Index As Integer, ByVal tmpPageScale As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal FlagBKBoard As Boolean)
        ' Row 0 holds each added object's kind and row 1 its per-kind number. The shape is (1, n)
        ' because ReDim Preserve can only resize the last dimension, so the list has to grow along
        ' the second index.
        Dim TmpClassArr(,) As Integer = Nothing
        ' TmpNum is the last filled column of TmpClassArr. It starts at -1 so the first added
        ' object lands in column 0, and skipped entries never raise it, so the columns have no
        ' gaps.
        Dim TmpNum As Integer
        Dim j As Integer
        With Me
            'グループ番号テーブル作成用ポインタ配列
            TmpNum = -1
            ' The group tables are filled by SetGroupMember during the loop and read once by
            ' EachGrouping after it. The measure tables pair SetMeasureMember with EachMeasuring
            ' in the same way.
            Dim m_GroupObjectIndex(,) As EnumObjectSelect = Nothing
            Dim m_GroupNoArray(,) As Integer = Nothing
            ' Both index arrays have InitSetting slots. Every slot is set to -1 below before any
            ' SetGroupMember or SetMeasureMember call sees them.
            Dim m_GroupNoIndex(InitSetting - 1) As Integer
            '計測グループ番号テーブル作成用ポインタ配列
            Dim m_MeasureObjectIndex(,) As EnumObjectSelect = Nothing
            Dim m_MeasureNoArray(,) As Integer = Nothing
            Dim m_MeasureNoIndex(InitSetting - 1) As Integer

            'クリッピング図面用
            Dim ClipPicObjectIndex() As EnumObjectSelect = Nothing
            ' Filled by SetClipPicMember for the non-clip-pic kinds and handed to EachBKBoarding
            ' at the end.
            Dim ClipPicNumberArray() As Integer = Nothing
            ' Holds the latest pasted clip pic whose copy carries a board. If it stays Nothing,
            ' the EachBKBoarding step is skipped.
            Dim m_ClipPicObject As cClipPic = Nothing

            ' This must come before the loop. Each kept entry takes the next MaxZorder value in
            ' loop order, so the order of the pasted list after this call becomes the stacking
            ' order of the copies.
            ReArrangePastedObjectByZorder()

            Dim tmpMeasureNumStart As Integer
            Dim tmpBKBoardNum As Integer

            'INDEX配列初期化
            For j = 0 To cDrawPicture.GetUbound(m_GroupNoIndex)
                ' m_MeasureNoIndex has the same length as m_GroupNoIndex, so one loop over the
                ' group array's bounds resets both.
                m_GroupNoIndex(j) = -1
                m_MeasureNoIndex(j) = -1
            Next

            Dim tmpMinLeft As Single
            Dim tmpMinTop As Single
            ' The two values returned here are subtracted from every shifted position below. An
            ' object whose left equals tmpMinLeft therefore lands exactly on the mouse-down point,
            ' and the rest keep their distance from it.
            Call GetMinLeftTop(tmpMinLeft, tmpMinTop)

            ' tmp is declared As Object and Option Strict is Off, so member access in each With
            ' tmp block is late bound. That lets one variable hold cTextBox, cLine, cRect,
            ' cEllipse, cPolygon and the other kinds in turn.
            Dim tmp As Object
            'コメント情報コレクションに追加
            For j = 0 To cDrawPicture.GetUbound(cAlbumObjectArray.PastedObjectType)
                ' Every case follows the same order: limit check, MaxZorder and per-kind count +1,
                ' a column in TmpClassArr, copy, shift, Zorder, Add under the new count as key,
                ' then table registration. A kind not listed here does nothing and adds no column.
                Select Case cAlbumObjectArray.PastedObjectType(j)
                    Case EnumObjectSelect.mm_YokoTextBox
                        ' A True result skips the entry before any counter moves, so counts,
                        ' MaxZorder and collection keys stay contiguous; later entries are still
                        ' tried.
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_YokoTextBox) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '横書き文字列オブジェクト数+1
                        YokoTextBoxNum(Index) = YokoTextBoxNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_YokoTextBox
                        ' Row 1 gets the count just raised. The same number is the collection key
                        ' at the Add below and is passed to SetGroupMember and SetClipPicMember,
                        ' so the selection, the keys and the tables agree.
                        TmpClassArr(1, TmpNum) = YokoTextBoxNum(Index)

                        tmp = New cTextBox
                        ' tmp is a new instance, so the shift and Zorder below change the copy and
                        ' not the entry in PastedObject.
                        Call cAlbumObjectArray.cTextBoxCopy(CType(cAlbumObjectArray.PastedObject(j), cTextBox), CType(tmp, cTextBox))

                        With tmp
                            ' Copies whose own FlagBKBoard is True keep their copied position and
                            ' only get a new Zorder.
                            If .FlagBKBoard = False Then
                                '貼付開始点からのオフセット量をTextBoxに与える。
                                .PL = (-Xorg + m_MouseDownX) / tmpPageScale + .PL - tmpMinLeft
                                .pT = (-Yorg + m_MouseDownY) / tmpPageScale + .pT - tmpMinTop
                            End If
                            ' Zorder is set outside the If, so board copies also get a fresh
                            ' stacking value.
                            .Zorder = MaxZorder(Index)
                        End With

                        'コメント情報コレクションに追加
                        colYokoTextBox(Index).Add(CStr(YokoTextBoxNum(Index)), tmp)

                        ' The per-kind number is what identifies this copy in the group and
                        ' clip-pic tables. EachGrouping and EachBKBoarding only run after the
                        ' loop, once every copy exists.
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_YokoTextBox, YokoTextBoxNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_YokoTextBox, YokoTextBoxNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing

                    Case EnumObjectSelect.mm_LineBalloon
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_LineBalloon) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        ' The balloon's counter supplies both its collection key and its number in
                        ' the tables below.
                        LineBalloonNum(Index) = LineBalloonNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_LineBalloon
                        TmpClassArr(1, TmpNum) = LineBalloonNum(Index)
                        'コメント情報コレクションに追加
                        tmp = New cLineBalloon
                        Call cAlbumObjectArray.cLineBalloonCopy(CType(cAlbumObjectArray.PastedObject(j), cLineBalloon), CType(tmp, cLineBalloon))
                        With tmp
                            If .FlagBKBoard = False Then
                                '貼付開始点からのオフセット量をLineに与える。
                                Dim tmpOffset As Single
                                ' The offset per axis is computed without the object's own
                                ' coordinate and added to the joint start, the joint middle and PL
                                ' alike, so the balloon and its joints move together and keep
                                ' their shape. With the numbers above, the X offset is 100-40=60.
                                tmpOffset = (-Xorg + m_MouseDownX) / tmpPageScale - tmpMinLeft
                                .JointStartX = .JointStartX + tmpOffset
                                .JointMiddleX = .JointMiddleX + tmpOffset
                                .PL = .PL + tmpOffset
                                ' The Y offset repeats the same formula with Yorg, m_MouseDownY
                                ' and tmpMinTop.
                                tmpOffset = (-Yorg + m_MouseDownY) / tmpPageScale - tmpMinTop
                                .JointStartY = .JointStartY + tmpOffset
                                .JointMiddleY = .JointMiddleY + tmpOffset
                                .pT = .pT + tmpOffset
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        colLineBalloon(Index).Add(CStr(LineBalloonNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_LineBalloon, LineBalloonNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_LineBalloon, LineBalloonNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing
                    ' Vertical text boxes use the same cTextBox copy and shift as the horizontal
                    ' case, but they count in TateTextBoxNum and go into colTateTextBox.
                    Case EnumObjectSelect.mm_TateTextBox
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_TateTextBox) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '縦書き文字列オブジェクト数+1
                        TateTextBoxNum(Index) = TateTextBoxNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_TateTextBox
                        TmpClassArr(1, TmpNum) = TateTextBoxNum(Index)

                        tmp = New cTextBox
                        Call cAlbumObjectArray.cTextBoxCopy(CType(cAlbumObjectArray.PastedObject(j), cTextBox), CType(tmp, cTextBox))
                        With tmp
                            If .FlagBKBoard = False Then
                                '貼付開始点からのオフセット量をTextBoxに与える。
                                .PL = (-Xorg + m_MouseDownX) / tmpPageScale + .PL - tmpMinLeft
                                .pT = (-Yorg + m_MouseDownY) / tmpPageScale + .pT - tmpMinTop
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        'コメント情報コレクションに追加
                        colTateTextBox(Index).Add(CStr(TateTextBoxNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_TateTextBox, TateTextBoxNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_TateTextBox, TateTextBoxNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing

                    ' Arrows are copied as cLine.
                    Case EnumObjectSelect.mm_Arrow
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Arrow) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '矢印オブジェクト数+1
                        ArrowNum(Index) = ArrowNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_Arrow
                        TmpClassArr(1, TmpNum) = ArrowNum(Index)
                        'コメント情報コレクションに追加

                        tmp = New cLine
                        Call cAlbumObjectArray.cLineCopy(CType(cAlbumObjectArray.PastedObject(j), cLine), CType(tmp, cLine))
                        With tmp
                            If .FlagBKBoard = False Then
                                '貼付開始点からのオフセット量をLineに与える。
                                Dim tmpOffsetX As Single
                                Dim tmpOffsetY As Single
                                ' The span is read before PX1 is overwritten on the next lines,
                                ' and pX2/pY2 are rebuilt from the new PX1/PY1 so the size is
                                ' kept. Example: PX1=40, pX2=90 gives span 50; with the new PX1 at
                                ' 100, pX2 becomes 150.
                                tmpOffsetX = .pX2 - .PX1
                                tmpOffsetY = .pY2 - .PY1
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                .pX2 = .PX1 + tmpOffsetX
                                .pY2 = .PY1 + tmpOffsetY
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        colArrow(Index).Add(CStr(ArrowNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_Arrow, ArrowNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        ' Only the arrow and line cases call SetMeasureMember, so only these two
                        ' kinds feed the measure tables.
                        Call SetMeasureMember(Index, tmp, EnumObjectSelect.mm_Arrow, ArrowNum(Index), m_MeasureObjectIndex, m_MeasureNoArray, m_MeasureNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_Arrow, ArrowNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing

                    ' Ellipses move their two corners like lines and rectangles, and can also
                    ' carry a text box position in PL/pT.
                    Case EnumObjectSelect.mm_Ellipse
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Ellipse) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '楕円オブジェクト数+1
                        EllipseNum(Index) = EllipseNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_Ellipse
                        TmpClassArr(1, TmpNum) = EllipseNum(Index)

                        '図面オブジェクト作成
                        tmp = New cEllipse
                        Call cAlbumObjectArray.cEllipseCopy(CType(cAlbumObjectArray.PastedObject(j), cEllipse), CType(tmp, cEllipse))

                        With tmp
                            If .FlagBKBoard = False Then
                                Dim tmpOffsetL As Single '++++2002/04/02
                                Dim tmpOffsetT As Single '++++2002/04/02
                                Dim tmpOffsetX As Single
                                Dim tmpOffsetY As Single
                                '2002/12/02-------ここから-
                                If .FlagTextBoxShow Then
                                    ' When the ellipse shows a text box, the box's distance from
                                    ' the first corner is saved before the move and reapplied
                                    ' after it, so the box travels with the ellipse. When no box
                                    ' is shown, PL and pT keep their copied values.
                                    tmpOffsetL = .PL - .PX1
                                    tmpOffsetT = .pT - .PY1
                                End If
                                '2002/12/02-------ここまで-
                                tmpOffsetX = .pX2 - .PX1
                                tmpOffsetY = .pY2 - .PY1
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                .pX2 = .PX1 + tmpOffsetX
                                .pY2 = .PY1 + tmpOffsetY
                                If .FlagTextBoxShow Then
                                    .PL = .PX1 + tmpOffsetL
                                    .pT = .PY1 + tmpOffsetT
                                End If
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        'コメント情報コレクションに追加
                        colEllipse(Index).Add(CStr(EllipseNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_Ellipse, EllipseNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)

                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_Ellipse, EllipseNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing

                    ' Rectangles use the same corner-and-span shift as lines but are not
                    ' registered for measuring.
                    Case EnumObjectSelect.mm_Rect
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Rect) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '矩形オブジェクト数+1
                        RectNum(Index) = RectNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_Rect
                        TmpClassArr(1, TmpNum) = RectNum(Index)

                        '図面オブジェクト作成
                        tmp = New cRect
                        Call cAlbumObjectArray.cRectCopy(CType(cAlbumObjectArray.PastedObject(j), cRect), CType(tmp, cRect))

                        With tmp
                            If .FlagBKBoard = False Then
                                Dim tmpOffsetX As Single
                                Dim tmpOffsetY As Single
                                tmpOffsetX = .pX2 - .PX1
                                tmpOffsetY = .pY2 - .PY1
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                .pX2 = .PX1 + tmpOffsetX
                                .pY2 = .PY1 + tmpOffsetY
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        'コメント情報コレクションに追加
                        colRect(Index).Add(CStr(RectNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_Rect, RectNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_Rect, RectNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing

                    ' Lines take the same shift as arrows and are the second kind fed to
                    ' SetMeasureMember.
                    Case EnumObjectSelect.mm_Line
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Line) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '直線オブジェクト数+1
                        LineNum(Index) = LineNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_Line
                        TmpClassArr(1, TmpNum) = LineNum(Index)
                        'コメント情報コレクションに追加

                        tmp = New cLine
                        Call cAlbumObjectArray.cLineCopy(CType(cAlbumObjectArray.PastedObject(j), cLine), CType(tmp, cLine))

                        With tmp
                            If .FlagBKBoard = False Then
                                '貼付開始点からのオフセット量をLineに与える。
                                Dim tmpOffsetX As Single
                                Dim tmpOffsetY As Single
                                tmpOffsetX = .pX2 - .PX1
                                tmpOffsetY = .pY2 - .PY1
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                .pX2 = .PX1 + tmpOffsetX
                                .pY2 = .PY1 + tmpOffsetY
                            End If
                            .Zorder = MaxZorder(Index)
                        End With

                        colLine(Index).Add(CStr(LineNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_Line, LineNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetMeasureMember(Index, tmp, EnumObjectSelect.mm_Line, LineNum(Index), m_MeasureObjectIndex, m_MeasureNoArray, m_MeasureNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_Line, LineNum(Index), ClipPicObjectIndex, ClipPicNumberArray)
                        '図面オブジェクト開放
                        tmp = Nothing

                    ' Brackets, curly braces and left brackets are all copied as cRect. Each kind
                    ' has its own counter and collection.
                    Case EnumObjectSelect.mm_Brackets
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Brackets) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '矩形オブジェクト数+1
                        BracketsNum(Index) = BracketsNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_Brackets
                        TmpClassArr(1, TmpNum) = BracketsNum(Index)

                        '図面オブジェクト作成
                        tmp = New cRect
                        Call cAlbumObjectArray.cRectCopy(CType(cAlbumObjectArray.PastedObject(j), cRect), CType(tmp, cRect))

                        With tmp
                            If .FlagBKBoard = False Then
                                Dim tmpOffsetX As Single
                                Dim tmpOffsetY As Single
                                tmpOffsetX = .pX2 - .PX1
                                tmpOffsetY = .pY2 - .PY1
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                .pX2 = .PX1 + tmpOffsetX
                                .pY2 = .PY1 + tmpOffsetY
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        'コメント情報コレクションに追加
                        colBrackets(Index).Add(CStr(BracketsNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_Brackets, BracketsNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_Brackets, BracketsNum(Index), ClipPicObjectIndex, ClipPicNumberArray)
                        '図面オブジェクト開放
                        tmp = Nothing

                    ' Same cRect copy and span-preserving shift as the bracket case, counted in
                    ' CurlyBraceNum.
                    Case EnumObjectSelect.mm_CurlyBrace
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_CurlyBrace) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '矩形オブジェクト数+1
                        CurlyBraceNum(Index) = CurlyBraceNum(Index) + 1


                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_CurlyBrace
                        TmpClassArr(1, TmpNum) = CurlyBraceNum(Index)

                        '図面オブジェクト作成
                        tmp = New cRect

                        Call cAlbumObjectArray.cRectCopy(CType(cAlbumObjectArray.PastedObject(j), cRect), CType(tmp, cRect))

                        With tmp
                            If .FlagBKBoard = False Then
                                Dim tmpOffsetX As Single
                                Dim tmpOffsetY As Single
                                tmpOffsetX = .pX2 - .PX1
                                tmpOffsetY = .pY2 - .PY1
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                .pX2 = .PX1 + tmpOffsetX
                                .pY2 = .PY1 + tmpOffsetY
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        'コメント情報コレクションに追加
                        colCurlyBrace(Index).Add(CStr(CurlyBraceNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_CurlyBrace, CurlyBraceNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_CurlyBrace, CurlyBraceNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing

                    ' Left brackets also hold a TX2 value that has to move with the shape.
                    Case EnumObjectSelect.mm_LeftBracket
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_LeftBracket) Then
                            Continue For
                        End If
                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '矩形オブジェクト数+1
                        LeftBracketNum(Index) = LeftBracketNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_LeftBracket
                        TmpClassArr(1, TmpNum) = LeftBracketNum(Index)

                        '図面オブジェクト作成
                        tmp = New cRect

                        Call cAlbumObjectArray.cRectCopy(CType(cAlbumObjectArray.PastedObject(j), cRect), CType(tmp, cRect))

                        With tmp
                            If .FlagBKBoard = False Then
                                Dim tmpOffsetX As Single
                                Dim tmpOffsetY As Single
                                Dim tmpOffsetTX As Single '++++2002/04/05
                                tmpOffsetX = .pX2 - .PX1
                                tmpOffsetY = .pY2 - .PY1
                                ' TX2 is measured from PX1 before the move and rebuilt from the
                                ' new PX1, keeping it at the same distance from the first corner,
                                ' just as pX2 is.
                                tmpOffsetTX = .TX2 - .PX1
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                .pX2 = .PX1 + tmpOffsetX
                                .pY2 = .PY1 + tmpOffsetY
                                .TX2 = .PX1 + tmpOffsetTX '++++2002/04/05
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        'コメント情報コレクションに追加
                        colLeftBracket(Index).Add(CStr(LeftBracketNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_LeftBracket, LeftBracketNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_LeftBracket, LeftBracketNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing

                    ' Clip pics have two paths: a copy that carries a board is placed by
                    ' SetBKBoardLocation, and any other copy is shifted like a rectangle.
                    Case EnumObjectSelect.mm_ClipPic
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_ClipPic) Then
                            Continue For
                        End If
                        ' A clip pic that carries a board is refused with a message saying a board
                        ' already exists when GetBKBoardClipPicNum returns more than zero. The
                        ' refusal comes after the limit check and before any counter moves, so no
                        ' gap is left.
                        If cAlbumObjectArray.PastedObject(j).m_cBKBoard IsNot Nothing AndAlso mBKBoard.GetBKBoardClipPicNum(tmpBKBoardNum) > 0 Then
                            MessageBox.Show("既に電子黒板があるので、電子黒板は貼り付けられません。", "フリー版フォトマスターII Pro", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                            Continue For
                        End If
                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        'クリッピング図面オブジェクト数+1
                        ClipPicNum(Index) = ClipPicNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_ClipPic
                        TmpClassArr(1, TmpNum) = ClipPicNum(Index)

                        'クリッピング図面オブジェクト作成
                        tmp = New cClipPic
                        ' The board object is created on the copy only when the source has one,
                        ' before cClipPicCopyWithHandle runs. The test after the copy then picks
                        ' the path.
                        If cAlbumObjectArray.PastedObject(j).m_cBKBoard IsNot Nothing Then
                            tmp.m_cBKboard = New cBKBoard
                        End If
                        Call cAlbumObjectArray.cClipPicCopyWithHandle(CType(cAlbumObjectArray.PastedObject(j), cClipPic), CType(tmp, cClipPic))
                        ' A board-carrying copy is not shifted by the mouse offset.
                        ' SetBKBoardLocation places it instead, and it is remembered in
                        ' m_ClipPicObject for EachBKBoarding.
                        If tmp.m_cBKBoard IsNot Nothing Then
                            m_ClipPicObject = tmp
                            Call mBKBoard.SetBKBoardLocation(tmp, False)
                            tmp.Zorder = MaxZorder(Index)
                        Else
                            ' A copy without a board is shifted like a rectangle, keeping its span
                            ' from PX1/PY1.
                            With tmp
                                If .FlagBKBoard = False Then
                                    Dim tmpOffsetX As Single
                                    Dim tmpOffsetY As Single
                                    tmpOffsetX = .pX2 - .PX1
                                    tmpOffsetY = .pY2 - .PY1
                                    .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                    .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                    .pX2 = .PX1 + tmpOffsetX
                                    .pY2 = .PY1 + tmpOffsetY
                                Else
                                    .FlagBKBoard = True
                                End If
                                .Zorder = MaxZorder(Index)
                            End With
                        End If
                        'コメント情報コレクションに追加
                        colClipPic(Index).Add(CStr(ClipPicNum(Index)), tmp)

                        ' Clip pic copies go only to SetGroupMember. They are never added to
                        ' ClipPicObjectIndex or ClipPicNumberArray.
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_ClipPic, ClipPicNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)

                        '図面オブジェクト開放
                        tmp = Nothing
                    ' The polygon case has the same counter, Zorder and TmpClassArr steps as the
                    ' other kinds.
                    Case EnumObjectSelect.mm_Polygon
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Polygon) Then
                            Continue For
                        End If
                        MaxZorder(Index) = MaxZorder(Index) + 1
                        PolygonNum(Index) = PolygonNum(Index) + 1
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_Polygon
                        TmpClassArr(1, TmpNum) = PolygonNum(Index)

                        tmp = New cPolygon
                        Call cAlbumObjectArray.cPolygonCopy(CType(cAlbumObjectArray.PastedObject(j), cPolygon), CType(tmp, cPolygon))

                        With tmp
                            If .FlagBKBoard = False Then
                                '貼付開始点からのオフセット量をPolygonに与える。
                                Dim tmpOffset As PointF
                                ' The offset per axis is computed once without the object's own
                                ' coordinate, then added to the center and to every vertex from 0
                                ' to NumPoint-1, so the shape moves without changing form.
                                tmpOffset.X = (-Xorg + m_MouseDownX) / tmpPageScale - tmpMinLeft
                                tmpOffset.Y = (-Yorg + m_MouseDownY) / tmpPageScale - tmpMinTop
                                .CenterX = .CenterX + tmpOffset.X
                                .CenterY = .CenterY + tmpOffset.Y

                                Dim k As Integer
                                For k = 0 To .NumPoint - 1
                                    .PX(k) = .PX(k) + tmpOffset.X
                                    .PY(k) = .PY(k) + tmpOffset.Y
                                Next
                            Else
                                .FlagBKBoard = True
                            End If

                            .Zorder = MaxZorder(Index)
                        End With

                        ' CalcCenter and CalcBoundingBox run on every polygon copy, whether or not
                        ' it was shifted, before it is added to colPolygon.
                        Call CalcCenter(CType(tmp, cPolygon))
                        Call CalcBoundingBox(CType(tmp, cPolygon))
                        'コメント情報コレクションに追加
                        colPolygon(Index).Add(CStr(PolygonNum(Index)), tmp)

                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_Polygon, PolygonNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_Polygon, PolygonNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing
                    ' Poles are copied as cPole and shifted with the same span-preserving steps as
                    ' rectangles.
                    Case EnumObjectSelect.mm_Pole
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Pole) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '矩形オブジェクト数+1
                        PoleNum(Index) = PoleNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_Pole
                        TmpClassArr(1, TmpNum) = PoleNum(Index)

                        '図面オブジェクト作成
                        tmp = New cPole
                        Call cAlbumObjectArray.cPoleCopy(CType(cAlbumObjectArray.PastedObject(j), cPole), CType(tmp, cPole))

                        With tmp
                            If .FlagBKBoard = False Then
                                Dim tmpOffsetX As Single
                                Dim tmpOffsetY As Single
                                tmpOffsetX = .pX2 - .PX1
                                tmpOffsetY = .pY2 - .PY1
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                .pX2 = .PX1 + tmpOffsetX
                                .pY2 = .PY1 + tmpOffsetY
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        'コメント情報コレクションに追加
                        colPole(Index).Add(CStr(PoleNum(Index)), tmp)
                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_Pole, PoleNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_Pole, PoleNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing

                    ' Leads keep both ends as independent points.
                    Case EnumObjectSelect.mm_Lead
                        If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Lead) Then
                            Continue For
                        End If

                        'グループオブジェクトのZorder配列番号+1 '++++2001/08/09
                        MaxZorder(Index) = MaxZorder(Index) + 1

                        '矢羽オブジェクト数+1
                        LeadNum(Index) = LeadNum(Index) + 1

                        'CommentInfo用オブジェクトタイプ配列にオブジェクトタイプを登録
                        TmpNum = TmpNum + 1
                        ReDim Preserve TmpClassArr(1, TmpNum)
                        TmpClassArr(0, TmpNum) = EnumObjectSelect.mm_Lead
                        TmpClassArr(1, TmpNum) = LeadNum(Index)

                        '図面オブジェクト作成
                        tmp = New cLead
                        Call cAlbumObjectArray.cLeadCopy(CType(cAlbumObjectArray.PastedObject(j), cLead), CType(tmp, cLead))

                        With tmp
                            If .FlagBKBoard = False Then
                                '貼付開始点からのオフセット量をCusorに与える。
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - tmpMinLeft
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - tmpMinTop
                                .PX2 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX2 - tmpMinLeft
                                .PY2 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY2 - tmpMinTop
                            End If
                            .Zorder = MaxZorder(Index)
                        End With
                        'コメント情報コレクションに追加
                        colLead(Index).Add(CStr(LeadNum(Index)), tmp)

                        Call SetGroupMember(Index, tmp, EnumObjectSelect.mm_Lead, LeadNum(Index), m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
                        Call SetClipPicMember(Index, tmp, EnumObjectSelect.mm_Lead, LeadNum(Index), ClipPicObjectIndex, ClipPicNumberArray)

                        '図面オブジェクト開放
                        tmp = Nothing
                End Select
            Next

            ' The measure count is read after the loop but before EachMeasuring. The selection
            ' loop further down marks indices from this value up, so if the count goes from 4 to
            ' 6, indices 4 and 5 are the ones selected.
            tmpMeasureNumStart = mMeasureObject.MeasureNum(Index)

            ' Grouping and measuring need the tables filled over the whole loop, so they run only
            ' here. EachMeasuring also receives PastedMeasureObject.
            Call EachGrouping(Index, m_GroupObjectIndex, m_GroupNoArray, m_GroupNoIndex)
            Call EachMeasuring(Index, m_MeasureObjectIndex, m_MeasureNoArray, m_MeasureNoIndex, True, cAlbumObjectArray.PastedMeasureObject)

            ' EachBKBoarding runs only when a board-carrying clip pic was pasted, and then with
            ' the last such one.
            If m_ClipPicObject IsNot Nothing Then
                '貼付したクリッピング図面に電子黒板を設定
                Call EachBKBoarding(Index, m_ClipPicObject, ClipPicObjectIndex, ClipPicNumberArray)
            End If

            ' The old selection is cleared on both paths. When FlagBKBoard is True it stays empty.
            Call EraseSelectedObjectClass()
            If FlagBKBoard = False Then
                ' SelectedObjectClass takes the same 2 x n shape as TmpClassArr, with one column
                ' for each object actually added.
                ReDim SelectedObjectClass(1, cDrawPicture.GetUbound(TmpClassArr, 1))
                For j = 0 To cDrawPicture.GetUbound(TmpClassArr, 1)
                    SelectedObjectClass(0, j) = TmpClassArr(0, j)
                    SelectedObjectClass(1, j) = TmpClassArr(1, j)
                Next

                ' Sized from GroupNum(Index) as it stands after EachGrouping. Every flag is
                ' cleared, then the group numbers returned by GetSelectedGroupNumArray are set.
                ReDim m_FlagGroupSelected(GroupNum(Index) - 1)
                '選択状態を解除
                For j = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected)
                    m_FlagGroupSelected(j) = False
                Next

                Dim SelectedGroupNumArray() As Integer = Nothing
                Call GetSelectedGroupNumArray(Index, SelectedGroupNumArray)

                For j = 0 To cDrawPicture.GetUbound(SelectedGroupNumArray)
                    ' Group numbers beyond the flag array's upper bound are skipped instead of
                    ' being written out of range.
                    If SelectedGroupNumArray(j) <= cDrawPicture.GetUbound(m_FlagGroupSelected) Then
                        m_FlagGroupSelected(SelectedGroupNumArray(j)) = True
                    End If
                Next

                ' Sized from MeasureNum(Index). If that is zero, the array is empty and both loops
                ' below do nothing.
                ReDim m_FlagMeasureSelected(MeasureNum(Index) - 1)
                '選択状態を解除
                For j = 0 To cDrawPicture.GetUbound(m_FlagMeasureSelected)
                    m_FlagMeasureSelected(j) = False
                Next

                '貼付された計測オブジェクトを選択状態に
                For j = tmpMeasureNumStart To MeasureNum(Index) - 1
                    ' Only the measure objects counted from tmpMeasureNumStart onward are
                    ' selected; all earlier ones stay cleared.
                    m_FlagMeasureSelected(j) = True
                Next

                'グルーピングボタンセット
                Call SetGroupingButton()

                ' The page is redrawn with the negated origin once the collections and selection
                ' are final.
                Call DrawAutoShapeEx(-Xorg, -Yorg)

                ' The format toolbar is refreshed only when IsfrmBKBoardAutoShapeDrawShown returns
                ' False.
                If IsfrmBKBoardAutoShapeDrawShown() = False Then
                    '書式バー再セット
                    Call ToolBarFormatButtonsEnabledChange()
                End If
            End If

            ' Runs on both paths, after every collection, table and selection change above.
            Call ReserveReDoUnDoCommentInfoAutoShape()
        End With
    End Sub

End Class
End Namespace
