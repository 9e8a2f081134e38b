' Two routines rewrite the numbers that tie a document's drawing objects to a group or to a
' measurement line, both scoped to one document by Index. SetGroupObjNum walks every object-type
' collection in turn and hands the old and new group numbers to each grouped object through a
' late-bound ExchangeGroupObjNum call, which needs Option Strict Off. SetMeasureObjNum touches
' only line and arrow collections and replaces a MeasureObjNum that equals the old number. Each
' collection is read by the string keys "1" to its module's count, and entries that come back as
' Nothing are skipped.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module mObjectExt
    '========================================================================================
    '   グループ化番号の一括修正
    '   (Ver.2.0.0)
    '
    '   【引数】  Index             :対象となる原稿の通し番号
    '             OldGroupObjNum    :修正前の番号
    '             NewGroupObjNum    :修正後の番号
    '   【戻値】  なし
    '========================================================================================
    Public Sub SetGroupObjNum(ByVal Index As Integer, ByVal OldGroupObjNum As Integer, ByVal NewGroupObjNum As Integer)
        Dim i, OldNum As Integer
        Dim obj As Object
        ' Holds the per-type count for Index, read once before each loop so the loop bound is
        ' fixed for that pass.
        Dim tmpNum As Integer

        '---------------------------------------------------------------------------------


        tmpNum = mRectObject.RectNum(Index)
        OldNum = -1
        ' Items are fetched by key, not position: i = 3 looks up the key "3", so the keys must
        ' match the running count kept in RectNum.
        For i = 1 To tmpNum
            obj = mRectObject.colRect(Index).Item(CStr(i))
            ' A Nothing entry is passed over, so a key whose slot yields no object does not stop
            ' the remaining keys from being visited.
            If Not obj Is Nothing Then
                ' Only grouped objects are asked to renumber; ungrouped ones keep whatever group
                ' number they hold.
                If obj.FlagGrouped Then
                    ' Deciding whether the stored group number equals OldGroupObjNum is left to
                    ' the object; this loop passes both values through unchanged.
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                ' Drops the reference before the next key is fetched into the same variable.
                obj = Nothing
            End If
        Next i

        ' The same fetch, skip and renumber steps repeat for each object type, each with its own
        ' count and collection indexed by the same document Index.
        tmpNum = mBracketsObject.BracketsNum(Index)
        For i = 1 To tmpNum
            obj = mBracketsObject.colBrackets(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        tmpNum = mCurlyBraceObject.CurlyBraceNum(Index)
        For i = 1 To tmpNum
            obj = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        tmpNum = mLeftBracketObject.LeftBracketNum(Index)
        For i = 1 To tmpNum
            obj = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        ' Lines are covered here for group numbers; their measurement numbers are handled
        ' separately in SetMeasureObjNum.
        tmpNum = mLineObject.LineNum(Index)
        For i = 1 To tmpNum
            obj = mLineObject.colLine(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        tmpNum = mArrowObject.ArrowNum(Index)
        For i = 1 To tmpNum
            obj = mArrowObject.colArrow(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        tmpNum = mEllipseObject.EllipseNum(Index)
        For i = 1 To tmpNum
            obj = mEllipseObject.colEllipse(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        ' Vertical and horizontal text boxes are kept in separate collections, so each needs its
        ' own pass.
        tmpNum = mTateTextBoxObject.TateTextBoxNum(Index)
        For i = 1 To tmpNum
            obj = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        tmpNum = mYokoTextBoxObject.YokoTextBoxNum(Index)
        For i = 1 To tmpNum
            obj = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        tmpNum = mLineBalloonObject.LineBalloonNum(Index)
        For i = 1 To tmpNum
            obj = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        ' Clip pictures are handled the same way as the shapes above.
        tmpNum = mClipPicObject.ClipPicNum(Index)
        OldNum = -1
        For i = 1 To tmpNum
            obj = mClipPicObject.colClipPic(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        tmpNum = mPolygonObject.PolygonNum(Index)
        For i = 1 To tmpNum
            obj = mPolygonObject.colPolygon(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        tmpNum = mPoleObject.PoleNum(Index)
        For i = 1 To tmpNum
            obj = mPoleObject.colPole(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i

        '非表示レイヤのリードも変換しないとならない
        tmpNum = mLeadObject.LeadNum(Index)
        ' Leads are renumbered last, after every other object type has had its group number
        ' exchanged.
        For i = 1 To tmpNum
            obj = mLeadObject.colLead(Index).Item(CStr(i))
            If Not obj Is Nothing Then
                If obj.FlagGrouped Then
                    obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
                End If
                obj = Nothing
            End If
        Next i
    End Sub

    '========================================================================================
    '   寸法線番号の一括修正
    '   (Ver.2.0.0)
    '
    '   【引数】  Index              :対象となる原稿の通し番号
    '             OldMeasureObjNum    :修正前の番号
    '             NewMeasureObjNum    :修正後の番号
    '   【戻値】  なし
    '========================================================================================
    Public Sub SetMeasureObjNum(ByVal Index As Integer, ByVal OldMeasureObjNum As Integer, ByVal NewMeasureObjNum As Integer)
        Dim i As Integer
        ' Declared as cLine, so FlagMeasured and MeasureObjNum are reached through that type
        ' rather than by late binding.
        Dim obj As cLine

        '---------------------------------------------------------------------------------

        '直線
        For i = 1 To mLineObject.LineNum(Index)
            ' The For bound LineNum(Index) is evaluated once when the loop starts, matching the
            ' tmpNum pattern in SetGroupObjNum.
            obj = mLineObject.colLine(Index).Item(CStr(i))
            If obj IsNot Nothing Then
                ' Lines without the measured flag are skipped even if their MeasureObjNum happens
                ' to equal the old number.
                If obj.FlagMeasured Then
                    ' Only an exact match is replaced: with Old = 5 and New = 2, a line holding 5
                    ' becomes 2 while one holding 7 is left alone.
                    If obj.MeasureObjNum = OldMeasureObjNum Then
                        obj.MeasureObjNum = NewMeasureObjNum
                    End If
                End If
                obj = Nothing
            End If
        Next i

        '矢印
        For i = 1 To mArrowObject.ArrowNum(Index)
            ' Arrows go through the same measured-flag and exact-match checks as lines, reusing
            ' the same variable.
            obj = mArrowObject.colArrow(Index).Item(CStr(i))
            If obj IsNot Nothing Then
                If obj.FlagMeasured Then
                    If obj.MeasureObjNum = OldMeasureObjNum Then
                        obj.MeasureObjNum = NewMeasureObjNum
                    End If
                End If
                obj = Nothing
            End If
        Next i

    End Sub
End Module
End Namespace
