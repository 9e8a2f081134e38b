' Reorders drawing objects by their Zorder stacking number, where 1 is the lowest position, and
' collects object members into group, measure and clip lists. Each menu handler calls a Move
' routine, which first sorts the shared selection array mObjectCommon.SelectedObjectClass into
' ascending Zorder. It then moves each selected object through mObjectExt, or moves a whole group
' through the group helpers, which read colGroup and swap Zorders with the neighbouring object or
' group. Every Move routine ends by redrawing with DrawAutoShape and then recording undo
' information, in that order. The member helpers append entries to caller-owned parallel arrays
' and grow them as needed.
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices.Marshal
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

#Region "  ORIGINAL CODE 'MODULE'  "

#Region "  Thumbnail sort  "

    ''' <summary>
    ''' Compacts cAlbumObjectArray.PastedObject and PastedObjectType into ascending Zorder order.
    ''' For example, if objects with Zorders 3 and 1 sit at indices 0 and 1, the highest Zorder
    ''' found is 3. Slots 0 and 2 are filled and slot 1 stays mm_NonObject. After the copy-back,
    ''' index 0 holds the Zorder 1 object and index 1 holds the Zorder 3 object.
    ''' </summary>
    Public Sub ReArrangePastedObjectByZorder()
        Dim i As Integer, j As Integer, k As Integer, l As Integer
        Dim objClass As Object
        Dim ObjectType() As mObjectCommon.EnumObjectSelect = Nothing
        Dim Obj() As Object = Nothing

        ' l ends as the highest Zorder among non-null pasted objects, and that value sets the size
        ' of the temporary slot arrays.
        l = 0
        For i = 0 To cDrawPicture.GetUbound(cAlbumObjectArray.PastedObject, 0)
            objClass = cAlbumObjectArray.PastedObject(i)
            If objClass IsNot Nothing Then
                If l < objClass.Zorder Then
                    l = objClass.Zorder
                End If
            End If
        Next

        ReDim ObjectType(l - 1)
        ReDim Obj(l - 1)    '2012/07/08

        ' Every slot starts as mm_NonObject so that the copy-back can tell filled slots from
        ' Zorder gaps.
        For i = 0 To cDrawPicture.GetUbound(ObjectType, 0)
            ObjectType(i) = mObjectCommon.EnumObjectSelect.mm_NonObject
        Next

        For i = 0 To cDrawPicture.GetUbound(cAlbumObjectArray.PastedObject, 0)
            objClass = cAlbumObjectArray.PastedObject(i)
            If objClass IsNot Nothing Then
                ' Slot j-1 holds Zorder j. An object with a Zorder below 1 or above l gets no slot
                ' and is not copied back. When two objects share a Zorder, the later index takes
                ' the slot.
                j = objClass.Zorder
                If (j - 1 >= 0) And (j - 1 <= cDrawPicture.GetUbound(ObjectType, 0)) Then
                    ObjectType(j - 1) = cAlbumObjectArray.PastedObjectType(i)
                    Obj(j - 1) = cAlbumObjectArray.PastedObject(i)
                End If
                objClass = Nothing
            End If
        Next

        ' Copies back in ascending Zorder from index 0, skipping empty slots. Entries at index k
        ' and above are cleared.
        k = 0
        For i = 0 To cDrawPicture.GetUbound(ObjectType, 0)
            If ObjectType(i) <> mObjectCommon.EnumObjectSelect.mm_NonObject Then
                cAlbumObjectArray.PastedObjectType(k) = ObjectType(i)
                cAlbumObjectArray.PastedObject(k) = Obj(i)
                k = k + 1
            End If
        Next
        For i = k To cDrawPicture.GetUbound(cAlbumObjectArray.PastedObjectType, 0)
            cAlbumObjectArray.PastedObjectType(i) = mObjectCommon.EnumObjectSelect.mm_NonObject
            cAlbumObjectArray.PastedObject(i) = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Sorts the selection array into ascending Zorder using the same slot-and-compact method as
    ''' the pasted-object sort. The temporary array has one column per Zorder up to
    ''' MaxZorder(Index). Row 0 holds the object type and row 1 holds the object number.
    ''' </summary>
    Public Sub ReArrangeSelectedObjectClassByZorder(ByVal Index As Integer)
        Dim i As Integer, j As Integer, k As Integer
        Dim objClass As Object
        Dim SelectedObject(,) As Integer = Nothing

        ReDim SelectedObject(1, mObjectCommon.MaxZorder(Index) - 1)

        ' A zero in row 0 marks an empty slot during the compaction below.
        For i = 0 To cDrawPicture.GetUbound(SelectedObject, 1)
            SelectedObject(0, i) = 0
        Next

        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            objClass = mObjectCommon.GetSelectedObjectClass(Index, i)
            If objClass IsNot Nothing Then
                j = objClass.Zorder
                If (j - 1 >= 0) And (j - 1 <= cDrawPicture.GetUbound(SelectedObject, 1)) Then
                    SelectedObject(0, j - 1) = mObjectCommon.SelectedObjectClass(0, i)
                    SelectedObject(1, j - 1) = mObjectCommon.SelectedObjectClass(1, i)
                End If
                objClass = Nothing
            End If

        Next

        ' Only columns 0 to k-1 of SelectedObjectClass are rewritten here. Columns from k upward
        ' keep whatever they held before.
        k = 0
        For i = 0 To cDrawPicture.GetUbound(SelectedObject, 1)
            If SelectedObject(0, i) <> 0 Then
                mObjectCommon.SelectedObjectClass(0, k) = SelectedObject(0, i)
                mObjectCommon.SelectedObjectClass(1, k) = SelectedObject(1, i)
                k = k + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' The selection is sorted ascending, and then MoveToBottomMostZorder runs from the highest
    ''' index down to index 0. If each call places its object beneath all others, the lowest
    ''' selected object is placed last and ends up at the very bottom, so the selection keeps its
    ''' relative order.
    ''' </summary>
    Public Sub MoveToMostBottom()
        Dim Index As Integer

        ChangeTextBoxSelectedModeToMove(True)

        Index = 0
        ReArrangeSelectedObjectClassByZorder(Index)

        For i As Integer = cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) To 0 Step -1
            mObjectExt.MoveToBottomMostZorder(Index, i)
        Next

        ' Redrawing comes before the undo record, as in every Move routine here.
        DrawAutoShape(Nothing)
        ReserveReDoUnDoCommentInfoAutoShape()
    End Sub

    Private Sub mnuMoveToBottomMostZorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveToBottomMostZorder.Click
        MoveToMostBottom()
    End Sub

    ''' <summary>
    ''' Moves the selected objects toward the bottom, walking the sorted selection from lowest
    ''' Zorder upward. Ungrouped objects go through mObjectExt.MoveToBottomZorder, and grouped
    ''' objects move as a whole group.
    ''' </summary>
    Public Sub MoveToBottom()
        Dim Index As Integer
        Dim objClass As Object
        Dim i As Integer, j As Integer
        Dim FlagGroupMoved() As Boolean

        Index = 0

        ' There is one flag per group, so a group with several selected members is moved only once
        ' per command.
        ReDim FlagGroupMoved(mGroupObject.GroupNum(Index) - 1)
        For i = 0 To cDrawPicture.GetUbound(FlagGroupMoved, 0)
            FlagGroupMoved(i) = False
        Next

        ChangeTextBoxSelectedModeToMove(True)
        ReArrangeSelectedObjectClassByZorder(Index)

        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            objClass = mObjectCommon.GetSelectedObjectClass(Index, i)
            If objClass IsNot Nothing Then
                If objClass.FlagGrouped = False Then
                    mObjectExt.MoveToBottomZorder(Index, i)
                Else
                    'Grouped
                    GroupObjectMoveToLowerZorder(Index, objClass, FlagGroupMoved)
                End If
                objClass = Nothing
            End If
        Next

        DrawAutoShape(Nothing)
        ReserveReDoUnDoCommentInfoAutoShape()
    End Sub

    ''' <summary>
    ''' Moves a whole group below the object or group directly beneath it. The group's members are
    ''' buffered by their offset from MinZorder, which assumes the members hold consecutive Zorders.
    ''' Members whose offset exceeds the buffer are left out of the Zorder shift.
    ''' </summary>
    Private Sub GroupObjectMoveToLowerZorder(ByVal Index As Integer, ByVal objClass As Object, ByRef FlagGroupMoved() As Boolean)
        Dim objClass2 As Object
        Dim objcGroup As cGroup
        Dim GroupObjNum As Integer
        Dim GroupObjectObjectClassBuff() As Object
        Dim GroupObjectExchangedCount As Integer
        Dim MaxZorder As Integer, MinZorder As Integer, ChangeZorderCount As Integer
        Dim NextPictureObjectMinZorder As Integer
        Dim i As Integer, j As Integer, k As Integer

        GroupObjNum = objClass.GroupObjNum
        ' The flag is set before the bottom check below, so a group already at Zorder 1 is skipped
        ' for later members too.
        If FlagGroupMoved(GroupObjNum - 1) = False Then
            objcGroup = colGroup(Index).Item(GroupObjNum.ToString)
            If objcGroup IsNot Nothing Then
                FlagGroupMoved(GroupObjNum - 1) = True

                ReDim GroupObjectObjectClassBuff(objcGroup.MemberNum - 1)
                MaxZorder = GetGroupedObjectMaxZorder(Index, objcGroup)
                MinZorder = GetGroupedObjectMinZorder(Index, objcGroup)
                ' A MinZorder of 1 means the group is already lowest, so nothing is swapped.
                If MinZorder = 1 Then
                    Exit Sub
                End If

                For i = 0 To UBound(GroupObjectObjectClassBuff)
                    objClass2 = GetObjectClass(Index, objcGroup.MemberObjectType(i),
                                               objcGroup.MemberObjNum(i))
                    If objClass2 IsNot Nothing Then
                        If objClass2.Zorder - MinZorder <= UBound(GroupObjectObjectClassBuff) Then
                            GroupObjectObjectClassBuff(objClass2.Zorder - MinZorder) = objClass2
                        End If
                    End If
                Next

                ' The step is 1 for a single neighbour or the neighbour group's member count. For
                ' example, if the group holds 5..7 and the object at 4 is ungrouped, the step is 1
                ' and ExchangeZorder(Index, 4, 7) runs once. If 4 belongs to a two-member group,
                ' the calls are (4, 7) and (3, 6).
                objClass2 = GetIndicatedZorderObject(Index, MinZorder - 1)
                If objClass2 IsNot Nothing Then
                    If objClass2.FlagGrouped = True Then
                        GroupObjNum = objClass2.GroupObjNum
                        objcGroup = colGroup(Index).Item(GroupObjNum.ToString)
                        If objcGroup IsNot Nothing Then
                            NextPictureObjectMinZorder = objcGroup.MemberNum
                        Else
                            NextPictureObjectMinZorder = 1
                        End If
                    Else
                        NextPictureObjectMinZorder = 1
                    End If
                Else
                    NextPictureObjectMinZorder = 1
                End If


                'ClassZorder exchange
                For j = 0 To NextPictureObjectMinZorder - 1
                    ExchangeZorder(Index, MinZorder - 1 - j, MaxZorder - j)
                Next j

                ' After the exchanges, each buffered member's Zorder is lowered by the step. In
                ' the first example, members 5..7 become 4..6.
                For i = 0 To UBound(GroupObjectObjectClassBuff)
                    If GroupObjectObjectClassBuff(i) IsNot Nothing Then
                        GroupObjectObjectClassBuff(i).Zorder = GroupObjectObjectClassBuff(i).Zorder - NextPictureObjectMinZorder
                    End If
                Next i

            End If
        End If
    End Sub

    Private Sub mnuMoveToBottomZorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveToBottomZorder.Click
        MoveToBottom()
    End Sub

    Public Sub MoveToMostTop()
        Dim Index As Integer

        ChangeTextBoxSelectedModeToMove(True)

        Index = 0
        ReArrangeSelectedObjectClassByZorder(Index)

        For i As Integer = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            mObjectExt.MoveToTopMostZorder(Index, i)
        Next

        DrawAutoShape(Nothing)
        ReserveReDoUnDoCommentInfoAutoShape()
    End Sub

    Private Sub mnuMoveToTopMostZorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveToTopMostZorder.Click
        MoveToMostTop()
    End Sub

    ''' <summary>
    ''' Mirrors MoveToBottom, but walks the sorted selection from highest Zorder down. The object
    ''' nearest the top is therefore moved first.
    ''' </summary>
    Public Sub MoveToTop()
        Dim Index As Integer
        Dim objClass As Object
        Dim i As Integer, j As Integer
        Dim FlagGroupMoved() As Boolean

        Index = 0

        ReDim FlagGroupMoved(mGroupObject.GroupNum(Index) - 1)
        For i = 0 To cDrawPicture.GetUbound(FlagGroupMoved, 0)
            FlagGroupMoved(i) = False
        Next

        ChangeTextBoxSelectedModeToMove(True)
        ReArrangeSelectedObjectClassByZorder(Index)

        ' A descending walk over the ascending-sorted array starts with the object nearest the
        ' top.
        For i = cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) To 0 Step -1
            objClass = mObjectCommon.GetSelectedObjectClass(Index, i)
            If objClass IsNot Nothing Then
                If objClass.FlagGrouped = False Then
                    mObjectExt.MoveToTopZorder(Index, i)
                Else
                    'Grouped
                    GroupObjectMoveToUpperZorder(Index, objClass, FlagGroupMoved)
                End If
                objClass = Nothing
            End If
        Next

        DrawAutoShape(Nothing)
        ReserveReDoUnDoCommentInfoAutoShape()
    End Sub

    ''' <summary>
    ''' Moves a whole group above the object or group directly over it, mirroring the lower-Zorder
    ''' helper. This version compares MaxZorder with the top limit and checks the object at
    ''' MaxZorder+1.
    ''' </summary>
    Private Sub GroupObjectMoveToUpperZorder(ByVal Index As Integer, ByVal objClass As Object, ByRef FlagGroupMoved() As Boolean)
        Dim objClass2 As Object
        Dim objcGroup As cGroup
        Dim GroupObjNum As Integer
        Dim GroupObjectObjectClassBuff() As Object
        Dim GroupObjectExchangedCount As Integer
        Dim MaxZorder As Integer, MinZorder As Integer, ChangeZorderCount As Integer
        Dim NextPictureObjectMinZorder As Integer
        Dim i As Integer, j As Integer, k As Integer

        GroupObjNum = objClass.GroupObjNum
        If FlagGroupMoved(GroupObjNum - 1) = False Then
            objcGroup = colGroup(Index).Item(GroupObjNum.ToString)
            If objcGroup IsNot Nothing Then
                FlagGroupMoved(GroupObjNum - 1) = True

                ReDim GroupObjectObjectClassBuff(objcGroup.MemberNum - 1)
                MaxZorder = GetGroupedObjectMaxZorder(Index, objcGroup)
                MinZorder = GetGroupedObjectMinZorder(Index, objcGroup)
                ' A group whose highest member is at or above MaxZorder(Index) is already
                ' top-most, so nothing is swapped. Its flag stays set.
                If MaxZorder >= mObjectCommon.MaxZorder(Index) Then
                    Exit Sub
                End If

                For i = 0 To UBound(GroupObjectObjectClassBuff)
                    objClass2 = GetObjectClass(Index, objcGroup.MemberObjectType(i),
                                               objcGroup.MemberObjNum(i))
                    If objClass2 IsNot Nothing Then
                        If objClass2.Zorder - MinZorder <= UBound(GroupObjectObjectClassBuff) Then
                            GroupObjectObjectClassBuff(objClass2.Zorder - MinZorder) = objClass2
                        End If
                    End If
                Next

                ' For example, if the group holds 2..4 and the ungrouped object at 5 is above it,
                ' the step is 1. ExchangeZorder(Index, 5, 2) runs once, and then members 2..4
                ' become 3..5.
                objClass2 = GetIndicatedZorderObject(Index, MaxZorder + 1)
                If objClass2 IsNot Nothing Then
                    If objClass2.FlagGrouped = True Then
                        GroupObjNum = objClass2.GroupObjNum
                        objcGroup = colGroup(Index).Item(GroupObjNum.ToString)
                        If objcGroup IsNot Nothing Then
                            NextPictureObjectMinZorder = objcGroup.MemberNum
                        Else
                            NextPictureObjectMinZorder = 1
                        End If
                    Else
                        NextPictureObjectMinZorder = 1
                    End If
                Else
                    NextPictureObjectMinZorder = 1
                End If


                'ClassZorder exchange
                For j = 0 To NextPictureObjectMinZorder - 1
                    ExchangeZorder(Index, MaxZorder + 1 + j, MinZorder + j)
                Next j

                For i = 0 To UBound(GroupObjectObjectClassBuff)
                    If GroupObjectObjectClassBuff(i) IsNot Nothing Then
                        GroupObjectObjectClassBuff(i).Zorder = GroupObjectObjectClassBuff(i).Zorder + NextPictureObjectMinZorder
                    End If
                Next i

            End If
        End If
    End Sub

    Private Sub mnuMoveToTopZorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveToTopZorder.Click
        MoveToTop()
    End Sub

