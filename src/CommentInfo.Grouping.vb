' Groups and ungroups drawn shapes, and also paints mode-specific overlays, orders measurement
' points and routes toolbar and menu clicks for the form. Groups live in colGroup(Index) under
' string keys "1" to GroupNum(Index), and m_FlagGroupSelected holds one flag per key at position
' key-1. SelectedObjectClass is a two-row table with a shape kind in row 0 and an object number in
' row 1, one column per selected shape. UnGrouping removes groups, renumbers the remaining keys
' and keeps each removed cGroup in emUnGroupObjectArray, so ReGrouping can later reselect its
' surviving members and pass them to Grouping. Each grouping change ends with a redraw, a button
' refresh and an undo snapshot, in that order.
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Class CommentInfo

    Inherits System.Windows.Forms.Form

#Region "グループ関係"
    ''グループ分け
    Private Sub ReGrouping()

        Try

            ' The first column of SelectedObjectClass picks which stored ungrouped group to
            ' restore; an index of -1 ends the call with nothing changed.
            Dim Index As Integer = GetUnGroupedObjectArrayIndex(SelectedObjectClass(0, 0), SelectedObjectClass(1, 0))
            If Index = -1 Then Exit Sub

            Dim Obj As cGroup = emUnGroupObjectArray(Index)
            Dim SelectedIndex As Integer = GetSelectedIndex()

            Dim j As Integer
            Dim UpperIndex As Integer = 0

            ' A Nothing slot ends the call without touching the stored array.
            If Obj Is Nothing Then Exit Sub

            ' When regrouping is refused, the stored entry is still discarded so it is not offered
            ' again.
            If Not IsReGroupingValid(SelectedIndex, Obj) Then
                MessageBox.Show("この状態では再グループ化はできません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                emUnGroupObjectArray(Index) = Nothing
                ' Removing slot Index shifts later entries down one and shrinks the array by one;
                ' e.g. with bound 2 and Index 0, entries 1 and 2 move to 0 and 1 and the bound
                ' becomes 1. A bound of 0 means the removed entry was the only one, so the array
                ' becomes Nothing.
                UpperIndex = GetUbound(emUnGroupObjectArray, 0)
                If UpperIndex > 0 Then
                    For j = Index To UpperIndex - 1
                        emUnGroupObjectArray(j) = emUnGroupObjectArray(j + 1)
                    Next
                    ReDim Preserve emUnGroupObjectArray(UpperIndex - 1)
                Else
                    emUnGroupObjectArray = Nothing
                End If

                Exit Sub
            End If

            ' The selection is replaced by the stored group's members that still resolve through
            ' GetObjectClass, so members whose objects are gone never reach Grouping.
            Dim objclass As Object
            ''解除したグループオブジェクトメンバーを選択状態にする
            EraseSelectedObjectClass()
            With Obj
                For i As Integer = 0 To .MemberNum - 1
                    objclass = GetObjectClass(SelectedIndex, .Member(i), .MemberObjNum(i))
                    If objclass IsNot Nothing Then
                        ' UpperIndex is still 0 here, so it serves as the next free column; each
                        ' live member grows the table by one column.
                        ReDim Preserve SelectedObjectClass(1, UpperIndex)
                        SelectedObjectClass(0, UpperIndex) = .Member(i)
                        SelectedObjectClass(1, UpperIndex) = .MemberObjNum(i)

                        objclass = Nothing
                        UpperIndex += 1
                    End If
                Next
            End With

            ''解除したグループオブジェクトを解除したグループオブジェクトの配列より削除する
            emUnGroupObjectArray(Index) = Nothing
            ' The same shift-and-shrink as in the refused case, done only after the members have
            ' been copied out of Obj.
            UpperIndex = GetUbound(emUnGroupObjectArray, 0)
            If UpperIndex > 0 Then
                For j = Index To UpperIndex - 1
                    emUnGroupObjectArray(j) = emUnGroupObjectArray(j + 1)
                Next
                ReDim Preserve emUnGroupObjectArray(UpperIndex - 1)
            Else
                emUnGroupObjectArray = Nothing
            End If


            ' Grouping reads the selection built above, so it has to run last.
            Grouping()

        Catch objEXP As Exception
            MessageBox.Show(objEXP.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub
    ''選択されたオブジェクトメンバーがグループ化された解除グループオブジェクトの有効なメンバーであるかどうか
    Private Function IsemUnGroupedObjectArrayMemberValid(ByVal Index As Integer) As Boolean
        ' Counts stored members that still resolve on the current slot; fewer than two live
        ' members cannot form a group, so the result is False.
        Dim objclass As Object
        Dim n As Integer = 0

        ' An empty store gives False before Index is used.
        If GetUbound(emUnGroupObjectArray, 0) = -1 Then Return False
        With emUnGroupObjectArray(Index)
            For i As Integer = 0 To .MemberNum - 1
                objclass = GetObjectClass(GetSelectedIndex(), .Member(i), .MemberObjNum(i))
                If objclass IsNot Nothing Then
                    n += 1
                End If
            Next
        End With
        If n >= 2 Then Return True
        Return False
    End Function
    ''グループ化ボタンを有効にするかどうか
    Private Sub SetGroupingButton()
        グループ解除ToolStripButton2.Enabled = False 'グループ解除ボタンの使用不能
        ' Ungroup is enabled when any single group flag is set; the grouping button depends only
        ' on CanGrouping.
        For i As Integer = 0 To GetUbound(m_FlagGroupSelected, 0)
            If m_FlagGroupSelected(i) Then 'グループが選択されていれば
                グループ解除ToolStripButton2.Enabled = True  'グループ解除ボタンの使用可能
            End If
        Next
        If CanGrouping() Then
            グループ化ToolStripButton2.Enabled = True
        Else
            グループ化ToolStripButton2.Enabled = False
        End If
    End Sub
    ''グループ化・グループ解除ボタンを使用不能にする
    Private Sub ReSetGroupingButton()
        グループ化ToolStripButton2.Enabled = False
        グループ解除ToolStripButton2.Enabled = False
    End Sub
    ''実際のグループ化処理
    Public Sub Grouping()
        Dim Obj As cGroup
        Dim GroupObject(,) As Integer
        Dim Index As Integer = GetSelectedIndex()
        Dim objClass As Object
        Dim Num As Integer
        GroupObject = Nothing
        ' GroupObject is Nothing here, so UpperNum starts from the bound GetUbound reports for it.
        ' Each resolved entry then increments it before writing a kind and number column.
        Dim UpperNum As Integer = GetUbound(GroupObject, 1)
        Dim ObjectClass As EnumObjectSelect


        ' At least two selected columns are needed, because a single shape cannot form a group.
        If GetUbound(SelectedObjectClass, 1) <= 0 Then Exit Sub
        Try
            For i As Integer = 0 To GetUbound(SelectedObjectClass, 1)
                ObjectClass = SelectedObjectClass(0, i)
                Num = SelectedObjectClass(1, i)
                ' Entries whose object no longer resolves are skipped, so GroupObject can end up
                ' shorter than the selection.
                objClass = GetSelectedObjectClass(Index, i)
                If objClass IsNot Nothing Then
                    UpperNum = UpperNum + 1
                    ReDim Preserve GroupObject(1, UpperNum)
                    GroupObject(0, UpperNum) = CInt(ObjectClass)
                    GroupObject(1, UpperNum) = Num
                End If
            Next

            ''オブジェクト間のＺオーダーを保持する
            If Not ArrangeZorder(Index) Then Exit Sub


            ' A failed Z-order arrangement has already ended the call. Only two or more resolved
            ' members make a group. The counter rises first so the new cGroup is stored under the
            ' next key; e.g. with groups "1" and "2" the new one becomes "3". RegGroupClass then
            ' ties the members to that number.
            If GetUbound(GroupObject, 1) >= 1 Then
                GroupNum(Index) += 1
                Obj = New cGroup
                colGroup(Index).Add(CStr(GroupNum(Index)), Obj)
                RegGroupClass(Index, Obj, GroupNum(Index), GroupObject)
            End If

            ' The redraw, button refresh and undo snapshot run even when no group was created.
            DrawAutoShape(Nothing)

            SetGroupingButton()

            ReserveReDoUnDoCommentInfoAutoShape()

        Catch objEXP As Exception
            MessageBox.Show(objEXP.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''グループオブジェクトメンバーのすべてがメジャーであるかどうかをチェックする
    Private Function IsAllMeasureObject(ByVal Index As Integer) As Boolean
        ' True only when every selected entry is a line or arrow kind and each one that resolves
        ' has FlagMeasured set; entries that do not resolve do not count against the result.
        Dim objclass As cLine
        For i As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim ObjKind As EnumObjectSelect = SelectedObjectClass(0, i)
            If ObjKind <> EnumObjectSelect.mm_Line And _
                ObjKind <> EnumObjectSelect.mm_Arrow Then Return False
            objclass = GetSelectedObjectClass(Index, i)
            If objclass IsNot Nothing Then
                If Not objclass.FlagMeasured Then Return False
            End If
        Next

        Return True
    End Function
    ''グループ化されたオブジェクトからどれだけ外すか
    Private Sub DeleteGroupMember(ByVal Index As Integer, ByVal objClass As cGroup)
        ' The member lists are copied first because the group's lists are rewritten after
        ' DeleteMember is called.
        Dim i As Integer
        Dim objClassSub As Object
        Dim MemberObj(objClass.MemberNum - 1) As EnumObjectSelect
        Dim MemberObjObjNum(objClass.MemberNum - 1) As Integer
        Dim j As Integer, Num As Integer
        Num = objClass.MemberNum
        For i = 0 To Num - 1
            MemberObj(i) = objClass.Member(i)
            MemberObjObjNum(i) = objClass.MemberObjNum(i)
        Next

        ''選択されているグループメンバーオブジェクトを調べる
        For i = 0 To Num - 1
            ' A resolved member whose FlagGrouped is False is marked mm_NonObject with number -1
            ' so it is left out. Members that do not resolve are kept.
            objClassSub = GetObjectClass(Index, objClass.Member(i), objClass.MemberObjNum(i))
            If objClassSub IsNot Nothing Then
                If objClassSub.FlagGrouped = False Then
                    MemberObj(i) = EnumObjectSelect.mm_NonObject
                    MemberObjObjNum(i) = -1
                End If
            End If
        Next

        objClass.DeleteMember()
        ' Survivors are packed to the front in their original order; e.g. members A, B, C with B
        ' marked become A at 0 and C at 1.
        j = 0
        For i = 0 To Num - 1
            If MemberObj(i) <> EnumObjectSelect.mm_NonObject Then
                objClass.Member(j) = MemberObj(i)
                objClass.MemberObjNum(j) = MemberObjObjNum(i)
                j += 1
            End If
        Next

    End Sub
    ''グループ解除
    Private Sub UnGrouping()
        Dim objclass As Object
        Dim i As Integer, DeleteN As Integer
        Dim Index As Integer = GetSelectedIndex()
        Dim j As Integer
        Dim objGroup As cGroup
        Dim DeleteGroup() As Integer
        Dim FlagGrouped As Boolean = False
        Dim ObjGroupNum As Integer
        Dim n As Integer

        Try
            ' The first pass appends each selected group (key i+1 for flag i) to
            ' emUnGroupObjectArray before anything is removed, so ReGrouping can restore it later.
            For i = 0 To GetUbound(m_FlagGroupSelected, 0)
                If m_FlagGroupSelected(i) Then
                    objGroup = DirectCast(colGroup(Index).Item(CStr(i + 1)), cGroup)
                    If objGroup IsNot Nothing Then
                        n = GetUbound(emUnGroupObjectArray, 0)
                        n += 1
                        ReDim Preserve emUnGroupObjectArray(n)
                        emUnGroupObjectArray(n) = CType(colGroup(Index).Item(CStr(i + 1)), cGroup)
                        FlagGrouped = True
                    End If
                End If
            Next
            ' When no selected group was found, there is nothing to remove, redraw or record.
            If Not FlagGrouped Then Exit Sub
            ' DeleteGroup has one slot per flag, and -1 marks each position whose group is
            ' removed.
            ReDim DeleteGroup(GetUbound(m_FlagGroupSelected, 0))
            Dim GroupObjectNum() As Integer = Nothing
            Dim GroupArray() As Integer = Nothing
            Dim DeleteObjGroupNum As Integer = -1

            For i = 0 To GetUbound(m_FlagGroupSelected, 0)
                If m_FlagGroupSelected(i) Then
                    ' Flag positions beyond GroupNum are ignored.
                    If i + 1 <= GroupNum(Index) Then
                        objGroup = DirectCast(colGroup(Index).Item(CStr(i + 1)), cGroup)
                        If objGroup IsNot Nothing Then
                            For j = 0 To objGroup.MemberNum - 1
                                objclass = GetObjectClass(Index, objGroup.Member(j), objGroup.MemberObjNum(j))
                                If objclass IsNot Nothing Then
                                    ' After DeleteGroupObjNum, a remaining GroupObjNum of 1 or
                                    ' more means the shape still belongs to another group. That
                                    ' number is collected once in GroupArray so its flag can be
                                    ' set again; a shape with no group number left is marked
                                    ' ungrouped.
                                    objclass.DeleteGroupObjNum()
                                    If objclass.GroupObjNum >= 1 Then
                                        If Not GroupNumArrayContain(GroupArray, objclass.GroupObjNum) Then
                                            DeleteObjGroupNum += 1
                                            ReDim Preserve GroupArray(DeleteObjGroupNum)
                                            GroupArray(DeleteObjGroupNum) = objclass.GroupObjNum
                                        End If

                                    Else
                                        objclass.FlagGrouped = False
                                    End If
                                    objclass = Nothing
                                End If
                            Next
                            colGroup(Index).Remove(CStr(i + 1))
                            DeleteGroup(i) = -1
                            objGroup = Nothing

                        End If
                    End If
                End If
            Next

            ''グループオブジェクトを削除したので、下層の配列を上にシフトさせる
            For i = GetUbound(DeleteGroup, 0) To 0 Step -1
                ' Working from the highest removed position down, each key above it moves down one
                ' (key j becomes j-1) and SetGroupObjNum renumbers its members. Going downward
                ' keeps lower keys unshifted until they are handled. E.g. with GroupNum 4 and key
                ' 2 removed, keys 3 and 4 become 2 and 3. GroupNum is reduced only afterwards, so
                ' the loop still reaches the original highest key.
                If DeleteGroup(i) = -1 Then
                    For j = i + 2 To GroupNum(Index)
                        objGroup = DirectCast(colGroup(Index).Item(CStr(j)), cGroup)
                        If objGroup IsNot Nothing Then
                            colGroup(Index).Remove(CStr(j))
                            colGroup(Index).Add(CStr(j - 1), objGroup)
                            objGroup = Nothing
                            SetGroupObjNum(Index, j, j - 1)

                            ''解除されたオブジェクトの配列に含まれているグループインデックスはそれより下層にシフトされているので同様にシフトする
                            For n = 0 To GetUbound(GroupArray, 0)
                                ' GroupArray holds keys as well, so its entries shift with the
                                ' collection to keep pointing at the same groups.
                                If GroupArray(n) = j Then
                                    GroupArray(n) = j - 1
                                End If
                            Next
                        End If
                    Next
                    DeleteN += 1
                End If
            Next

            ' DeleteN counts the removed groups.
            GroupNum(Index) = GroupNum(Index) - DeleteN   ''グループ解除したら削除する
            ' ReDim without Preserve resets every flag to False, sized to the new group count.
            ReDim m_FlagGroupSelected(GroupNum(Index) - 1)  ''グループ選択配列を更新

            For i = 0 To GetUbound(GroupArray, 0)

                ' Flags are set again for the groups that ungrouped shapes still belong to,
                ' converting each 1-based key to a 0-based flag index; keys beyond the array are
                ' skipped.
                If GroupArray(i) - 1 <= GetUbound(m_FlagGroupSelected, 0) Then
                    m_FlagGroupSelected(GroupArray(i) - 1) = True ''グループ解除して個々オブジェクトを元のグループ状態にする
                End If
            Next
            ' After RenewalGroup, the same redraw, button refresh and undo tail as Grouping
            ' follows.
            RenewalGroup(Index)

            DrawAutoShape(Nothing)

            SetGroupingButton()

            ReserveReDoUnDoCommentInfoAutoShape()

        Catch objEXP As Exception
            MessageBox.Show(objEXP.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Linear membership test over collected group numbers; UnGrouping's GroupArray is still
    ''' Nothing on its first call.
    ''' </summary>
    Private Function GroupNumArrayContain(ByVal GroupNumArray() As Integer, ByVal ObjNum As Integer) As Boolean
        For i As Integer = 0 To GetUbound(GroupNumArray, 0)
            If GroupNumArray(i) = ObjNum Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Recomputes the stored bounds of group key ObjGroupNum. Its members are copied into the same
    ''' two-row kind and number table Grouping builds, GetGroupRectF returns their enclosing
    ''' rectangle, and its corners go into PX1/PY1 and PX2/PY2.
    ''' </summary>
    Private Sub CalcRectMeasureGroupClass(ByVal Index As Integer, ByVal ObjGroupNum As Integer)
        Dim Obj As cGroup

        Obj = DirectCast(colGroup(Index).Item(CStr(ObjGroupNum)), cGroup)

        If Obj Is Nothing Then Exit Sub
        Dim GroupObject(1, Obj.MemberNum - 1) As Integer
        For i As Integer = 0 To Obj.MemberNum - 1
            GroupObject(0, i) = Obj.Member(i)
            GroupObject(1, i) = Obj.MemberObjNum(i)
        Next

        Dim GroupRect As System.Drawing.RectangleF = GetGroupRectF(Index, GroupObject)
        With Obj
            .PX1 = GroupRect.Left
            .PY1 = GroupRect.Top
            .PX2 = GroupRect.Right
            .PY2 = GroupRect.Bottom
        End With
        Obj = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Paints temporary feedback over ExMamezu for whichever drawing mode is active; only one
    ''' branch of the ElseIf chain runs per paint.
    ''' </summary>
    Private Sub ExMamezu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ExMamezu.Paint
        Dim Index As Integer, hdc As Integer
        Dim BasePic As System.Windows.Forms.PictureBox
        Dim PenColor As Color = Color.LightGreen
        Dim objPen1 As System.Drawing.Pen = New System.Drawing.Pen(PenColor, 1)
        Dim objPen2 As System.Drawing.Pen = New System.Drawing.Pen(PenColor, 2)
        Try
        BasePic = sender
        Index = GetSelectedIndex()

        ' Only slot 1 shows move/copy and ellipse previews. These draw through a device context
        ' from GetHdc, which must be released before the Graphics object is used again. Exit Sub
        ' still runs the Finally block that disposes the pens.
        If Index = 1 Then
            ''オートシェイプが選択されている状態で移動、コピーしているとき
            If (FlagObjectMove Or FlagObjectCopy) Then
                hdc = e.Graphics.GetHdc()

                DrawObjectMoveLine(ExMamezu, hdc, 1, m_KeyValues, OldX2, OldY2, 0, 0, False, False)

                e.Graphics.ReleaseHdc(hdc)
                Exit Sub
            End If

            ''長円選択中の時

            If FlagObjectDraw And FlagEllipseDraw Then

                If DrawObjectClass = EnumObjectSelect.mm_Ellipse Then
                    hdc = e.Graphics.GetHdc()


                    DrawEllipseBorderLine(hdc, m_KeyValues, OldX2, OldY2)

                    e.Graphics.ReleaseHdc(hdc)
                    Exit Sub
                End If
            End If
        End If
        ''オートシェイプ作成中
        ''測量ポールがクリックされている状態
        If FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Pole Then
            ''測量オートシェイプがドラッグ中の時
            If m_FlagPole1 Then
                ' Each placed point is drawn as a red 8-pixel dot centred on it, hence the offset
                ' of 4 on both axes.
                e.Graphics.FillEllipse(Brushes.Red, m_PoleX1 - 4, m_PoleY1 - 4, 8, 8)
            End If
            If m_FlagPole2 Then
                e.Graphics.FillEllipse(Brushes.Red, m_PoleX2 - 4, m_PoleY2 - 4, 8, 8)
            End If
        ElseIf FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Lead Then
            ' Lead drawing shows up to three placed points.
            If m_FlagLead1 Then
                e.Graphics.FillEllipse(Brushes.Red, m_LeadX1 - 4, m_LeadY1 - 4, 8, 8)
            End If
            If m_FlagLead2 Then
                e.Graphics.FillEllipse(Brushes.Red, m_LeadX2 - 4, m_LeadY2 - 4, 8, 8)
            End If
            If m_FlagLead3 Then
                e.Graphics.FillEllipse(Brushes.Red, m_LeadX3 - 4, m_LeadY3 - 4, 8, 8)
            End If
        ElseIf emFlagLeadStringAngleMode Then
            ' In angle mode point 2 is the anchor, and a white line runs from it to point 3.
            If m_FlagLead2 Then
                e.Graphics.FillEllipse(Brushes.Red, m_LeadX2 - 4, m_LeadY2 - 4, 8, 8)
            End If
            If m_FlagLead3 Then
                e.Graphics.DrawLine(Pens.White, m_LeadX2, m_LeadY2, m_LeadX3, m_LeadY3)
                e.Graphics.FillEllipse(Brushes.Red, m_LeadX3 - 4, m_LeadY3 - 4, 8, 8)
            End If
        ElseIf emFlagLeadStringPointMode Then
            ' Before point 2 is placed, a crosshair spanning the full client width and height
            ' follows OldX/OldY.
            If Not m_FlagLead2 Then
                e.Graphics.DrawLine(objPen1, 0, OldY, BasePic.ClientRectangle.Width, OldY)
                e.Graphics.DrawLine(objPen1, OldX, 0, OldX, BasePic.ClientRectangle.Height)
            Else
                e.Graphics.FillEllipse(Brushes.Red, m_LeadX2 - 4, m_LeadY2 - 4, 8, 8)
            End If
        ElseIf FlagVerifyPolyLineCurve Then
            ' The flag is cleared before verifying, so the check runs once per request rather than
            ' on every repaint.
            FlagVerifyPolyLineCurve = False
            VerifyPolyLineCurve(e.Graphics, 0, 0, GetPageScale(ExMamezu))
        End If
        Finally
            ' The pens are created for each paint and disposed here on every path, including the
            ' early exits.
            objPen1.Dispose()
            objPen2.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Clicking a toolbar or the menu strip hides the pen/brush and font colour panels.
    ''' </summary>
    Private Sub ToolStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseDown
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    Private Sub ToolStrip4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip4.MouseDown
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    Private Sub MenuStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuStrip1.MouseDown
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    ''' <summary>
    ''' ToolStrip5ButtonClick dispatches on button text; this handler passes a literal string
    ''' instead of reading it from sender.
    ''' </summary>
    Private Sub 寸法作図ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 寸法作図ToolStripButton5.Click
        ToolStrip5ButtonClick("寸法作図")
    End Sub
    ''' <summary>
    ''' Comparer for Array.Sort that orders by X, then by Y on a tie; e.g. (1,5) against (1,3)
    ''' returns 1, so (1,3) sorts first. It returns 0 only for equal points.
    ''' </summary>
    Private Function ComparePointX(ByVal a As System.Drawing.PointF, ByVal b As System.Drawing.PointF) As Integer
        If (a.X < b.X) Then
            Return -1
        End If
        If (b.X < a.X) Then
            Return 1
        End If
        ''X座標が同じならY座標でソート
        If (a.Y < b.Y) Then
            Return -1
        End If
        If (b.Y < a.Y) Then
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The same ordering with Y first and X as the tie-break.
    ''' </summary>
    Private Function ComparePointY(ByVal a As System.Drawing.PointF, ByVal b As System.Drawing.PointF) As Integer
        If (a.Y < b.Y) Then
            Return -1
        End If
        If (b.Y < a.Y) Then
            Return 1
        End If
        ''Y座標が同じならX座標でソート
        If (a.X < b.X) Then
            Return -1
        End If
        If (b.X < a.X) Then
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The same X-then-Y order for points that carry their original index, used for the diagonal
    ''' projections.
    ''' </summary>
    Private Function ComparePointFWithIndexX(ByVal a As PointFWithIndex, ByVal b As PointFWithIndex) As Integer
        If (a.X < b.X) Then
            Return -1
        End If
        If (b.X < a.X) Then
            Return 1
        End If
        ''X座標が同じならY座標でソート
        If (a.Y < b.Y) Then
            Return -1
        End If
        If (b.Y < a.Y) Then
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Orders MeasurePointF along the line through emMeasurePointF0 at angle emDiagonalTheta. Each
    ''' point is dropped perpendicularly onto that line, the projections are sorted, and the
    ''' original points are written back in that order.
    ''' </summary>
    Private Sub MeasurePointFSortOnDiagonalCase()
        Dim m As Single
        Dim b2 As Single

        Dim km2 As Single
        Dim x2 As Single
        Dim y2 As Single

        Dim Temp(GetUbound(MeasurePointF, 0)) As PointFWithIndex
        ' Temp2 keeps the unsorted points because the last loop overwrites MeasurePointF while
        ' reading old positions by index.
        Dim Temp2(GetUbound(MeasurePointF, 0)) As System.Drawing.PointF

        For i As Integer = 0 To GetUbound(MeasurePointF, 0)
            Temp2(i) = MeasurePointF(i)
        Next


        ' The line's direction is (b2, m), which equals (100, 100·tan θ). At exactly π/2 the
        ' tangent is unusable, so the vertical direction (0, 100) is used instead.
        If emDiagonalTheta <> (Math.PI / 2) Then
            b2 = 100
            m = b2 * Tan(emDiagonalTheta)
        Else
            b2 = 0
            m = 100
        End If

        For i As Integer = 0 To GetUbound(MeasurePointF, 0)
            ' km2 is the offset along the normal (m, -b2) divided by its squared length, and
            ' subtracting km2 times that normal gives the perpendicular foot. E.g. at θ = 0, m is
            ' 0 and b2 is 100, so km2 = -(Y - Y0)/100, x2 = X and y2 = Y0; the points then sort by
            ' X along the horizontal line.
            km2 = (m * (MeasurePointF(i).X - emMeasurePointF0.X) - _
                              b2 * (MeasurePointF(i).Y - emMeasurePointF0.Y)) / (m * m + b2 * b2)

            x2 = MeasurePointF(i).X - km2 * m
            y2 = MeasurePointF(i).Y + km2 * b2
            Temp(i).Index = i
            Temp(i).X = x2
            Temp(i).Y = y2
        Next

        ' On a vertical line all projections share the same X, so the Y tie-break decides the
        ' order.
        Array.Sort(Temp, AddressOf ComparePointFWithIndexX)

        For i As Integer = 0 To GetUbound(MeasurePointF, 0)
            MeasurePointF(i) = Temp2(Temp(i).Index)
        Next

    End Sub

    ''' <summary>
    ''' Horizontal and vertical measures sort directly by X or Y; any other type keeps the current
    ''' order.
    ''' </summary>
    Private Sub MeasurePointFSort()

        Select Case NewMeasureClass.Type

            Case mMeasureObject.EnumMeasureType.MM_Horz

                Array.Sort(MeasurePointF, AddressOf ComparePointX)

            Case mMeasureObject.EnumMeasureType.MM_Vert

                Array.Sort(MeasurePointF, AddressOf ComparePointY)

            Case mMeasureObject.EnumMeasureType.MM_Diagonal

                MeasurePointFSortOnDiagonalCase()

        End Select

    End Sub

    Private Sub 引き出し線ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 引き出し線ToolStripButton5.Click
        ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 赤白帯連続線ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 赤白帯距離スケールToolStripButton5.Click
        ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 災害写真作成支援ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Menu items click the matching toolbar buttons, so the menu and the toolbar run the same
    ''' handler.
    ''' </summary>
    Private Sub mnuMakeMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakeMeasure.Click
        寸法作図ToolStripButton5.PerformClick()
    End Sub

    Private Sub mnuMakePole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakePole.Click
        測量ポールToolStripButton5.PerformClick()
    End Sub

    Private Sub mnuMakePoleLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakePoleLink.Click
        赤白帯距離スケールToolStripButton5.PerformClick()
    End Sub

    Private Sub mnuMakeLead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakeLead.Click
        引き出し線ToolStripButton5.PerformClick()
    End Sub

    Private Sub mnuWhatsMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWhatsMeasure.Click
        frmWhatisMeasure.ShowDialog(Me)
    End Sub

    Private Sub mnuMeasurePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub 文字入力ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 文字入力ToolStripButton5.Click
        ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 補助線水平ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 補助線水平ToolStripButton5.Click
        ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 補助線垂直ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 補助線垂直ToolStripButton5.Click
        ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 補助線全消去ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 補助線全消去ToolStripButton5.Click
        ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 補助線の設定ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 補助線の設定ToolStripButton5.Click
        ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 補助線の表示非表示ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 補助線の表示非表示ToolStripButton5.Click
        ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub mnuDeleteAddLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAddLine.Click
        DeleteSelectedObject(0, -HScrollValue, -VScrollvalue, True)
    End Sub

    Private Sub mnuAddLineSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddLineSetting.Click
        ' The settings dialog opens only when the selection includes an mm_AddLine object. Its
        ' result is read from m_ReturnDialog rather than from ShowDialog's return value, and the
        ' shapes are redrawn only on OK.
        If SelectedObjectClassIncludeClass(EnumObjectSelect.mm_AddLine) Then
            frmAddLineSetting.ShowDialog(Me)
            If m_ReturnDialog = DialogResult.OK Then
                DrawAutoShape(Nothing)
            End If
        End If
    End Sub

    Private Sub mnuSmaller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSmaller.Click
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        ' DoEvents lets the hidden panels process pending messages before the shrink button's
        ' handler runs.
        Application.DoEvents()

        画像サイズ縮小ToolStripButton1.PerformClick()
    End Sub

End Class
End Namespace
