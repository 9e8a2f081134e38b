' Keeps the drawing-order values and the selection list of this form consistent across the
' per-index shape collections. DecrementZorder lowers by one every object Zorder above a given
' value and lowers that index's MaxZorder. ReArrangeSelectedObjectNum applies the same shift to
' the object numbers of one kind held in SelectedObjectClass. ObjectAllSelect, reached from the
' select-all menu item, rebuilds SelectedObjectClass as (kind, number) columns, marks every group
' and measure flag, then redraws and refreshes toolbar state. GetUnGroupedObjectArray reports
' which entries of emUnGroupObjectArray contain a given object as a member.
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form
#Region "Zorder"
    ''' <summary>
    ''' Each collection for the given Index is keyed by the strings "1" to its count, and its
    ''' members are late bound, so Zorder is read and written at run time. With OrderNum 2 and
    ''' objects at Zorder 1, 3 and 4, the result is 1, 2 and 3, and objects at or below OrderNum
    ''' keep their value. Group and measure collections are not visited.
    ''' </summary>
    Public Sub DecrementZorder(ByVal Index As Integer, ByVal OrderNum As Integer)
        ' Any error, such as a failed lookup or a missing Zorder member, is skipped and execution
        ' continues at the next statement.
        On Error Resume Next
        Dim J As Integer
        Dim varObj As Object
        J = mRectObject.RectNum(Index)
        For i = 1 To J
            varObj = mRectObject.colRect(Index).Item(CStr(i))
            ' Skips keys that returned no object, so the rest of the numbered sequence is still
            ' processed.
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            ' Clearing here matters under Resume Next. If the next lookup raises an error, that
            ' assignment is skipped, so varObj stays Nothing and is skipped. Otherwise it would
            ' still hold this object, which would then be decremented a second time.
            varObj = Nothing
        Next
        ' The same lookup-and-lower pass repeats for each remaining kind, in the same pattern and
        ' with the same clearing of varObj.
        J = mBracketsObject.BracketsNum(Index)
        For i = 1 To J
            varObj = mBracketsObject.colBrackets(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next
        J = mCurlyBraceObject.CurlyBraceNum(Index)
        For i = 1 To J
            varObj = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next
        J = mLeftBracketObject.LeftBracketNum(Index)
        For i = 1 To J
            varObj = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next
        J = mLineObject.LineNum(Index)
        For i = 1 To J
            varObj = mLineObject.colLine(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next
        J = mArrowObject.ArrowNum(Index)
        For i = 1 To J
            varObj = mArrowObject.colArrow(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next

        J = mEllipseObject.EllipseNum(Index)
        For i = 1 To J
            varObj = mEllipseObject.colEllipse(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next

        J = mTateTextBoxObject.TateTextBoxNum(Index)
        For i = 1 To J
            varObj = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next

        J = mYokoTextBoxObject.YokoTextBoxNum(Index)
        For i = 1 To J
            varObj = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next

        J = mLineBalloonObject.LineBalloonNum(Index)
        For i = 1 To J
            varObj = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next

        J = mClipPicObject.ClipPicNum(Index)
        For i = 1 To J
            varObj = mClipPicObject.colClipPic(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next

        J = mPolygonObject.PolygonNum(Index)
        For i = 1 To J
            varObj = mPolygonObject.colPolygon(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next

        J = mPoleObject.PoleNum(Index)
        For i = 1 To J
            varObj = mPoleObject.colPole(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next

        J = mLeadObject.LeadNum(Index)
        For i = 1 To J
            varObj = mLeadObject.colLead(Index).Item(CStr(i))
            If varObj Is Nothing Then Continue For
            If varObj.Zorder > OrderNum Then
                varObj.Zorder = varObj.Zorder - 1
            End If
            varObj = Nothing
        Next

        ' MaxZorder drops by one unconditionally, even when no object had a Zorder above OrderNum;
        ' for example, 4 becomes 3.
        mObjectCommon.MaxZorder(Index) = mObjectCommon.MaxZorder(Index) - 1

    End Sub

#End Region
#Region "選択式ルーチン"
    ''' <summary>
    ''' Row 0 of SelectedObjectClass holds the object kind and row 1 its number within that kind.
    ''' Only entries of objType with a number above k are lowered. With k 3, selected rectangles 2
    ''' and 5 become 2 and 4, and other kinds are untouched.
    ''' </summary>
    Private Sub ReArrangeSelectedObjectNum(ByVal objType As EnumObjectSelect, ByVal k As Integer)
        ' Snapshot of row 1, so each comparison uses the numbers as they were before any decrement
        ' in this call.
        Dim tmpZorderA(cDrawPicture.GetUbound(SelectedObjectClass, 1)) As Integer
        Dim EnumSelect As EnumObjectSelect
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            tmpZorderA(i) = SelectedObjectClass(1, i)
        Next i
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            EnumSelect = SelectedObjectClass(0, i)
            If objType = EnumSelect Then
                If tmpZorderA(i) > k Then
                    SelectedObjectClass(1, i) = SelectedObjectClass(1, i) - 1
                End If
            End If
        Next i
    End Sub
#End Region
    Private Sub mnuAllObjectSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllObjectSelect.Click
        ObjectAllSelect()
    End Sub
    ''' <summary>
    ''' Columns are appended in a fixed kind order, rectangles first and leads last, with numbers 1
    ''' to each kind's count. Two rectangles and one line yield (Rect,1), (Rect,2), (Line,1).
    ''' </summary>
    Private Sub ObjectAllSelect()
        Dim J As Integer
        Dim SelectNum As Integer
        Dim Index As Integer
        Dim i As Integer

        Index = GetSelectedIndex()
        ' Starting at -1 makes the first increment land on column 0.
        SelectNum = -1
        ' Clears the previous selection before the list is rebuilt, so no earlier entries survive
        ' alongside the new ones.
        EraseSelectedObjectClass()
        J = mRectObject.RectNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ' Only the last dimension can be resized with Preserve. That is why entries grow along
            ' the second index while the first stays fixed at 0 to 1.
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectRect
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mBracketsObject.BracketsNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectBrackets
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mCurlyBraceObject.CurlyBraceNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectCurlyBrace
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mLeftBracketObject.LeftBracketNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectLeftBracket
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mLineObject.LineNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectLine
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mArrowObject.ArrowNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectArrow
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mEllipseObject.EllipseNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectEllipse
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mTateTextBoxObject.TateTextBoxNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectTateTextBox
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mYokoTextBoxObject.YokoTextBoxNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectYokoTextBox
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mLineBalloonObject.LineBalloonNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectLineBalloon
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mClipPicObject.ClipPicNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectClipPic
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mPolygonObject.PolygonNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectPolygon
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mPoleObject.PoleNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectPole
            SelectedObjectClass(1, SelectNum) = i
        Next
        J = mGroupObject.GroupNum(Index)
        ' Groups and measures are not put into SelectedObjectClass. Instead, each gets one Boolean
        ' flag per item, all set True. A count of 0 gives ReDim to -1, which is an empty array.
        ReDim m_FlagGroupSelected(J - 1)
        For i = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected, 0)
            m_FlagGroupSelected(i) = True
        Next
        J = mMeasureObject.MeasureNum(Index)
        ReDim m_FlagMeasureSelected(J - 1)
        For i = 0 To cDrawPicture.GetUbound(m_FlagMeasureSelected, 0)
            m_FlagMeasureSelected(i) = True
        Next
        ' Leads are appended after the group and measure flags are set, so they occupy the final
        ' columns of the list.
        J = mLeadObject.LeadNum(Index)
        For i = 1 To J
            SelectNum = SelectNum + 1
            ReDim Preserve SelectedObjectClass(1, SelectNum)
            SelectedObjectClass(0, SelectNum) = EnumObjectSelect.mc_ObjectLead
            SelectedObjectClass(1, SelectNum) = i
        Next
        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
        ' Redraws, then refreshes the format and grouping buttons, so both follow the rebuilt
        ' selection and flags.
        DrawAutoShape(Nothing)
        ToolBarFormatButtonsEnabledChange()
        SetGroupingButton()
    End Sub
    ''' <summary>
    ''' Scans emUnGroupObjectArray from its last entry down to 0, skipping empty slots. It appends
    ''' the position J of each group that has a member with the given type and number, so results
    ''' come out in descending order. Exit For stops after the first matching member, so each group
    ''' appears at most once. When nothing matches, GroupedIndexArray is never resized and keeps
    ''' whatever the caller passed in.
    ''' </summary>
    Private Sub GetUnGroupedObjectArray(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer, ByRef GroupedIndexArray() As Integer)
        Dim wkGroupObject As cGroup
        Dim index As Integer
        Dim J As Integer
        Dim k As Integer
        Dim i As Integer

        index = GetSelectedIndex()
        k = -1
        For J = cDrawPicture.GetUbound(emUnGroupObjectArray, 0) To 0 Step -1
            wkGroupObject = emUnGroupObjectArray(J)
            If wkGroupObject Is Nothing = False Then
                With wkGroupObject
                    For i = 0 To .MemberNum - 1
                        ' Both type and number must match; a member of the same kind but a
                        ' different number does not count.
                        If .MemberObjectType(i) = ObjType And _
                            .MemberObjNum(i) = ObjNum Then
                            k = k + 1
                            ' Grows the ByRef array by one per match; k starting at -1 places the
                            ' first match at element 0.
                            ReDim Preserve GroupedIndexArray(k)
                            GroupedIndexArray(k) = J
                            Exit For
                        End If
                    Next
                End With
                wkGroupObject = Nothing
            End If
        Next
    End Sub

End Class
End Namespace
