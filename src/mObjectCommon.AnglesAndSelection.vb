' Angle and line-extension geometry helpers, plus the code that registers measure and group
' objects and widens the current selection to cover them. Shapes are fetched by type and number
' through GetObjectClass from per-Index collections keyed by the number's string. The shared
' selection table SelectedObjectClass holds the type in row 0 and the object number in row 1 of
' each column. m_FlagGroupSelected and m_FlagMeasureSelected are indexed by object number minus
' one and grow with ReDim Preserve on demand. SetFlagGroupSelected must run before
' SetFlagMeasureSelected, because the first appends group members to the selection that the second
' scans.
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon

    ''' <summary>
    ''' Returns the direction in radians of the vector from (XX2,YY2) to (XX3,YY3), ranging from
    ''' -Pi/2 up to but not including 3Pi/2. For example, from (0,0) to (-1,1) gives Atan(-1)+Pi =
    ''' 3Pi/4.
    ''' </summary>
    Public Function GetLeadAngle(ByVal XX2 As Single, ByVal YY2 As Single, ByVal XX3 As Single, ByVal YY3 As Single) As Double
        Dim XX As Single, YY As Single
        XX = XX3 - XX2
        YY = YY3 - YY2
        ' A zero X difference is handled apart because YY/XX would divide by zero.
        If XX <> 0 Then
            If XX > 0 Then
                GetLeadAngle = Math.Atan(YY / XX)
            Else
                ' For leftward vectors Atan alone would point the opposite way, so adding Pi moves
                ' the result into the second or third quadrant.
                GetLeadAngle = Math.Atan(YY / XX) + Math.PI
            End If
        ElseIf XX = 0 Then
            ' A vertical vector points up for positive YY and down otherwise; identical points
            ' therefore give -Pi/2.
            If YY > 0 Then
                GetLeadAngle = Math.PI / 2
            Else
                GetLeadAngle = -Math.PI / 2
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the slope angle of the line through both points, between -Pi/2 and Pi/2, and it is
    ''' the same whichever point comes first. A first point at the origin gives 0 without looking at
    ''' the second point. For example, (4,1) and (2,3) give Atan(-2/2) = -Pi/4. The work is done in
    ''' a Single, so the result has Single precision.
    ''' </summary>
    Public Function GetDiagonalAngle(ByVal XX2 As Single, ByVal YY2 As Single, ByVal XX3 As Single, ByVal YY3 As Single) As Double
        Dim Angle As Single
        If XX2 = 0 And YY2 = 0 Then
            GetDiagonalAngle = 0
        Else
            If XX2 <> XX3 Then
                ' Swapping both differences' signs leaves the quotient unchanged, which is why the
                ' point order does not matter.
                Angle = Math.Atan((YY2 - YY3) / (XX2 - XX3))
            Else
                '0000424: Error !divided by zero occurs while clicking any autoshape and drag it on any pic
                'XX2=XX3 means the horizontal degree is same ,in other word,verticaly line.
                'The avail degree is just a little less than Pi/2 or -Pi/2 to Pi/2.0 or a little more than -Pi/2. 
                'so, we can give any value less than Pi/2 and more than -Pi/2 to Angle variable to avoid this error.
                Angle = Math.PI / 2

            End If
            GetDiagonalAngle = Angle
        End If
    End Function


    '//// For Lead
    '/////
    Public Function GetVectorAngle(ByVal X1 As Single, ByVal Y1 As Single) As Single
        Dim XX As Single, YY As Single
        Dim Angle As Single
        ' The zero vector gives 0. Any other vector is mapped quadrant by quadrant into 0 up to
        ' 2Pi, except a vector pointing straight down, which gives -Pi/2. For example, (1,-1)
        ' reaches the last branch: 2Pi - Atan(1) = 7Pi/4.
        If X1 = 0 And Y1 = 0 Then
            GetVectorAngle = 0
        Else

            XX = X1
            YY = Y1
            If XX = 0 Then
                If YY > 0 Then
                    Angle = Math.PI / 2
                Else
                    Angle = -Math.PI / 2
                End If
            ElseIf XX > 0 And YY >= 0 Then
                Angle = Math.Atan(YY / XX)
            ElseIf XX < 0 And YY >= 0 Then
                '// origin of math function tan , we must arctan(-YY/-XX) 
                Angle = Math.PI - Math.Atan(YY / -XX)
            ElseIf XX < 0 And YY <= 0 Then
                '// origin of math function tan , we must arctan(-YY/-XX) 
                Angle = Math.PI + Math.Atan(-YY / -XX)
            Else
                ' Only XX > 0 with YY < 0 remains here, which is the fourth quadrant, so the angle
                ' is measured back from 2Pi.
                Angle = Math.PI * 2 - Math.Atan(-YY / XX)
            End If
            GetVectorAngle = Angle
        End If

    End Function

    ''' <summary>
    ''' Moves the start point (SnX,SnY), passed ByRef, further along the direction from (EnX,EnY)
    ''' toward it by ExtendLength, so a negative length pulls it back. For example, Sn=(3,4),
    ''' En=(0,0) and ExtendLength 5 give a unit vector of (0.6,0.8) and a new start of (6,8). The
    ''' two points must differ, or L1 is zero.
    ''' </summary>
    Public Sub GetSubLineEndXY(ByRef SnX As Single, ByRef SnY As Single, ByVal EnX As Single, ByVal EnY As Single, ByVal ExtendLength As Single)
        Dim L1 As Single, U1 As Single, U2 As Single
        Dim XX As Single, YY As Single
        XX = SnX - EnX
        YY = SnY - EnY
        ' L1 is the current segment length, used to normalise the direction to a unit vector.
        L1 = Math.Sqrt(XX * XX + YY * YY)
        U1 = XX / L1
        U2 = YY / L1

        ' Only the start point changes; the end point is passed ByVal and is never written.
        SnX = SnX + U1 * ExtendLength
        SnY = SnY + U2 * ExtendLength
    End Sub

    ''' <summary>
    ''' Binds the member shapes in GroupMemberClass (type in row 0, number in row 1) to measure
    ''' objNum, then records the member numbers in objClass, marks the measure as selected and
    ''' reserves undo on the active editing form.
    ''' </summary>
    Public Sub RegMeasureClass(ByVal Index As Integer, ByVal objClass As cMeasure, ByVal objNum As Integer, ByVal GroupMemberClass(,) As Integer)
        Dim objItem As Object
        Dim i As Integer, j As Integer
        ' Each member that exists gets FlagMeasured and its owning measure number; missing members
        ' are skipped.
        For i = 0 To cDrawPicture.GetUbound(GroupMemberClass, 1)
            objItem = GetObjectClass(Index, GroupMemberClass(0, i), GroupMemberClass(1, i))

            If objItem Is Nothing Then
            Else
                objItem.FlagMeasured = True
                objItem.MeasureObjNum = objNum
            End If
        Next
        With objClass
            For i = 0 To cDrawPicture.GetUbound(GroupMemberClass, 1)
                ' Only lines and arrows are stored in the measure. Each one goes into the slot
                ' given by the current LineNum or ArrowNum count; other member types are ignored
                ' here.
                If GroupMemberClass(0, i) = EnumObjectSelect.mm_Line Then
                    j = .LineNum
                    .LineObjNum(j) = GroupMemberClass(1, i)
                ElseIf GroupMemberClass(0, i) = EnumObjectSelect.mm_Arrow Then
                    j = .ArrowNum
                    .ArrowObjNum(j) = GroupMemberClass(1, i)
                End If
            Next
        End With

        ' Measure numbers start at 1, so measure n uses flag slot n-1. The flag array grows only
        ' when that slot lies past its current bound.
        If (objNum - 1) > cDrawPicture.GetUbound(m_FlagMeasureSelected, 0) Then
            ReDim Preserve m_FlagMeasureSelected(objNum - 1)
        End If

        m_FlagMeasureSelected(objNum - 1) = True

        ' CommentInfo takes precedence when both editors are shown. Unlike GetDrawForm, this check
        ' does not consider the background-board form.
        If cAlbum1.IsFormShown("CommentInfo") Then
            CommentInfo.ReserveReDoUnDoCommentInfoAutoShape()
        ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
            frmThumbNailPicEdit.ReserveReDoUnDoCommentInfoAutoShape()
        End If


    End Sub

    ''' <summary>
    ''' Registers group objNum the same way as a measure: it flags the members, copies their type
    ''' and number pairs, stores their combined bounding box as PX1..PY2 and marks the group
    ''' selected.
    ''' </summary>
    Public Sub RegGroupClass(ByVal Index As Integer, ByVal objClass As cGroup, ByVal objNum As Integer, ByVal GroupMemberClass(,) As Integer)
        Dim objItem As Object
        Dim i As Integer
        Dim rectf As RectangleF

        ' A group made while the background-board drawing form is open is tagged so it belongs to
        ' that board.
        If IsfrmBKBoardAutoShapeDrawShown() Then
            objClass.FlagBKBoard = True
        End If

        For i = 0 To cDrawPicture.GetUbound(GroupMemberClass, 1)
            objItem = GetObjectClass(Index, GroupMemberClass(0, i), GroupMemberClass(1, i))

            If objItem Is Nothing Then
            Else
                objItem.FlagGrouped = True
                objItem.GroupObjNum = objNum
            End If
        Next
        With objClass
            ' MemberClass and MemberObjNum are filled column by column, so member i keeps the same
            ' position as in GroupMemberClass.
            For i = 0 To cDrawPicture.GetUbound(GroupMemberClass, 1)
                .MemberClass(i) = GroupMemberClass(0, i)
                .MemberObjNum(i) = GroupMemberClass(1, i)
            Next i
        End With
        ' The rectangle must be computed after the members are registered, because GetGroupRectF
        ' reads their current coordinates.
        rectf = GetGroupRectF(Index, GroupMemberClass)
        With objClass
            .PX1 = rectf.Left
            .PY1 = rectf.Top
            .PX2 = rectf.Right
            .PY2 = rectf.Bottom

        End With
        If (objNum - 1) > cDrawPicture.GetUbound(m_FlagGroupSelected, 0) Then
            ReDim Preserve m_FlagGroupSelected(objNum - 1)
        End If
        m_FlagGroupSelected(objNum - 1) = True


    End Sub


    ''' <summary>
    ''' Returns the bounding rectangle of all members found. The result starts from sentinel
    ''' extremes, so if no member is found it comes back with MinX and MinY at 100000 and a negative
    ''' width and height.
    ''' </summary>
    Public Function GetGroupRectF(ByVal Index As Integer, ByVal GroupMemberClass(,) As Integer) As RectangleF
        Dim objItem As Object
        Dim i As Integer, objNum As Integer
        Dim objType As EnumObjectSelect
        Dim MaxX, MinX, MaxY, MinY As Single

        ' The sentinels assume shape coordinates stay below 100000, and that the maximum X and Y
        ' are at least -1.
        MinX = 100000
        MinY = 100000
        MaxX = -1
        MaxY = -1
        For i = 0 To cDrawPicture.GetUbound(GroupMemberClass, 1)
            objType = GroupMemberClass(0, i)
            objNum = GroupMemberClass(1, i)
            objItem = GetObjectClass(Index, objType, objNum)

            If objItem Is Nothing Then
            Else
                Select Case objType
                    ' Box-like shapes are measured from their left, top, width and height. For
                    ' example, PL=30, pT=0, pW=40 and pH=10 extend the box to X 30..70 and Y
                    ' 0..10.
                    Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon, EnumObjectSelect.mm_Lead
                        If objItem.PL < MinX Then
                            MinX = objItem.PL
                        End If
                        If objItem.pT < MinY Then
                            MinY = objItem.pT
                        End If
                        If objItem.PL + objItem.pW > MaxX Then
                            MaxX = objItem.PL + objItem.pW
                        End If
                        If objItem.pT + objItem.pH > MaxY Then
                            MaxY = objItem.pT + objItem.pH
                        End If
                    ' Two-point shapes may have their endpoints in either order, so both points
                    ' are tested against both the minimum and the maximum. Combining
                    ' (10,20)-(50,5) with the text box example gives RectangleF(10,0,60,20).
                    Case EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Line, _
                         EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket, EnumObjectSelect.mm_ClipPic, _
                         EnumObjectSelect.mm_Pole
                        If objItem.PX1 < MinX Then
                            MinX = objItem.PX1
                        End If
                        If objItem.PY1 < MinY Then
                            MinY = objItem.PY1
                        End If
                        If objItem.PX2 < MinX Then
                            MinX = objItem.PX2
                        End If
                        If objItem.PY2 < MinY Then
                            MinY = objItem.PY2
                        End If
                        If objItem.PX1 > MaxX Then
                            MaxX = objItem.PX1
                        End If
                        If objItem.PY1 > MaxY Then
                            MaxY = objItem.PY1
                        End If
                        If objItem.PX2 > MaxX Then
                            MaxX = objItem.PX2
                        End If
                        If objItem.PY2 > MaxY Then
                            MaxY = objItem.PY2
                        End If
                    ' Polygons report their own top-left and bottom-right corners, so each corner
                    ' is compared against one side only. Types that are not listed, such as
                    ' mm_AddLine, add nothing to the box.
                    Case EnumObjectSelect.mm_Polygon
                        Dim pt As Vector2f = objItem.Rect_tl
                        Dim rect_br As Vector2f = objItem.Rect_br

                        If pt.x < MinX Then
                            MinX = pt.x
                        End If
                        If pt.y < MinY Then
                            MinY = pt.y
                        End If

                        If rect_br.x > MaxX Then
                            MaxX = rect_br.x
                        End If
                        If rect_br.y > MaxY Then
                            MaxY = rect_br.y
                        End If
                End Select
            End If
        Next

        ' The corners are turned into a RectangleF built from position plus width and height.
        Return New RectangleF(MinX, MinY, MaxX - MinX, MaxY - MinY)

    End Function


    ''' <summary>
    ''' Looks up a shape by type and number in the per-Index collection for that type, using the
    ''' number as a string key. Numbers of zero or less, and types without a case, return Nothing.
    ''' </summary>
    Public Function GetObjectClass(ByVal Index As Integer, ByVal objType As EnumObjectSelect, ByVal objNum As Integer) As Object
        Dim capa As Object
        capa = Nothing

        If objNum <= 0 Then
            GetObjectClass = Nothing
            Exit Function
        End If
        Select Case objType
            Case EnumObjectSelect.mm_YokoTextBox
                capa = colYokoTextBox(Index)(objNum.ToString)
            Case EnumObjectSelect.mm_TateTextBox
                capa = colTateTextBox(Index)(objNum.ToString)

            Case EnumObjectSelect.mm_Arrow
                capa = colArrow(Index)(objNum.ToString)
            Case EnumObjectSelect.mm_Ellipse
                capa = colEllipse(Index)(objNum.ToString)
            Case EnumObjectSelect.mm_Rect
                capa = colRect(Index)(objNum.ToString)
            Case EnumObjectSelect.mm_Line
                capa = colLine(Index)(objNum.ToString)

            Case EnumObjectSelect.mm_Brackets
                capa = colBrackets(Index)(objNum.ToString)

            Case EnumObjectSelect.mm_CurlyBrace
                capa = colCurlyBrace(Index)(objNum.ToString)

            Case EnumObjectSelect.mm_LeftBracket
                capa = colLeftBracket(Index)(objNum.ToString)
            Case EnumObjectSelect.mm_ClipPic
                capa = colClipPic(Index)(objNum.ToString)

            Case EnumObjectSelect.mm_LineBalloon
                capa = colLineBalloon(Index)(objNum.ToString)


            Case EnumObjectSelect.mm_Polygon
                capa = colPolygon(Index)(objNum.ToString)

            Case EnumObjectSelect.mm_Pole
                capa = colPole(Index)(objNum.ToString)

            Case EnumObjectSelect.mm_Lead
                capa = colLead(Index)(objNum.ToString)

            Case EnumObjectSelect.mm_AddLine
                capa = colAddLine(Index)(objNum.ToString)
        End Select
        GetObjectClass = capa
    End Function

    ''' <summary>
    ''' The order matters: group expansion adds members to SelectedObjectClass, and the measure pass
    ''' then sees those added lines and arrows.
    ''' </summary>
    Public Sub SetFlagGroup_MeasureSelected(ByVal Index)
        SetFlagGroupSelected(Index)
        SetFlagMeasureSelected(Index)
    End Sub
    ''' <summary>
    ''' For each selected shape that belongs to a group, selects the whole group once and appends
    ''' every member that is not yet in SelectedObjectClass.
    ''' </summary>
    Public Sub SetFlagGroupSelected(ByVal Index As Integer)
        Dim objItem As Object
        Dim i As Integer, GroupObjNum As Integer
        Dim objGroup As cGroup

        ' The For limit is evaluated only once, so members appended during this loop are not
        ' themselves checked for other groups in the same pass.
        For i = 0 To cDrawPicture.GetUbound(Mobjectcommon.SelectedObjectClass, 1)
            objItem = GetSelectedObjectClass(Index, i)

            If objItem Is Nothing Then
            Else
                If objItem.FlagGrouped Then
                    GroupObjNum = objItem.GroupObjNum
                    If (GroupObjNum - 1) > cDrawPicture.GetUbound(m_FlagGroupSelected, 0) Then
                        ReDim Preserve m_FlagGroupSelected(GroupObjNum - 1)
                    End If
                    ' The group flag doubles as an already-expanded guard, so each group's members
                    ' are appended at most once.
                    If m_FlagGroupSelected(GroupObjNum - 1) Then
                    Else
                        m_FlagGroupSelected(GroupObjNum - 1) = True
                        objGroup = colGroup(Index)(GroupObjNum.ToString)
                        If objGroup Is Nothing Then
                        Else
                            '0000448: When grouped some autoshapes, if a text is selected, to prevent Selection Out of Range occurring. 
                            SelectGroupAllMember(objGroup)
                        End If
                    End If
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Appends every member of the clip picture's background board to SelectedObjectClass. Nothing
    ''' checks whether a pair is already present, so repeated calls add duplicate columns.
    ''' </summary>
    Public Sub SetFlagBKBoardSelected(ByVal objClass As cClipPic)
        Dim objBK As cBKBoard
        If objClass Is Nothing Then Exit Sub

        objBK = objClass.m_cBKBoard

        If objBK Is Nothing Then
        Else
            Dim i As Integer
            Dim objNum As Integer
            With objBK
                ' ReDim Preserve may only resize the last dimension, which is why the selection
                ' table keeps members in columns and grows one column per member.
                For i = 0 To .MemberNum - 1
                    objNum = cDrawPicture.GetUbound(Mobjectcommon.SelectedObjectClass, 1)
                    ReDim Preserve Mobjectcommon.SelectedObjectClass(1, objNum + 1)
                    Mobjectcommon.SelectedObjectClass(0, objNum + 1) = .MemberClass(i)
                    Mobjectcommon.SelectedObjectClass(1, objNum + 1) = .MemberObjNum(i)
                Next i


            End With
        End If


    End Sub
    ''' <summary>
    ''' Returns True only when every arrow and line the measure lists exists and is grouped. A
    ''' measure with no members returns True.
    ''' </summary>
    Public Function IsAllMeasureMemberGrouped(ByVal Index As Integer, ByVal MeasureObject As cMeasure) As Boolean
        Dim objArrow As cLine
        Dim objLine As cLine
        Dim i As Integer
        Dim objNum As Integer

        objNum = MeasureObject.ArrowNum
        ' The member arrays are zero-based while the loop counts from 1, hence the i - 1 index.
        For i = 1 To objNum
            objArrow = colArrow(Index)(MeasureObject.ArrowObjNum(i - 1).ToString)
            If objArrow Is Nothing Then
                Return False
            End If
            If objArrow.FlagGrouped Then
            Else
                Return False
            End If
        Next i
        objNum = MeasureObject.LineNum
        For i = 1 To objNum
            objLine = colLine(Index)(MeasureObject.LineObjNum(i - 1).ToString)
            If objLine Is Nothing Then
                Return False
            End If
            If objLine.FlagGrouped Then
            Else
                Return False
            End If
        Next i
        Return True

    End Function

    ''' <summary>
    ''' Recomputes which measures count as selected, based on the selected lines and arrows. It then
    ''' sets SelectedMeasureClass when exactly one measure flag is set, and clears it otherwise.
    ''' </summary>
    Public Sub SetFlagMeasureSelected(ByVal Index As Integer)
        Dim objItem As Object
        Dim i As Integer
        Dim objControl As Integer
        Dim objMeasure As cMeasure
        Dim MeasureFlagArray() As Boolean

        ' MeasureFlagArray is indexed directly by measure number, which starts at 1, so it needs
        ' MeasureNum + 1 slots. It records which measures this call has already evaluated.
        If MeasureNum(Index) >= 0 Then
            ReDim MeasureFlagArray(MeasureNum(Index))
        Else
            MeasureFlagArray = Nothing
        End If


        For i = 0 To cDrawPicture.GetUbound(MeasureFlagArray, 0)
            MeasureFlagArray(i) = False
        Next i

        ' Only lines and arrows can belong to a measure, so other selected types are passed over.
        For i = 0 To cDrawPicture.GetUbound(Mobjectcommon.SelectedObjectClass, 1)
            If Mobjectcommon.SelectedObjectClass(0, i) = EnumObjectSelect.mm_Line Or Mobjectcommon.SelectedObjectClass(0, i) = EnumObjectSelect.mm_Arrow Then

                objItem = GetSelectedObjectClass(Index, i)

                If objItem Is Nothing Then
                Else
                    If objItem.FlagMeasured Then
                        objControl = objItem.MeasureObjNum
                        If (objControl - 1) > cDrawPicture.GetUbound(m_FlagMeasureSelected, 0) Then
                            ReDim Preserve m_FlagMeasureSelected(objControl - 1)
                        End If
                        ' Each measure is evaluated once per call, even when several of its
                        ' members are selected. A missing measure is skipped before it is marked,
                        ' so it is looked up again for later members.
                        If MeasureFlagArray(objControl) Then
                        Else
                            objMeasure = colMeasure(Index)(objControl.ToString)
                            If objMeasure Is Nothing Then
                                Continue For
                            End If
                            ' A measure counts as selected only if all its members are grouped.
                            ' Flags of measures with no selected member keep their earlier values.
                            If IsAllMeasureMemberGrouped(Index, objMeasure) Then
                                m_FlagMeasureSelected(objControl - 1) = True
                            Else
                                m_FlagMeasureSelected(objControl - 1) = False
                            End If
                            MeasureFlagArray(objControl) = True


                        End If
                    End If
                    objItem = Nothing
                End If
            End If
        Next

        Dim j As Integer
        ' Counts the set flags and remembers the last one found. For example, flags False, True,
        ' False give j = 1 and measure number 2.
        For i = 0 To cDrawPicture.GetUbound(m_FlagMeasureSelected, 0)
            If m_FlagMeasureSelected(i) Then
                j = j + 1
                objControl = i + 1
            End If
        Next

        ' The selected measure is set only when the count is exactly one; none or several clear
        ' SelectedMeasureClass.
        If j = 1 Then
            SelectedMeasureClass = colMeasure(Index)(objControl.ToString)
            TargetMeasureClass = EnumTargetMeasureClass.MM_SelectedMeasureClass
        Else
            SelectedMeasureClass = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Appends each group member that is not already listed to the end of SelectedObjectClass.
    ''' </summary>
    Private Sub SelectGroupAllMember(ByVal objClass As cGroup)
        Dim UB As Integer
        Dim i As Integer
        Dim objNum As Integer
        Dim ObjType As EnumObjectSelect

        For i = 0 To objClass.MemberNum - 1
            ObjType = objClass.MemberClass(i)
            objNum = objClass.MemberObjNum(i)
            ' The duplicate check scans the whole table, including columns appended earlier in
            ' this loop.
            If SelectedObjectClassIncludeThisAutoShape(ObjType, objNum) Then
            Else
                UB = cDrawPicture.GetUbound(Mobjectcommon.SelectedObjectClass, 1)
                UB = UB + 1
                ReDim Preserve Mobjectcommon.SelectedObjectClass(1, UB)
                Mobjectcommon.SelectedObjectClass(0, UB) = ObjType
                Mobjectcommon.SelectedObjectClass(1, UB) = objNum
            End If

        Next
    End Sub
    ''' <summary>
    ''' Linear search of the selection table for a column whose type and number both match.
    ''' </summary>
    Private Function SelectedObjectClassIncludeThisAutoShape(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer) As Boolean
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(Mobjectcommon.SelectedObjectClass, 1)
            If Mobjectcommon.SelectedObjectClass(0, i) = ObjType And Mobjectcommon.SelectedObjectClass(1, i) = ObjNum Then
                Return True
            End If
        Next

        Return False

    End Function

    Public Function IsfrmBKBoardAutoShapeDrawShown() As Boolean
        Return cAlbum1.IsFormShown("frmBKBoardAutoShapeDraw")
    End Function

    ''' <summary>
    ''' Picks the form that drawing applies to: CommentInfo unless the background-board form is also
    ''' shown, then frmThumbNailPicEdit.
    ''' </summary>
    Public Function GetDrawForm() As Object
        If cAlbum1.IsFormShown("CommentInfo") And IsfrmBKBoardAutoShapeDrawShown() = False Then
            Return CommentInfo
        ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
            Return frmThumbNailPicEdit
        Else
            ' The background-board form is the fallback and is returned even when no check
            ' confirmed that it is shown.
            Return frmBKBoardAutoShapeDraw
        End If
    End Function

End Module
End Namespace
