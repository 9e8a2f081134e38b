' Collects every drawn object whose x coordinate lies exactly MinPlusX to the right of X1, across
' fourteen object collections selected by Index. CalcMinPlusMaxMinusX keeps MinPlusX as the
' smallest positive (or, if allowed, zero) gap X2 - X1 seen so far, so callers run it over the
' objects first and then pass the finished MinPlusX to GetObjectArray. GetObjectArray walks each
' kind's collection in a fixed order (Rect through Lead) and hands every match to SetDynamicArray.
' Each match is stored as an object number in ObjectMidCandidateNum and its kind in
' ObjectMidCandidateKind. The object described by SelectedObjNum in SelectedObjectClass is skipped
' within its own kind, so it is never reported as its own candidate.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.math
Namespace FreePhotomasterPro.NET
Partial Module mObjectExt
    
    '候補となる座標を探してArrayStackに格納する
    Private Sub GetObjectArray(ByVal Index As Integer, ByVal MinPlusX As Single, ByVal X1 As Single, ByRef ObjectMidCandidateNum() As Integer, ByRef ObjectMidCandidateKind() As EnumObjectSelect, ByVal SelectedObjNum As Integer)
        Dim i As Integer
        Dim j, MaxNum, tmpInt As Integer
        Dim tmpObj As Object
        Dim tmpKind As EnumObjectSelect
        Dim tmpSingle As Single

        ' Row 0 of SelectedObjectClass gives the selected object's kind and row 1 its number
        ' within that kind; the pair is compared in each loop so that only that one object is
        ' excluded, while objects of other kinds with the same number are still tested.
        tmpKind = SelectedObjectClass(0, SelectedObjNum)
        tmpInt = SelectedObjectClass(1, SelectedObjNum)

        ' Any runtime error from here on, such as a missing collection key or an object without
        ' the property read, is skipped silently; the NaN reset and the clearing of tmpObj in each
        ' loop keep such a failure from producing a false match.
        On Error Resume Next

        ' The same j is passed to every SetDynamicArray call in all fourteen loops, so candidates
        ' of every kind end up in one shared pair of arrays, with number and kind at matching
        ' positions.
        j = -1

        'Rect    
        MaxNum = RectNum(Index)
        ' Items are fetched by the string keys "1" to "MaxNum"; when MaxNum is zero or less the
        ' loop body never runs and no Rect is considered.
        For i = 1 To MaxNum
            ' If reading the coordinate below fails, the assignment is skipped and tmpSingle stays
            ' NaN; NaN - X1 never equals MinPlusX, so the failed object is not added.
            tmpSingle = Single.NaN
            tmpObj = colRect(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_Rect Then
                ' The empty Then branch is the skip for the selected object itself; only other
                ' Rects reach the test.
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    ' The test is exact Single equality. With X1 = 10 and MinPlusX = 5, an object
                    ' at 15 matches and one at 14.9 does not. A match works reliably when MinPlusX
                    ' came from the same subtraction with the same X1, as in CalcMinPlusMaxMinusX.
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_Rect, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_Rect, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            ' Clearing tmpObj means that if the next lookup fails under Resume Next, the stale
            ' object from this pass is not reused; the late-bound property read on Nothing then
            ' fails instead, and tmpSingle stays NaN.
            tmpObj = Nothing
        Next i

        'Brackets
        MaxNum = BracketsNum(Index)
        ' Every remaining kind repeats the Rect pattern; only the collection, the count, the kind
        ' value and the property read change.
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colBrackets(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_Brackets Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_Brackets, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_Brackets, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'CurlyBrace
        MaxNum = CurlyBraceNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colCurlyBrace(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_CurlyBrace Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_CurlyBrace, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_CurlyBrace, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'LeftBracket
        MaxNum = LeftBracketNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colLeftBracket(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_LeftBracket Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_LeftBracket, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_LeftBracket, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'Line
        MaxNum = LineNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colLine(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_Line Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_Line, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_Line, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'Arrow
        MaxNum = ArrowNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colArrow(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_Arrow Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_Arrow, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_Arrow, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'Ellipse
        MaxNum = EllipseNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colEllipse(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_Ellipse Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_Ellipse, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_Ellipse, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'TateTextBox
        MaxNum = TateTextBoxNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colTateTextBox(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_TateTextBox Then
                If i = tmpInt Then
                Else
                    ' Text boxes are compared by PL rather than PX1; the same holds for
                    ' YokoTextBox and LineBalloon below.
                    tmpSingle = tmpObj.PL
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_TateTextBox, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PL
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_TateTextBox, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'YokoTextBox
        MaxNum = YokoTextBoxNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colYokoTextBox(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_YokoTextBox Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PL
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_YokoTextBox, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PL
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_YokoTextBox, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'ClipPic
        MaxNum = ClipPicNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colClipPic(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_ClipPic Then
                ' ClipPic uses PX1 like the shape kinds, so a clip picture and a Rect with the
                ' same value both match the same MinPlusX.
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_ClipPic, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_ClipPic, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'LineBalloon
        MaxNum = LineBalloonNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colLineBalloon(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_LineBalloon Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PL
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_LineBalloon, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PL
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_LineBalloon, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'Polygon
        MaxNum = PolygonNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colPolygon(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_Polygon Then
                If i = tmpInt Then
                Else
                    ' Polygons are compared by Rect_tlX instead of PX1 or PL.
                    tmpSingle = tmpObj.Rect_tlX
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_Polygon, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.Rect_tlX
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_Polygon, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'Pole
        MaxNum = PoleNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            ' Pole and Lead follow the PX1 form. Because they come last, their matches are the
            ' last to be passed to SetDynamicArray.
            tmpObj = colPole(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_Pole Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_Pole, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_Pole, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i

        'Lead
        MaxNum = LeadNum(Index)
        For i = 1 To MaxNum
            tmpSingle = Single.NaN
            tmpObj = colLead(Index)(CStr(i))
            If tmpKind = EnumObjectSelect.mm_Lead Then
                If i = tmpInt Then
                Else
                    tmpSingle = tmpObj.PX1
                    If tmpSingle - X1 = MinPlusX Then
                        SetDynamicArray(j, i, EnumObjectSelect.mm_Lead, ObjectMidCandidateNum, ObjectMidCandidateKind)
                    End If
                End If
            Else
                tmpSingle = tmpObj.PX1
                If tmpSingle - X1 = MinPlusX Then
                    SetDynamicArray(j, i, EnumObjectSelect.mm_Lead, ObjectMidCandidateNum, ObjectMidCandidateKind)
                End If
            End If
            tmpObj = Nothing
        Next i
    End Sub

    ''' <summary>
    ''' Updates the running minimum MinPlusX with the gap from X1 to X2; called once per object, it
    ''' leaves MinPlusX at the smallest gap to the right of X1. The caller must seed MinPlusX with a
    ''' value larger than any real gap. If MinPlusX is NaN, neither comparison is ever true and it
    ''' never changes.
    ''' </summary>
    Private Sub CalcMinPlusMaxMinusX(ByVal X2 As Single, ByVal X1 As Single, ByRef MinPlusX As Single, ByVal blnIncludeSelectedObject As Boolean)
        Dim DiffX As Single

        ' A negative DiffX means X2 lies left of X1; it never passes either branch, so only
        ' objects at or to the right of X1 count.
        DiffX = X2 - X1

        If blnIncludeSelectedObject = True Then
            ' With the flag set, a zero gap is accepted. With X1 = 10, MinPlusX = 8: X2 = 13 sets
            ' it to 3, then X2 = 10 sets it to 0, and after that nothing smaller than 0 can
            ' replace it.
            If DiffX >= 0 And DiffX < MinPlusX Then
                MinPlusX = DiffX
            End If
        Else
            ' Without the flag, a zero gap is rejected, so an object at the same x as X1 does not
            ' stop the search for the next object strictly to the right. With X1 = 10 and MinPlusX
            ' = 8, X2 = 10 leaves 8, and X2 = 12 sets it to 2.
            If DiffX > 0 And DiffX < MinPlusX Then
                MinPlusX = DiffX
            End If
        End If
    End Sub

End Module
End Namespace
