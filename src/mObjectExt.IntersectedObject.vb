' Moves a selected drawing object beneath the objects related to it, and collects candidate
' objects from every object kind on one picture. MoveToBottomMostZorder gets its candidates from
' GetObjectByZorder and finds their lowest Zorder. It gives that value to the selected object and
' raises each candidate by one. GetIntersectedObject instead walks fourteen per-kind collections,
' passing each object except the selected one to CheckIntersected along with the candidate arrays.
' Option Strict Off is needed because objects are held as Object, so Zorder is read and written
' through late binding.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Reflection

Namespace FreePhotomasterPro.NET
Partial Module mObjectExt

    ''' <summary>
    ''' Puts the object selected in column SelectedObjNum of picture Index below every candidate
    ''' GetObjectByZorder returns, by taking their lowest Zorder and shifting all of them up by one.
    ''' </summary>
    Public Sub MoveToBottomMostZorder(ByVal Index As Integer, ByVal SelectedObjNum As Integer)

        Dim i As Integer
        Dim TempZorder As Integer
        Dim TempObj As Object
        Dim ObjectCandidateNum As Integer()
        Dim ObjectCandidateKind() As EnumObjectSelect
        Dim SelectedObj As Object

        ObjectCandidateNum = Nothing
        ObjectCandidateKind = Nothing

        ' The selected object is resolved before the Try block, so a failure here is not swallowed
        ' by the handler below.
        SelectedObj = GetSelectedObjectClass(Index, SelectedObjNum)

        ' Any exception in the search or the reassignment is caught and ignored. Zorder values
        ' already written before the failure are kept, so the picture can end up partly reordered.
        Try
            ' The False argument and SelectedObjNum are handed through unchanged; the two arrays
            ' come back in parallel, with entry i giving an object number and its kind.
            GetObjectByZorder(Index, ObjectCandidateNum, ObjectCandidateKind, False, SelectedObjNum)

            ' The minimum search is seeded with InValidValue, so only a candidate Zorder below
            ' that sentinel can replace it.
            TempZorder = InValidValue
            For i = 0 To cDrawPicture.GetUbound(ObjectCandidateNum, 0)
                ' Candidates that GetIndicatedObject cannot resolve come back as Nothing and are
                ' skipped in both passes, so they neither set the minimum nor get shifted.
                TempObj = GetIndicatedObject(Index, ObjectCandidateNum(i), ObjectCandidateKind(i))
                If Not TempObj Is Nothing Then
                    ' Example: candidates with Zorder 5, 3 and 7 leave TempZorder at 3 after the
                    ' loop.
                    If TempObj.Zorder < TempZorder Then
                        TempZorder = TempObj.Zorder
                    End If
                    TempObj = Nothing
                End If
            Next i

            ' If no candidate lowered the sentinel, for example because the list held only
            ' unresolvable entries, no Zorder is changed at all.
            If TempZorder <> InValidValue Then
                ' The selected object takes the old minimum, which ties it with the lowest
                ' candidate until the next loop moves the candidates.
                SelectedObj.Zorder = TempZorder
                For i = 0 To cDrawPicture.GetUbound(ObjectCandidateNum, 0)
                    TempObj = GetIndicatedObject(Index, ObjectCandidateNum(i), ObjectCandidateKind(i))
                    If Not TempObj Is Nothing Then
                        ' Every resolved candidate moves up by one, so with 5, 3 and 7 the
                        ' candidates become 6, 4 and 8 while the selected object holds 3 and sits
                        ' alone at the bottom.
                        TempObj.Zorder += 1
                        TempObj = Nothing
                    End If
                Next i
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Visits every object of every kind on picture Index and passes each one, except the selected
    ''' object itself, to CheckIntersected. The caller's candidate arrays are passed ByRef at every
    ''' call.
    ''' </summary>
    Private Sub GetIntersectedObject(ByVal Index As Integer, ByRef ObjectCandidateNum As Integer(), ByRef ObjectCandidateKind() As EnumObjectSelect, ByVal SelectedObjNum As Integer)

        Dim i As Integer
        Dim ZOrder As Integer
        Dim TempObj As Object
        Dim SelectedKind As EnumObjectSelect
        Dim SelectedNum As Integer
        Dim ObjectNum As Integer

        ' NoZorder is the starting value for the ZOrder variable. That same variable goes to every
        ' CheckIntersected call across all kinds and is never reset between them.
        Const NoZorder As Integer = -1

        ' SelectedObjectClass stores the selected object's kind in row 0 and its number within
        ' that kind in row 1 of column SelectedObjNum.
        SelectedKind = SelectedObjectClass(0, SelectedObjNum)
        SelectedNum = SelectedObjectClass(1, SelectedObjNum)

        ZOrder = NoZorder

        ' Each kind keeps a count per picture and a Collection keyed by the strings "1" to that
        ' count. A count of zero skips the loop, while a missing key would make Item throw, and
        ' nothing here catches it.
        ObjectNum = mRectObject.RectNum(Index)
        For i = 1 To ObjectNum
            TempObj = mRectObject.colRect(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_Rect Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_Rect, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_Rect, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            ' Clearing TempObj releases the late-bound reference before the next key is looked up;
            ' the same pattern ends every loop below.
            TempObj = Nothing
        Next i

        ' The remaining blocks repeat the rectangle pattern for one kind each, always passing the
        ' kind's own enum value so that candidates are recorded with the right kind.
        ObjectNum = mBracketsObject.BracketsNum(Index)
        For i = 1 To ObjectNum
            TempObj = mBracketsObject.colBrackets(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_Brackets Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_Brackets, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_Brackets, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ObjectNum = mCurlyBraceObject.CurlyBraceNum(Index)
        For i = 1 To ObjectNum
            TempObj = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_CurlyBrace Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_CurlyBrace, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_CurlyBrace, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ObjectNum = mLeftBracketObject.LeftBracketNum(Index)
        For i = 1 To ObjectNum
            TempObj = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_LeftBracket Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_LeftBracket, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_LeftBracket, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ' Lines follow the four bracket-style kinds. The kinds are visited in a fixed order, so
        ' candidates reach CheckIntersected grouped by kind in this order.
        ObjectNum = mLineObject.LineNum(Index)
        For i = 1 To ObjectNum
            TempObj = mLineObject.colLine(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_Line Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_Line, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_Line, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ObjectNum = mArrowObject.ArrowNum(Index)
        For i = 1 To ObjectNum
            TempObj = mArrowObject.colArrow(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_Arrow Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_Arrow, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_Arrow, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ObjectNum = mEllipseObject.EllipseNum(Index)
        For i = 1 To ObjectNum
            TempObj = mEllipseObject.colEllipse(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_Ellipse Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_Ellipse, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_Ellipse, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ' TateTextBox and YokoTextBox are separate kinds with separate counts and collections.
        ' Each is matched only against its own enum value when the self-skip is decided.
        ObjectNum = mTateTextBoxObject.TateTextBoxNum(Index)
        For i = 1 To ObjectNum
            TempObj = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_TateTextBox Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_TateTextBox, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_TateTextBox, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ObjectNum = mYokoTextBoxObject.YokoTextBoxNum(Index)
        For i = 1 To ObjectNum
            TempObj = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_YokoTextBox Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_YokoTextBox, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_YokoTextBox, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ObjectNum = mLineBalloonObject.LineBalloonNum(Index)
        For i = 1 To ObjectNum
            TempObj = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_LineBalloon Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_LineBalloon, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_LineBalloon, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ' ClipPic objects are visited through the same late-bound Object path as shapes.
        ' CheckIntersected therefore receives them without any type distinction beyond the kind
        ' value.
        ObjectNum = mClipPicObject.ClipPicNum(Index)
        For i = 1 To ObjectNum
            TempObj = mClipPicObject.colClipPic(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_ClipPic Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_ClipPic, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_ClipPic, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ObjectNum = mPolygonObject.PolygonNum(Index)
        For i = 1 To ObjectNum
            TempObj = mPolygonObject.colPolygon(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_Polygon Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_Polygon, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_Polygon, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ObjectNum = mPoleObject.PoleNum(Index)
        For i = 1 To ObjectNum
            TempObj = mPoleObject.colPole(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_Pole Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_Pole, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_Pole, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

        ' Lead is the last kind visited, so its objects are the final ones handed to
        ' CheckIntersected before the arrays return to the caller.
        ObjectNum = mLeadObject.LeadNum(Index)
        For i = 1 To ObjectNum
            TempObj = mLeadObject.colLead(Index).Item(CStr(i))
            If SelectedKind = EnumObjectSelect.mm_Lead Then
                If i <> SelectedNum Then
                    CheckIntersected(TempObj, i, EnumObjectSelect.mm_Lead, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
                End If
            Else
                CheckIntersected(TempObj, i, EnumObjectSelect.mm_Lead, ZOrder, ObjectCandidateNum, ObjectCandidateKind, Index, SelectedObjNum)
            End If
            TempObj = Nothing
        Next i

    End Sub

End Module
End Namespace
