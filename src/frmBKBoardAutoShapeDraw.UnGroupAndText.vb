' Implements the form's ungroup operation, the bounding-rectangle refresh of one group, the mouse
' and key handling of the horizontal text box YokoText, and the ordering of measurement points.
' Groups live in colGroup(Index) under string keys "1" to GroupNum(Index), and m_FlagGroupSelected
' holds one selection flag per group at position key minus one. Removing groups therefore means
' renumbering keys, member group numbers and flags together. The text box handlers share
' FlagObjectCopyReady, FlagObjectMoveReady, FlagObjectCopy and FlagObjectMove: MouseDown arms a
' copy, MouseMove turns a ready flag into an active one once the pointer leaves a small box around
' the press point, and MouseUp copies or moves the selection and then clears all four.
' MeasurePointFSort orders MeasurePointF along the axis of the new measurement.
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

    'スケール変更用倍率

    'ローカルオフスクリーン

    'グループオブジェクトの削除
    Private Sub DeleteGroupMember(ByVal Index As Integer, ByVal objClass As cGroup)
        ' Rebuilds objClass's member list, keeping only entries whose shape is still grouped. Both
        ' temporary arrays are filled before DeleteMember is called, so the kept entries are
        ' rewritten from these copies rather than from the group itself.
        Dim clsTemp As Object
        Dim Num As Integer
        Dim i As Integer
        Dim j As Integer
        Dim FlagTempClass() As mObjectCommon.EnumObjectSelect
        Dim TempGroupObjectNum() As Integer

        ' With MemberNum 0 both arrays get upper bound -1, so they are empty and every loop below
        ' is skipped.
        ReDim FlagTempClass(CInt(CDbl(objClass.MemberNum) - 1))
        ReDim TempGroupObjectNum(CInt(CDbl(objClass.MemberNum) - 1))

        Num = objClass.MemberNum

        For i = 0 To Num - 1
            FlagTempClass(i) = objClass.Item(i)
            TempGroupObjectNum(i) = objClass.MemberObjNum(i)
        Next

        For i = 0 To Num - 1
            clsTemp = mObjectCommon.GetObjectClass(Index, objClass.Item(i), objClass.MemberObjNum(i))

            ' A member whose shape lookup returns Nothing stays marked as kept; only a found shape
            ' with FlagGrouped False is dropped.
            If clsTemp IsNot Nothing Then
                'グループ化されていないときはフラグを立てる
                If clsTemp.FlagGrouped = False Then
                    FlagTempClass(i) = mObjectCommon.EnumObjectSelect.mm_NonObject
                    TempGroupObjectNum(i) = -1
                End If

            End If
        Next

        objClass.DeleteMember()

        j = 0
        ' Kept entries are packed to the front in their original order, e.g. members A, B, C with
        ' B ungrouped are written back as slot 0 = A and slot 1 = C.
        For i = 0 To Num - 1
            If FlagTempClass(i) <> mObjectCommon.EnumObjectSelect.mm_NonObject Then
                objClass.Item(j) = FlagTempClass(i)
                objClass.MemberObjNum(j) = TempGroupObjectNum(i)
                j = j + 1
            End If
        Next

    End Sub

    'グループの解除
    Private Sub UnGrouping()
        ' Dissolves every selected group on the selected index, closes the gaps in the key
        ' sequence, then reselects any enclosing groups that the freed members still belong to.
        Dim Index As Integer
        Dim i As Integer
        Dim j As Integer
        Dim Num As Integer
        Dim DeletedGroupNum As Integer
        Dim clsTempClass As cGroup
        Dim clsObjectClass As Object
        Dim DeleteNum As Integer
        Dim TempGroupMember() As Integer
        Dim DeleteMemberIndexArray() As Integer
        Dim TempArray() As Integer '選択されているグループオブジェクト変換後
        Dim ArrayBound As Integer
        Dim FlagSelected As Boolean

        Index = GetSelectedIndex()

        FlagSelected = False

        Try
            ' Each selected group is appended to emUnGroupObjectArray, one element per group,
            ' before anything is removed; the flag at position i refers to group key i+1.
            For i = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected, 0)
                If m_FlagGroupSelected(i) Then '選択されている場合

                    clsTempClass = colGroup(Index)((i + 1).ToString())
                    If clsTempClass IsNot Nothing Then
                        ArrayBound = cDrawPicture.GetUbound(emUnGroupObjectArray, 0)
                        ArrayBound = ArrayBound + 1
                        ReDim Preserve emUnGroupObjectArray(ArrayBound)
                        emUnGroupObjectArray(ArrayBound) = colGroup(Index)((i + 1).ToString())
                        FlagSelected = True

                    End If

                End If
            Next

            'グループオブジェクトを選択しなかった場合
            If FlagSelected = False Then
                Exit Sub
            End If

            ' TempArray has one slot per old group flag; a slot set to -1 marks that the group
            ' with key i+1 was removed, and any other value leaves that group in place.
            ReDim TempArray(cDrawPicture.GetUbound(m_FlagGroupSelected, 0))
            'グループ配列の初期化
            TempGroupMember = Nothing
            DeleteMemberIndexArray = Nothing
            ' DeleteNum is the upper bound of TempGroupMember, starting at -1 for the empty list.
            DeleteNum = -1

            'グループの解除
            For i = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected, 0)
                If m_FlagGroupSelected(i) Then '選択されている場合
                    ' Flags beyond GroupNum(Index) are ignored, so only existing keys are touched.
                    If i + 1 <= GroupNum(Index) Then
                        clsTempClass = colGroup(Index)((i + 1).ToString())
                        If clsTempClass IsNot Nothing Then
                            For j = 0 To clsTempClass.MemberNum - 1
                                clsObjectClass = mObjectCommon.GetObjectClass(Index, clsTempClass.Item(j), clsTempClass.MemberObjNum(j))
                                If clsObjectClass IsNot Nothing Then
                                    'グループオブジェクトを削除
                                    clsObjectClass.DeleteGroupObjNum()

                                    'グループオブジェクトの数が複数の場合
                                    If clsObjectClass.GroupObjNum >= 1 Then
                                        ' After DeleteGroupObjNum, a GroupObjNum of 1 or more
                                        ' means the shape still belongs to an enclosing group, and
                                        ' that group number is recorded once even if several
                                        ' members share it; otherwise the shape becomes ungrouped.
                                        If Not GroupNumArrayContain(TempGroupMember, clsObjectClass.GroupObjNum) Then
                                            DeleteNum = DeleteNum + 1
                                            ReDim Preserve TempGroupMember(DeleteNum)
                                            TempGroupMember(DeleteNum) = clsObjectClass.GroupObjNum
                                        End If

                                    Else
                                        '単一グループは未グループ化に変更
                                        clsObjectClass.FlagGrouped = False

                                    End If

                                    clsObjectClass = Nothing

                                End If
                            Next
                            ' Removing the key leaves a hole in the 1..GroupNum sequence that the
                            ' renumbering loop below closes.
                            colGroup(Index).Remove((i + 1).ToString())

                            '削除チェック
                            TempArray(i) = -1

                            clsTempClass = Nothing

                        End If

                    End If
                End If
            Next

            'コレクションをつめる
            For i = cDrawPicture.GetUbound(TempArray, 0) To 0 Step -1
                ' Removed slots are handled from the highest down, so shifting keys above slot i
                ' never moves a group that a lower removed slot still has to account for. For
                ' groups 1..5 with 2 and 4 removed, key 5 first becomes 4, then keys 3 and 4
                ' become 2 and 3, leaving 1..3.
                If TempArray(i) = -1 Then

                    ' Every group above the hole moves down one key. The upper limit is still the
                    ' old count here, and keys for which the lookup gives Nothing are skipped by
                    ' the check below.
                    For j = i + 2 To GroupNum(Index)
                        clsTempClass = colGroup(Index)(CStr(j))
                        If clsTempClass IsNot Nothing Then
                            colGroup(Index).Remove(CStr(j))
                            colGroup(Index).Add(CStr(j - 1), clsTempClass)
                            clsTempClass = Nothing

                            'オブジェクトグループ番号設定
                            SetGroupObjNum(Index, j, j - 1)

                            ' The recorded parent numbers get the same shift, so after compaction
                            ' they still name the same groups, e.g. parent 5 becomes 4 when group
                            ' 2 is removed.
                            For Num = 0 To cDrawPicture.GetUbound(TempGroupMember, 0)
                                If TempGroupMember(Num) = j Then
                                    TempGroupMember(Num) = j - 1
                                End If
                            Next
                        End If
                    Next

                    DeletedGroupNum = DeletedGroupNum + 1
                End If
            Next

            ' DeletedGroupNum starts at 0 and counts one per removed slot.
            GroupNum(Index) = GroupNum(Index) - DeletedGroupNum
            ' ReDim without Preserve clears every selection flag; with no groups left the upper
            ' bound is -1 and the array is empty.
            ReDim m_FlagGroupSelected(GroupNum(Index) - 1)

            'レンバリング
            For i = 0 To cDrawPicture.GetUbound(TempGroupMember, 0)
                ' Only the enclosing groups of the dissolved ones end up selected. The flag index
                ' is the group number minus one, e.g. parent 4 sets flag 3, and the bound check
                ' skips numbers past the new count.
                If TempGroupMember(i) - 1 <= cDrawPicture.GetUbound(m_FlagGroupSelected, 0) Then
                    m_FlagGroupSelected(TempGroupMember(i) - 1) = True

                End If

            Next


            ' Groups are refreshed first, then the canvas is redrawn, then the toolbar buttons are
            ' updated, all against the reduced GroupNum.
            RenewalGroup(Index)
            DrawAutoShape(Nothing)
            SetGroupingButton()

        Catch ex As Exception
            ' Any exception aborts the rest of the operation and is reported in a message box;
            ' changes made before it stay in place.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    'グループオブジェクトを構成する図形オブジェクトの数
    Private Function GroupNumArrayContain(ByVal GroupNumArray() As Integer, ByVal ObjNum As Integer) As Boolean
        ' Linear search that returns True on the first element equal to ObjNum and False
        ' otherwise. UnGrouping first calls it while TempGroupMember is still Nothing, which
        ' leaves the loop bound to cDrawPicture.GetUbound.
        Dim i As Integer

        For i = 0 To cDrawPicture.GetUbound(GroupNumArray, 0)
            If GroupNumArray(i) = ObjNum Then Return True
        Next


        Return False
    End Function

    'グループオブジェクト構成用クラスの作成
    Private Sub CalcRectMeasureGroupClass(ByVal Index As Integer, ByVal ObjGroupNum As Integer)
        ' Recomputes the stored bounding corners of group ObjGroupNum from its members; an unknown
        ' key leaves everything unchanged.
        Dim clsCGroup As cGroup
        Dim Member(,) As Integer
        Dim i As Integer
        Dim r1 As RectangleF

        clsCGroup = colGroup(Index)(ObjGroupNum.ToString())

        If clsCGroup Is Nothing Then Exit Sub

        ' GetGroupRectF takes a 2 by N array: row 0 holds each member's object type and row 1 its
        ' object number, in member order.
        ReDim Member(1, CInt(clsCGroup.MemberNum - 1))
        For i = 0 To clsCGroup.MemberNum - 1
            Member(0, i) = clsCGroup.Item(i)
            Member(1, i) = clsCGroup.MemberObjNum(i)
        Next

        r1 = GetGroupRectF(Index, Member)

        With clsCGroup
            ' PX1/PY1 take the top-left corner and PX2/PY2 the bottom-right corner of the returned
            ' rectangle.
            .PX1 = r1.Left
            .PY1 = r1.Top
            .PX2 = r1.Right
            .PY2 = r1.Bottom
        End With

        clsCGroup = Nothing
    End Sub

    Private Sub YokoText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.GotFocus
        ' FlagTextBoxFocused stays True until LostFocus. The Delete menu item is turned off while
        ' the box has focus, and LostFocus does not turn it back on.
        FlagTextBoxFocused = True
        mnuObjectDelete.Enabled = False

    End Sub

    Private Sub YokoText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.TextChanged

        Dim clsTempClass As Object

        ' Text is copied only when exactly one object is selected: an upper bound of -1 means none
        ' and a value above 0 means several.
        If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Or cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) > 0 Then
            Exit Sub
        End If

        ' While FlagText is set, edits stay in the box and are not written to the object.
        If FlagText Then Exit Sub

        clsTempClass = GetSelectedObjectClass(GetSelectedIndex(), 0)

        ' For auto-sized text the object receives the new text before AdjustTextBoxSize and
        ' DrawAutoShape run. Otherwise the box content is realigned vertically by the object's
        ' RectAlignV and then stored without a redraw.
        If clsTempClass.AutoSize Then
            clsTempClass.strText = YokoText.Text
            AdjustTextBoxSize(PicView)
            DrawAutoShape(Nothing)

        Else
            YokoTextBoxVerticalAlignment(YokoText.Text, YokoText, clsTempClass.RectAlignV)
            clsTempClass.strText = YokoText.Text

        End If

    End Sub

    Private Sub YokoText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YokoText.MouseDown
        Dim Button As MouseButtons = e.Button
        Dim Shift As Keys = Control.ModifierKeys
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        If Button = Windows.Forms.MouseButtons.Left Then
            ' FlagCtrlMove is set only by a Ctrl+left press and is cleared by any left press or
            ' release.
            FlagCtrlMove = False

            'CONTROL+ドラッグ（コピー）に変更

            If (Shift And Keys.Control) <> 0 Then
                'マウスの形状をデフォルトに
                ChangeTextBoxSelectedModeToMove(True)

                ' Starting a Ctrl drag hides both floating panels and clears all four move/copy
                ' flags, so no earlier drag state carries over.
                PanelPenBrushVisibleFalse()
                PanelFontColorVisibleFalse()

                'マウスの形状をコピーに設定
                FlagObjectMove = False
                FlagObjectMoveReady = False
                FlagObjectCopy = False
                FlagObjectCopyReady = False

                FlagCtrlMove = True

                ' The press point is stored in PicView coordinates (box position plus local
                ' offset) as the centre of the drag dead zone used by MouseMove.
                m_MouseDownX = YokoText.Left + X
                m_MouseDownY = YokoText.Top + Y

                ' The box text is written to its object before the copy is armed;
                ' FlagObjectCopyReady is set last.
                AddYokoTextToClass()
                ToolbarZorderButtonEnabledChange()
                ToolBarFormatButtonsEnabledChange()

                FlagObjectCopyReady = True

            End If

        ElseIf Button = Windows.Forms.MouseButtons.Right Then
            ' Records that the popup menu was opened from the text box.
            FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText
            With YokoText
                'ポップアップメニュー選択後に設定するテキストボックスの選択範囲を取得
                emSelectedStart = .SelectionStart
                ' emSelectedEnd holds the selection length, not an end position, and both values
                ' are written back at the end of this block.
                emSelectedEnd = .SelectionLength

                ' The box is focused, disabled, PicView is focused, and then the box is re-enabled
                ' and refocused before its saved selection is reapplied.
                .Focus()
                .Enabled = False
                PicView.Focus()
                ' Paste is offered only when the clipboard holds text, and Cut and Copy only when
                ' text is selected; Delete, measurement copy and the vertex item are off while
                ' editing text.
                If My.Computer.Clipboard.ContainsText Then
                    mnuObjectPaste.Enabled = True
                Else
                    mnuObjectPaste.Enabled = False
                End If

                mnuAddTextBox.Text = "テキスト編集の終了"

                mnuObjectDelete.Enabled = False

                If .SelectedText = String.Empty Then
                    mnuObjectCut.Enabled = False
                    mnuObjectCopy.Enabled = False
                Else
                    mnuObjectCut.Enabled = True
                    mnuObjectCopy.Enabled = True
                End If
                mnuMeasureCopy.Visible = False
                mnuVertex.Visible = False

                .Enabled = True
                .Focus()

                'テキストクラスを選択している場合には、テキストクラスのコンテクストメニューを有効にする
                YokoText.ContextMenuStrip = mnuObjectPopUp

                'テキストボックスの選択範囲を復元し、カーソルを移動しない
                .SelectionStart = emSelectedStart
                .SelectionLength = emSelectedEnd
            End With
        End If

    End Sub

    Private Sub YokoText_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YokoText.MouseMove
        Dim Button As MouseButtons = e.Button
        Dim Shift As Keys = Control.ModifierKeys
        Dim r As cAPIFunctions.RECTEx
        Dim X1 As Single
        Dim Y1 As Single
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        If Button = Windows.Forms.MouseButtons.Left Then

            ' With a drag already in progress, holding Ctrl sets the SizeAll cursor and the
            ' copy-ready flag, and releasing it shows DragCopyCursor and sets the move-ready flag.
            If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) >= 0 AndAlso (FlagObjectCopy Or FlagObjectMove) Then

                If (Shift And Keys.Control) <> 0 Then
                    YokoText.Cursor = Cursors.SizeAll

                    FlagObjectCopyReady = True

                Else
                    YokoText.Cursor = cPublicVar.DragCopyCursor
                    FlagObjectMoveReady = True

                End If

            End If

            ' The dead zone spans two units either side of the press point. For a press at
            ' (100,50) it covers (98,48)-(102,52), so the drag starts only once the pointer
            ' reaches a point outside it, such as (103,50).
            cAPIFunctions.SetRect(r, m_MouseDownX - 2, m_MouseDownY - 2, m_MouseDownX + 2, m_MouseDownY + 2)

            X1 = YokoText.Left + X
            Y1 = YokoText.Top + Y

            'ObjectClassのバウンドを見て、０ー２を移動中にする
            If FlagObjectCopyReady Then
                ' A zero result is taken to mean the pointer is outside the dead zone. Copy is
                ' checked before move, and the early Exit Sub skips the cursor reset at the end.
                If cAPIFunctions.PtInRect(r, X1, Y1) = 0 Then

                    If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) >= 0 Then

                        'HDCの設定
                        GetpHDC()

                        ' GetpHDC is paired with ReleasepHDC in MouseUp. This copy outline call
                        ' differs from the move call below only in its second-to-last argument,
                        ' which is False here and True there.
                        FlagObjectCopy = True

                        'オブジェクト移動中線表示
                        DrawObjectMoveLine(PicView, g_pHDC, GetSelectedIndex(), Shift, X1, Y1, 0, 0, False, True)

                        Exit Sub
                    End If

                End If
            End If

            If FlagObjectMoveReady Then

                If cAPIFunctions.PtInRect(r, X1, Y1) = 0 Then

                    If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) >= 0 Then
                        'HDCの設定
                        GetpHDC()

                        FlagObjectMove = True

                        'オブジェクト移動中線表示
                        DrawObjectMoveLine(PicView, g_pHDC, GetSelectedIndex(), Shift, X1, Y1, 0, 0, True, True)

                        Exit Sub
                    End If
                End If
            End If

        End If

        'CONTROL+ドラッグ（コピー）に変更
        If (Shift And Keys.Control) <> 0 Then
            ' Without an active drag the cursor only mirrors Ctrl: SizeAll while it is held, IBeam
            ' otherwise.
            YokoText.Cursor = Cursors.SizeAll
        Else
            YokoText.Cursor = Cursors.IBeam

        End If

    End Sub

    Private Sub YokoText_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YokoText.MouseUp
        Dim Button As MouseButtons = e.Button
        Dim Shift As Keys = Control.ModifierKeys
        Dim X1 As Single
        Dim Y1 As Single
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        ' Releases the device context obtained in MouseMove before any outcome is applied.
        ReleasepHDC()

        X1 = YokoText.Left + X
        Y1 = YokoText.Top + Y

        If Button = Windows.Forms.MouseButtons.Left Then
            FlagCtrlMove = False

            'コピー中ならばコピー実行
            If FlagObjectCopy Then

                ' If Ctrl is still down at release, the selection is copied to the release point
                ' and all flags are cleared. If Ctrl was let go during a copy drag, the operation
                ' falls through as a move.
                If (Shift And Keys.Control) <> 0 Then

                    FlagObjectCopy = False
                    FlagObjectCopyReady = False

                    FlagObjectMove = False
                    FlagObjectMoveReady = False

                    FlagObjectMove = False

                    YokoText.Cursor = Cursors.IBeam

                    'コピーの実行
                    CopyDrawClass(PicView, GetSelectedIndex(), PageScale, 0, 0, X1, Y1)

                    Exit Sub
                Else
                    FlagObjectMove = True
                End If
            End If
        End If

        If FlagObjectMove Then
            ' RenewalClass moves the selection to the release point only when a move is active;
            ' every path reaching here then clears all four drag flags.
            RenewalClass(PicView, GetSelectedIndex(), X1, Y1, 0, 0)
        End If

        FlagObjectMove = False
        FlagObjectMoveReady = False

        FlagObjectCopy = False
        FlagObjectCopyReady = False

    End Sub

    Private Sub YokoText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YokoText.KeyDown
        Dim KeyCode As Keys = e.KeyCode
        Dim Shift As Keys = Control.ModifierKeys

        ' Pressing Ctrl switches an I-beam cursor on the text box to SizeAll; any other key
        ' restores the I-beam.
        If KeyCode = Keys.ControlKey Then

            If YokoText.Cursor Is Cursors.IBeam Then
                YokoText.Cursor = Cursors.SizeAll
            End If

            If PicView.Cursor Is Cursors.SizeAll Then
                PicView.Cursor = Cursors.SizeAll
            End If

        Else
            YokoText.Cursor = Cursors.IBeam

        End If
    End Sub

    Private Sub YokoText_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YokoText.KeyUp
        Dim KeyCode As Integer = e.KeyCode  ' Keys型に変換しない。
        Dim shift As Integer = e.KeyData \ &H10000 ' Keys型に変換しない。

        ' On any key release, a drag-copy cursor reverts to IBeam on the box and to SizeAll on
        ' PicView; other cursors are left as they are.
        If YokoText.Cursor Is cPublicVar.DragCopyCursor Then
            YokoText.Cursor = Cursors.IBeam
        End If

        If PicView.Cursor Is cPublicVar.DragCopyCursor Then
            PicView.Cursor = Cursors.SizeAll
        End If

    End Sub

    Private Sub YokoText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.LostFocus

        FlagTextBoxFocused = False

    End Sub

    Private Sub ToolStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseDown
        ' A press on either toolbar closes both floating panels and marks the settings form dirty.
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        frmBKBoardSetting.FlagDirty = True
    End Sub

    Private Sub ToolStrip2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip2.MouseDown
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        frmBKBoardSetting.FlagDirty = True

    End Sub

    Private Sub MeasurePointFSort()
        ' Sorts MeasurePointF in place by the new measurement's type: horizontal by X, vertical by
        ' Y, and diagonal by position along the slanted line. Other types leave the order
        ' unchanged.
        Select Case mObjectCommon.NewMeasureClass.Type
            Case mMeasureObject.EnumMeasureType.MM_Horz
                'X座標のみでソート
                Array.Sort(MeasurePointF, AddressOf ComparePointX)

            Case mMeasureObject.EnumMeasureType.MM_Vert
                'Y座標のみでソート
                Array.Sort(MeasurePointF, AddressOf ComparePointY)

            Case mMeasureObject.EnumMeasureType.MM_Diagonal
                MeasurePointFSortOnDiagonalCase()
        End Select
    End Sub

    'X座標のみでソート / PointF構造体に対応 (VarSleepCommon.bas -> FormSearchSort() にある)
    Private Function ComparePointX(ByVal a As PointF, ByVal b As PointF) As Integer
        ' Returns -1, 0 or +1 for use as a Comparison. Equal X values are ordered by Y, so (1,5)
        ' sorts after (1,3).
        If a.X < b.X Then Return -1
        If b.X < a.X Then Return +1

        If a.Y < b.Y Then Return -1
        If b.Y < a.Y Then Return +1
        Return 0
    End Function

    'Y座標のみでソート / PointF構造体に対応 (VarSleepCommon.bas -> FormSearchSort() にある)
    Private Function ComparePointY(ByVal a As PointF, ByVal b As PointF) As Integer
        ' Mirror of ComparePointX, with Y as the primary key and X as the tie-break.
        If a.Y < b.Y Then Return -1
        If b.Y < a.Y Then Return +1

        If a.X < b.X Then Return -1
        If b.X < a.X Then Return +1
        Return 0
    End Function

    ''' <summary>
    ''' A projected point paired with the index of its source point, so the order found on the
    ''' projections can be applied to the original points.
    ''' </summary>
    Private Structure PointFWithIndex
        Dim Index As Integer
        Dim X As Single
        Dim Y As Single
    End Structure

    'X座標のみでソート
    'PointF構造体に対応 (VarSleepCommon.bas -> FormSearchSort() にある)
    Private Function ComparePointFWithIndexX(ByVal a As PointFWithIndex, ByVal b As PointFWithIndex) As Integer
        ' Same ordering as ComparePointX, applied to the projected coordinates.
        If a.X < b.X Then Return -1
        If b.X < a.X Then Return +1

        If a.Y < b.Y Then Return -1
        If b.Y < a.Y Then Return +1
        Return 0
    End Function

    '斜め寸法線ソート処理　クラス宣言より移行
    Private Sub MeasurePointFSortOnDiagonalCase()
        ' Orders points by where their perpendicular projections fall on the line through
        ' emMeasurePointF0 at angle emDiagonalTheta.
        Dim x2, y2, x3, y3, a, b, c As Single
        Dim i As Integer
        Dim tmp(cDrawPicture.GetUbound(MeasurePointF)) As PointFWithIndex
        Dim tmp2(cDrawPicture.GetUbound(MeasurePointF)) As PointF

        a = emDiagonalTheta

        ' The direction (x2,y2) is (100, 100·tan a); only an angle exactly equal to π/2 takes
        ' (0,100) instead. Either way x2²+y2² is at least 10000, so the division below never
        ' divides by zero.
        If a <> (Math.PI / 2) Then
            x2 = 100
            y2 = CSng(x2 * Math.Tan(a))
        Else
            x2 = 0
            y2 = 100
        End If

        ' The original points are copied because MeasurePointF is overwritten in place at the end.
        For i = 0 To cDrawPicture.GetUbound(MeasurePointF)
            tmp2(i) = MeasurePointF(i)
        Next

        For i = 0 To cDrawPicture.GetUbound(MeasurePointF)
            ' c scales the normal (y2,-x2), so (x3,y3) is the foot of the perpendicular from the
            ' point to the line. With a = 0 this gives y3 = emMeasurePointF0.Y and leaves x3
            ' unchanged; with a = π/2 it gives x3 = emMeasurePointF0.X, so the sort falls back to
            ' Y.
            c = (y2 * (MeasurePointF(i).X - emMeasurePointF0.X) - x2 * (MeasurePointF(i).Y - emMeasurePointF0.Y)) / (y2 * y2 + x2 * x2)
            x3 = MeasurePointF(i).X - c * y2
            y3 = MeasurePointF(i).Y + c * x2

            tmp(i).Index = i
            tmp(i).X = x3
            tmp(i).Y = y3
        Next

        ' Sorting by projected X, then Y, gives the order along the line, and each original point
        ' is then written at its rank.
        Array.Sort(tmp, AddressOf ComparePointFWithIndexX)

        For i = 0 To cDrawPicture.GetUbound(MeasurePointF)
            MeasurePointF(i) = tmp2(tmp(i).Index)
        Next

    End Sub

End Class
End Namespace