#End Region

    ''' <summary>
    ''' Collects the distinct group numbers, each 1 or more, of grouped objects in the selection
    ''' into GroupNumArray. Results are written from index 0 regardless of what the array held on
    ''' entry. Duplicates are filtered through GroupNumArrayContain.
    ''' </summary>
    Private Sub GetSelectedGroupNumArray(ByVal Index As Integer, ByRef GroupNumArray() As Integer)

        Dim objClass As Object
        Dim i As Integer, EnumObjSelect As mObjectCommon.EnumObjectSelect, GroupArrayMaxIndex As Integer

        GroupArrayMaxIndex = -1
        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            EnumObjSelect = mObjectCommon.SelectedObjectClass(0, i)
            objClass = mObjectCommon.GetSelectedObjectClass(Index, i)
            If objClass IsNot Nothing Then
                If objClass.FlagGrouped = True Then
                    If objClass.GroupObjNum >= 1 Then
                        If GroupNumArrayContain(GroupNumArray, objClass.GroupObjNum) = False Then
                            GroupArrayMaxIndex = GroupArrayMaxIndex + 1
                            ' ReDim Preserve grows the array by one while keeping the numbers
                            ' already collected.
                            ReDim Preserve GroupNumArray(GroupArrayMaxIndex)

                            GroupNumArray(GroupArrayMaxIndex) = objClass.GroupObjNum
                        End If
                    End If
                End If
                objClass = Nothing
            End If
        Next

    End Sub

    ''' <summary>
    ''' Appends objType and objNum to the two parallel clip arrays only when the object's
    ''' FlagBKBoard is set. The two arrays grow together by one, using the first array's upper bound
    ''' as the current end.
    ''' </summary>
    Private Sub SetClipPicMember(ByVal Index As Integer, ByVal objClass As Object, ByVal objType As mObjectCommon.EnumObjectSelect, ByVal objNum As Integer, ByRef ClipPicMemberClass() As mObjectCommon.EnumObjectSelect, ByRef ClipPicMemberObjNum() As Integer)
        Dim MemberMaxIndex As Integer
        MemberMaxIndex = cDrawPicture.GetUbound(ClipPicMemberClass, 0)
        If objClass.FlagBKBoard Then
            ReDim Preserve ClipPicMemberClass(MemberMaxIndex + 1)
            ReDim Preserve ClipPicMemberObjNum(MemberMaxIndex + 1)
            ClipPicMemberClass(MemberMaxIndex + 1) = objType
            ClipPicMemberObjNum(MemberMaxIndex + 1) = objNum
        End If
    End Sub

    ''' <summary>
    ''' For each group the object belongs to, with group indices 0 to objClass.MaxIndex, appends
    ''' objType and objNum to that group's row. GroupMemberMaxIndex holds the last used column per
    ''' group. For example, if group 3's last column is 1, the entry goes to row 2, column 2, and
    ''' the count becomes 2.
    ''' </summary>
    Public Sub SetGroupMember(ByVal Index As Integer, ByVal objClass As Object, ByVal objType As mObjectCommon.EnumObjectSelect, ByVal objNum As Integer, ByRef GroupMemberClass(,) As mObjectCommon.EnumObjectSelect, ByRef GroupMemberObjNum(,) As Integer, ByRef GroupMemberMaxIndex() As Integer)
        Dim j As Integer, GroupObjNum As Integer, MemberMaxIndex As Integer
        If objClass.FlagGrouped = True Then
            For j = 0 To objClass.MaxIndex
                GroupObjNum = objClass.GetGroupObjNum(j)
                MemberMaxIndex = GroupMemberMaxIndex(GroupObjNum - 1) + 1
                ' ReDim Preserve may only change the last dimension, so the row count stays at
                ' InitSetting and only the column count grows. Every row gains the new column at
                ' once.
                If MemberMaxIndex > cDrawPicture.GetUbound(GroupMemberClass, 1) Then
                    ReDim Preserve GroupMemberClass(InitSetting - 1, MemberMaxIndex)
                    ReDim Preserve GroupMemberObjNum(InitSetting - 1, MemberMaxIndex)
                End If
                GroupMemberClass(GroupObjNum - 1, MemberMaxIndex) = objType
                GroupMemberObjNum(GroupObjNum - 1, MemberMaxIndex) = objNum
                GroupMemberMaxIndex(GroupObjNum - 1) = GroupMemberMaxIndex(GroupObjNum - 1) + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Works like SetGroupMember, but only for lines and arrows whose FlagMeasured is set. Each
    ''' object has a single MeasureObjNum, so it is added to exactly one row, MeasureObjNum-1.
    ''' </summary>
    Public Sub SetMeasureMember(ByVal Index As Integer, ByVal objClass As Object,
                                ByVal objType As mObjectCommon.EnumObjectSelect, ByVal objNum As Integer,
                                ByRef MeasureMemberClass(,) As mObjectCommon.EnumObjectSelect,
                                ByRef MeasureMemberObjNum(,) As Integer,
                                ByRef MeasureMemberMaxIndex() As Integer)

        Dim MemberMaxIndex As Integer

        If (objType = mObjectCommon.EnumObjectSelect.mm_Line) Or (objType = mObjectCommon.EnumObjectSelect.mm_Arrow) Then
            If objClass.FlagMeasured Then
                MemberMaxIndex = MeasureMemberMaxIndex(objClass.MeasureObjNum - 1) + 1
                ' The column dimension is widened only when the next column exceeds the current
                ' upper bound. The first dimension stays at InitSetting rows, as ReDim Preserve
                ' requires.
                If MemberMaxIndex > cDrawPicture.GetUbound(MeasureMemberClass, 1) Then
                    ReDim Preserve MeasureMemberClass(InitSetting - 1, MemberMaxIndex)
                    ReDim Preserve MeasureMemberObjNum(InitSetting - 1, MemberMaxIndex)
                End If
                MeasureMemberClass(objClass.MeasureObjNum - 1, MemberMaxIndex) = objType
                MeasureMemberObjNum(objClass.MeasureObjNum - 1, MemberMaxIndex) = objNum
                MeasureMemberMaxIndex(objClass.MeasureObjNum - 1) = MeasureMemberMaxIndex(objClass.MeasureObjNum - 1) + 1
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
