' Provides part of the picture-editing form: ungrouping selected shape groups, dispatching
' double-clicks to the right settings dialog, keeping bitmap handles and undo history in step,
' canvas resizing, and menu items that forward to toolbar buttons. Group state lives in
' mGroupObject, where groups are stored under 1-based numeric string keys and m_FlagGroupSelected
' holds one selection flag per group, so ungrouping must renumber both together. Every modal
' dialog here reports its outcome through cDrawPicture.m_ReturnDialog, which callers read straight
' after ShowDialog. hBitmap is the displayed bitmap, OrghBitmap the original, and SetPrePoshBitmap
' must be called before hBitmap is overwritten.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Compacts a group's member list so that members whose object now has FlagGrouped False are
    ''' dropped. A member whose object lookup returns Nothing is kept. Example: members [A, B, C]
    ''' where B is no longer grouped end up as A in slot 0 and C in slot 1.
    ''' </summary>
    Private Sub DeleteGroupMember(ByVal Index As Integer, ByVal objClass As cGroup)

        Dim objChild As Object
        Dim i As Integer
        Dim j As Integer
        Dim objMemberNum As Integer
        ' The kind and number pairs are copied out first because DeleteMember clears the group's
        ' own list before the survivors are written back. With MemberNum 0 these arrays are empty
        ' and every loop below is skipped.
        Dim tmpObjectClass(objClass.MemberNum - 1) As EnumObjectSelect
        Dim tmpObjectNum(objClass.MemberNum - 1) As Integer

        objMemberNum = objClass.MemberNum
        For i = 0 To objMemberNum - 1
            tmpObjectClass(i) = objClass.Member(i)
            tmpObjectNum(i) = objClass.MemberObjNum(i)
        Next i
        ' Members that have left the group are marked with the mm_NonObject and -1 sentinel pair
        ' instead of being removed, so positions i still line up with the snapshot.
        For i = 0 To objMemberNum - 1
            objChild = mObjectCommon.GetObjectClass(Index, objClass.Member(i), objClass.MemberObjNum(i))
            If objChild IsNot Nothing Then
                If objChild.FlagGrouped = False Then
                    tmpObjectClass(i) = EnumObjectSelect.mm_NonObject
                    tmpObjectNum(i) = -1
                End If
            End If
        Next i
        objClass.DeleteMember()
        j = 0
        ' j counts the survivors, so the kept entries are written back in their original order
        ' with no gaps.
        For i = 0 To objMemberNum - 1
            If tmpObjectClass(i) <> EnumObjectSelect.mm_NonObject Then
                objClass.Member(j) = tmpObjectClass(i)
                objClass.MemberObjNum(j) = tmpObjectNum(i)
                j = j + 1
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Ungroups every selected group in group set 0 and renumbers the groups that remain so their
    ''' keys stay contiguous from 1. Members that still belong to an outer group keep it, and that
    ''' outer group ends up selected. Members left with no group get FlagGrouped cleared.
    ''' </summary>
    Private Sub UnGrouping()

        Dim tmpMemberNum As Integer
        Dim tmpArray() As Integer
        Dim i As Integer
        Dim FlagUnGrouping As Boolean
        Dim GroupObjNum As Integer
        Dim objMemberClass As Object
        Dim ChangeGroupNum As Integer
        Dim DeleteGroupCount As Integer
        Dim objGroupClass As cGroup
        Dim DelGroupNumArray() As Integer
        Dim DelGroupNumArraySize As Integer
        Dim DeleteGroupNumArray() As Integer
        Dim destGroupNumArray() As Integer
        Dim ChangeMemberNum() As Integer

        GroupObjNum = 0
        FlagUnGrouping = False
        Try
            ' First pass: each selected group that exists is appended to emUnGroupObjectArray. If
            ' no selected group is found, nothing else changes.
            For i = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected)
                If mGroupObject.m_FlagGroupSelected(i) Then
                    objGroupClass = mGroupObject.colGroup(GroupObjNum).Item((i + 1).ToString)
                    If objGroupClass IsNot Nothing Then
                        DelGroupNumArraySize = cDrawPicture.GetUbound(emUnGroupObjectArray) + 1
                        ReDim Preserve emUnGroupObjectArray(DelGroupNumArraySize)
                        emUnGroupObjectArray(DelGroupNumArraySize) = mGroupObject.colGroup(GroupObjNum).Item((i + 1).ToString)
                        FlagUnGrouping = True
                    End If
                End If
            Next i
            If FlagUnGrouping = False Then
                Exit Sub
            End If
            ' tmpArray has one slot per group. A slot set to -1 means group i + 1 was removed, and
            ' the backward pass below uses this.
            ReDim tmpArray(cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected))
            destGroupNumArray = Nothing
            DeleteGroupNumArray = Nothing
            ' From here DelGroupNumArraySize is reused as the upper bound of destGroupNumArray,
            ' which starts out empty.
            DelGroupNumArraySize = -1
            For i = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected)
                If mGroupObject.m_FlagGroupSelected(i) Then
                    ' Skips selection flags that point past the current group count.
                    If i + 1 <= mGroupObject.GroupNum(GroupObjNum) Then
                        objGroupClass = mGroupObject.colGroup(GroupObjNum).Item((i + 1).ToString)
                        If objGroupClass IsNot Nothing Then
                            For tmpMemberNum = 0 To objGroupClass.MemberNum - 1
                                objMemberClass = mObjectCommon.GetObjectClass(GroupObjNum, objGroupClass.Member(tmpMemberNum), objGroupClass.MemberObjNum(tmpMemberNum))
                                If objMemberClass IsNot Nothing Then
                                    ' DeleteGroupObjNum drops the member's innermost group, so
                                    ' GroupObjNum now holds the enclosing group number, or a value
                                    ' below 1 if none is left.
                                    objMemberClass.DeleteGroupObjNum()

                                    If objMemberClass.GroupObjNum >= 1 Then
                                        ' Each enclosing group number is recorded only once, so it
                                        ' can be reselected after renumbering.
                                        If GroupNumArrayContain(destGroupNumArray, objMemberClass.GroupObjNum) = False Then
                                            DelGroupNumArraySize = DelGroupNumArraySize + 1
                                            ReDim Preserve destGroupNumArray(DelGroupNumArraySize)
                                            destGroupNumArray(DelGroupNumArraySize) = objMemberClass.GroupObjNum
                                        End If
                                    Else
                                        objMemberClass.FlagGrouped = False
                                    End If
                                    objMemberClass = Nothing
                                End If
                            Next tmpMemberNum
                            ' Groups are keyed by their 1-based number as a string, so flag index
                            ' i maps to key i + 1.
                            mGroupObject.colGroup(GroupObjNum).Remove((i + 1).ToString)
                            tmpArray(i) = -1
                            objGroupClass = Nothing
                        End If
                    End If
                End If
            Next i
            ' Walks backward so that closing a higher gap never shifts a group that a lower gap
            ' still has to move. Example: with groups 1 to 5 and groups 2 and 4 removed, slot 3
            ' moves group 5 to 4. Then slot 1 moves 3 to 2 and the old 5 to 3, and the now-empty
            ' key 5 is skipped by the Nothing check.
            For i = cDrawPicture.GetUbound(tmpArray) To 0 Step -1
                If tmpArray(i) = -1 Then
                    ' Group number i + 1 was removed, so only the groups from i + 2 upward move
                    ' down by one.
                    For ChangeGroupNum = i + 2 To mGroupObject.GroupNum(GroupObjNum)
                        objGroupClass = mGroupObject.colGroup(GroupObjNum).Item(CStr(ChangeGroupNum))
                        If objGroupClass IsNot Nothing Then
                            mGroupObject.colGroup(GroupObjNum).Remove(CStr(ChangeGroupNum))
                            mGroupObject.colGroup(GroupObjNum).Add(CStr(ChangeGroupNum - 1), objGroupClass)
                            objGroupClass = Nothing
                            ' Object back-references and pending reselection numbers are shifted
                            ' together with the collection key, so all three stay in agreement.
                            mObjectExt.SetGroupObjNum(GroupObjNum, ChangeGroupNum, ChangeGroupNum - 1)
                            For tmpMemberNum = 0 To cDrawPicture.GetUbound(destGroupNumArray)
                                If destGroupNumArray(tmpMemberNum) = ChangeGroupNum Then
                                    destGroupNumArray(tmpMemberNum) = ChangeGroupNum - 1
                                End If
                            Next tmpMemberNum
                        End If
                    Next ChangeGroupNum
                    DeleteGroupCount = DeleteGroupCount + 1
                End If
            Next i
            ' DeleteGroupCount counts the removed slots, so GroupNum ends up equal to the number
            ' of groups left.
            mGroupObject.GroupNum(GroupObjNum) -= DeleteGroupCount
            ' ReDim without Preserve resets every flag to False. Only the enclosing groups
            ' recorded above are set again.
            ReDim mGroupObject.m_FlagGroupSelected(mGroupObject.GroupNum(GroupObjNum) - 1)
            For i = 0 To cDrawPicture.GetUbound(destGroupNumArray)
                ' Group numbers are 1-based and flags are 0-based, hence the minus one. Numbers
                ' beyond the new count are skipped.
                If destGroupNumArray(i) - 1 <= cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected) Then
                    mGroupObject.m_FlagGroupSelected(destGroupNumArray(i) - 1) = True
                End If
            Next i
            ' Runs only after renumbering is complete, so the group refresh, redraw, button state
            ' and undo record all see the final numbering.
            mObjectCommon.RenewalGroup(GroupObjNum)
            DrawAutoShape()
            SetGroupingButton()
            ReserveReDoUnDoCommentInfoAutoShape()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Linear search that returns True at the first element equal to ObjNum, and False otherwise.
    ''' </summary>
    Private Function GroupNumArrayContain(ByVal GroupNumArray() As Integer, _
                                          ByVal ObjNum As Integer) As Boolean

        Dim i As Integer

        For i = 0 To cDrawPicture.GetUbound(GroupNumArray)
            If GroupNumArray(i) = ObjNum Then
                GroupNumArrayContain = True
                Exit Function
            End If
        Next i
        GroupNumArrayContain = False

    End Function

    ''' <summary>
    ''' Recomputes a group's bounding box from its members and stores it in PX1, PY1, PX2 and PY2.
    ''' Returns without change if no group is stored under that number.
    ''' </summary>
    Private Sub CalcRectMeasureGroupClass(ByVal Index As Integer, ByVal ObjGroupNum As Integer)

        Dim GroupClass As cGroup
        Dim GroupArray(,) As Integer
        Dim j As Integer
        Dim Rect3 As RectangleF

        GroupClass = mGroupObject.colGroup(Index).Item(ObjGroupNum.ToString)
        If GroupClass Is Nothing Then Exit Sub
        ' Row 0 of the array holds each member's kind as an integer and row 1 holds its object
        ' number, which is the layout GetGroupRectF is given.
        ReDim GroupArray(1, GroupClass.MemberNum - 1)
        With GroupClass
            For j = 0 To .MemberNum - 1
                GroupArray(0, j) = CInt(.Member(j))
                GroupArray(1, j) = .MemberObjNum(j)
            Next j
        End With
        Rect3 = mObjectCommon.GetGroupRectF(Index, GroupArray)
        With GroupClass
            .PX1 = Rect3.Left
            .PY1 = Rect3.Top
            .PX2 = Rect3.Right
            .PY2 = Rect3.Bottom
        End With
        GroupClass = Nothing

    End Sub

    ''' <summary>
    ''' Returns True if a measure is selected and its dialog was shown, and returns False otherwise
    ''' so that the double-click can be handled by later checks.
    ''' </summary>
    Private Function ShowMeasureDraw() As Boolean

        Dim i As Integer
        Dim usedFlagMeasureSelected As Boolean

        usedFlagMeasureSelected = False
        ' Exit For leaves i on the first selected measure, so i + 1 is its 1-based number. If
        ' nothing is selected, i runs past the end but is not used.
        For i = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected)
            If mMeasureObject.m_FlagMeasureSelected(i) = True Then
                usedFlagMeasureSelected = True
                Exit For
            End If
        Next i
        If usedFlagMeasureSelected AndAlso mObjectCommon.SelectedMeasureClass IsNot Nothing Then
            frmMeasureDraw.ShowDialog(Me)
            ' OK and Ignore both refresh the measure's members, attributes, measure group and
            ' group. Only OK, and only when FlagDrawMeasure is set, goes on to the value dialog.
            ' Any other result skips the refresh, but the shape is still redrawn.
            If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                RenewalMeasureMemberClass(i + 1)
                SetMeasureMemberAttri(i + 1)
                RenewalMeasureGroup(i + 1)
                RenewalGroupClass(i + 1)
                If mObjectCommon.SelectedMeasureClass.FlagDrawMeasure = True Then
                    frmMeasureValue.ShowDialog(Me)
                End If
            ElseIf cDrawPicture.m_ReturnDialog = DialogResult.Ignore Then
                RenewalMeasureMemberClass(i + 1)
                SetMeasureMemberAttri(i + 1)
                RenewalMeasureGroup(i + 1)
                RenewalGroupClass(i + 1)
            End If
            DrawAutoShape()
            ShowMeasureDraw = True
        Else
            ShowMeasureDraw = False
        End If

    End Function
    ''' <summary>
    ''' Chooses a settings dialog based on the current measure tool. True tells the double-click
    ''' handler to stop. Paths that show nothing leave the result at its default of False.
    ''' </summary>
    Private Function ShowMeasureTool() As Boolean

        Select Case emMeasureTool
            Case EnumMeasureTool.MM_Pole
                ' A selection of plain poles edits single pole links. Failing that, a selection of
                ' measure poles edits measure poles. Any other selection returns False.
                If SelectedObjectClassIncludeOnlyPole() Then
                    mPoleObject.TargetPoleClass = mPoleObject.EnumTargetPoleClass.MM_SelectedSinglePoleLinkClass
                    frmPoleSetting.ShowDialog(Me)
                    If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                        DrawAutoShape()
                    End If
                    ShowMeasureTool = True
                Else
                    If SelectedObjectClassIncludeOnlyMeasurePole() Then
                        mPoleObject.TargetPoleClass = mPoleObject.EnumTargetPoleClass.MM_SelectedMeasurePoleClass
                        frmPoleSetting.ShowDialog(Me)
                        If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                            DrawAutoShape()
                        End If
                        ShowMeasureTool = True
                    End If
                End If
            Case EnumMeasureTool.MM_PoleLink
                If SelectedObjectClassIncludeOnlyPoleLink() Then
                    mPoleObject.TargetPoleClass = mPoleObject.EnumTargetPoleClass.MM_SelectedMultiplePoleLinkClass
                    frmPoleLinkSetting.ShowDialog(Me)
                    ' Unlike the other tools, the pole link dialog result is not checked. Pending
                    ' messages are pumped and the shape is always redrawn.
                    System.Windows.Forms.Application.DoEvents()
                    DrawAutoShape()
                    ShowMeasureTool = True
                End If
            Case EnumMeasureTool.MM_Measure
                If ShowMeasureDraw() Then
                    ShowMeasureTool = True
                End If
            Case EnumMeasureTool.MM_Lead
                ' Both lead tools show their dialog whenever the tool is active, whatever is
                ' selected, and always return True.
                mLeadObject.TargetLeadClass = mLeadObject.EnumTargetLeadClass.MM_SelectedLeadClass
                frmLeadSetting.ShowDialog(Me)
                If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                    DrawAutoShape()
                End If
                ShowMeasureTool = True
            Case EnumMeasureTool.MM_LeadString
                mLeadObject.TargetLeadClass = mLeadObject.EnumTargetLeadClass.MM_SelectedLeadClass
                frmLeadStringSetting.ShowDialog(Me)
                If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                    DrawAutoShape()
                End If
                ShowMeasureTool = True
        End Select

    End Function

    ''' <summary>
    ''' Handles a double-click in a fixed order of priority: measure tool dialogs, then added-line
    ''' settings, then finishing a polygon being drawn or a trim polygon, and last the general
    ''' format dialog. Each branch that acts exits at once.
    ''' </summary>
    Private Sub PicView_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicView.DoubleClick

        ' Double-clicks are ignored while a measure is being drawn or a lead string angle or point
        ' is being placed.
        If FlagMeasureDrawMode Then Exit Sub
        If emFlagLeadStringAngleMode Then Exit Sub
        If emFlagLeadStringPointMode Then Exit Sub
        ' Clears the move flags so that the clicks of a double-click do not leave a pending drag.
        FlagObjectMoveReady = False
        FlagObjectMove = False
        If ShowMeasureTool() Then Exit Sub

        If SelectedObjectClassIncludeClass(EnumObjectSelect.mm_AddLine) Then
            frmAddLineSetting.ShowDialog(Me)
            If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
                DrawAutoShape()
            End If
            Exit Sub
        End If

        If FlagObjectDraw Then
            If DrawObjectClass = EnumObjectSelect.mm_Polygon Then
                PolygonEnd()
                ToolbarZorderButtonEnabledChange()
                Exit Sub
            End If
        Else
            If FlagTrimPolygonDraw Then
                TrimPolygonEnd()
                Exit Sub
            End If
        End If

        ' An upper bound of -1 for the first dimension means no object is selected, so there is
        ' nothing to format.
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then Exit Sub
        ObjectFormatSetting()

    End Sub

    ''' <summary>
    ''' Pending messages are pumped before the modal format dialog, and the form is repainted after
    ''' it closes. Toolbar and text box state are updated only on OK, but the shapes are redrawn in
    ''' every case.
    ''' </summary>
    Private Sub ObjectFormatSetting()

        Application.DoEvents()
        frmObjectFormat.ShowDialog(Me)
        Me.Refresh()
        If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
            ToolBarFormatButtonsEnabledChange()
            ChangeTextBoxSelectedModeToMove(False)
            AdjustTextBoxSize(PicView)
        End If
        DrawAutoShape()

    End Sub
    ''' <summary>
    ''' Returns the handle of the displayed bitmap as it is stored, as an Integer.
    ''' </summary>
    Public Function GethBitmap() As Integer

        GethBitmap = hBitmap

    End Function

    ''' <summary>
    ''' Replaces the stored handle without deleting the previous bitmap.
    ''' </summary>
    Public Sub SethBitmap(ByVal tmphBitmap As Integer)
        hBitmap = tmphBitmap
    End Sub

    ''' <summary>
    ''' Deletes the existing original bitmap through DeleteObject before storing the new handle, so
    ''' only one original is held at a time. A value of 0 means none is held.
    ''' </summary>
    Public Sub SetOrghBitmap(ByVal tmphBitmap As Integer)

        If OrghBitmap <> 0 Then
            cAPIFunctions.DeleteObject(OrghBitmap)
            OrghBitmap = 0
        End If
        OrghBitmap = tmphBitmap
        emUnDoCommandName = "原画像"

    End Sub

    Private Sub ShowPicSize(ByVal tmphBitmap As Integer)

        Dim tmpBMP As cPublicVar.BitmapEx
        Dim w As Integer
        Dim h As Integer

        ' The structure size is passed so the API call fills tmpBMP with the bitmap's header
        ' fields.
        cAPIFunctions.GetBitmapObject(tmphBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), tmpBMP)
        '画像の幅、高さ情報は、GetBitmapObject関数で取得する（Get_PicInfo関数は使用しない）
        w = tmpBMP.bmWidth
        h = tmpBMP.bmHeight
        ' Writes the size and embitCount into the third status bar item, formatted as width ×
        ' height followed by the bit depth.
        StatusStrip1.Items(2).Text = "画像サイズ：" & Space(1) & w.ToString & "×" & h.ToString & Space(1) & embitCount.ToString & "bit"

    End Sub

    ''' <summary>
    ''' Records a picture change in the redo/undo history. The new bitmap is shown and stored under
    ''' strCommandName, then the previous handle is written into the slot just before
    ''' emPicReDoUnDoIndex, if that slot is in range. A previous handle of 0 is not recorded.
    ''' </summary>
    Public Sub SetPrePoshBitmap(ByVal tmpPrehBitmap As Integer, ByVal tmpPoshBitmap As Integer, ByVal strCommandName As String)

        ShowPicSize(tmpPoshBitmap)

        ReserveReDoUnDo(frmThumbNailPicEdit.EnumReDoUnDoKind.MM_Pic, tmpPoshBitmap, strCommandName)
        If tmpPrehBitmap <> 0 Then
            If emPicReDoUnDoIndex - 1 >= 0 And emPicReDoUnDoIndex - 1 <= cDrawPicture.GetUboundArrayList(ReDoUnDohBitmap) Then
                ReDoUnDohBitmap(emPicReDoUnDoIndex - 1) = tmpPrehBitmap
            End If
        End If

    End Sub
    ''' <summary>
    ''' Menu items only call PerformClick on the matching toolbar button, so both routes run the
    ''' same handler.
    ''' </summary>
    Private Sub mnuUnDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnDo.Click

        アンドゥToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuReDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReDo.Click

        リドゥToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuReSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReSet.Click

        リセットToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuArrange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuArrange.Click

        明るさコントラストガンマ補正ToolStripButton4.PerformClick()

    End Sub

    Private Sub mnuHLSCorrect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHLSCorrect.Click

        色相彩度明度補正ToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuColorBalance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColorBalance.Click

        カラーバランス調整ToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuLevelCorrect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLevelCorrect.Click

        レベル補正ヒストグラムToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuAutoLevelCorrect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoLevelCorrect.Click

        自動レベル補正ToolStripButton4.PerformClick()

    End Sub

    Private Sub mnuAutoContrastCorrect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoContrastCorrect.Click

        自動コントラスト補正ToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuUnSharpMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnSharpMask.Click

        アンシャープマスクToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuSharp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSharp1.Click

        シャープToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuSharp2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSharp2.Click

        シャープ強ToolStripButton4.PerformClick()

    End Sub

    Private Sub mnuRemoveNoize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveNoize.Click


        ノイズ除去ToolStripButton4.PerformClick()

    End Sub
    Private Sub mnuCanvas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCanvas.Click

        カンバスサイズToolStripButton1.PerformClick()

    End Sub
    ''' <summary>
    ''' Both canvas menu entries forward to the same canvas size button.
    ''' </summary>
    Private Sub mnuCanvasShortCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCanvasShortCut.Click

        カンバスサイズToolStripButton1.PerformClick()

    End Sub
    ''' <summary>
    ''' Chooses a panel grey that differs from the configured picture background: 211 grey when the
    ''' setting is 192 grey, and 192 grey otherwise.
    ''' </summary>
    Private Sub SetBackPanelBackColor()

        If cPublicVar.m_ThumbNailPicEditBackColor = RGB(192, 192, 192) Then
            Me.BackPanel.BackColor = cAlbum2.ToColor(RGB(211, 211, 211))
        Else
            Me.BackPanel.BackColor = cAlbum2.ToColor(RGB(192, 192, 192))
        End If

    End Sub

    ''' <summary>
    ''' Preset(False) keeps the trim selections. On OK, a NewhBitmap of 0 means creation failed, so
    ''' a message is shown and nothing changes.
    ''' </summary>
    Private Sub キャンバスサイズToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles カンバスサイズToolStripButton1.Click

        Dim NewhBitmap As Integer

        Preset(False)
        frmCanvasSize.ShowDialog(Me)
        Application.DoEvents()
        If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
            NewhBitmap = GetCanvashBitmap()
            If NewhBitmap = 0 Then
                MessageBox.Show("メモリ不足によりビットマップが作成できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
            cPublicVar.m_FlagGasituChange = True
            ' Must run while hBitmap still holds the old bitmap, so that the old handle is stored
            ' as the previous entry.
            SetPrePoshBitmap(hBitmap, NewhBitmap, "キャンバスサイズ")
            hBitmap = NewhBitmap
            emPicInfo.width = CanvasInfo.width
            emPicInfo.height = CanvasInfo.height
            SetBackPanelBackColor()
            ' The view is reset to its start with the scroll bars hidden, and is then redrawn in
            ' reduced mode with SizeIndex 1.
            SizeIndex = 0
            HScrollValue = 0
            VScrollvalue = 0
            Me.HScroll1.Visible = False
            Me.VScroll1.Visible = False
            Me.PanelCorner.Visible = False
            ChangeTextBoxSelectedModeToMove(True)
            SizeIndex = 1
            縮小描画()
            Me.Refresh()
        End If

    End Sub

    Private Sub アンドゥToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アンドゥToolStripButton4.Click

        ' Preset clears trim selections and drawing modes first, so the undo step does not act on
        ' stale selections.
        Preset()
        UnDo()

    End Sub

    ''' <summary>
    ''' Puts the form back into a neutral state before a picture command. It stops running
    ''' processing, closes the fill border option form, finishes pasted trims, deselects objects,
    ''' and hides the tool panels. The trim rectangle, lasso and polygon are cleared only when
    ''' FlagTrimEmpty is True.
    ''' </summary>
    Private Sub Preset(Optional ByVal FlagTrimEmpty As Boolean = True)

        InterruptProc()
        If cAlbum1.IsFormShown("frmFillBorderOption") Then
            frmFillBorderOption.Close()
        End If
        If FlagTrimEmpty Then
            SetTrimRectEmpty()
            SetTrimLassoEmpty()
            SetTrimPolygonEmpty()
        End If
        m_FlagPolyLineType = EnumPolyLineType.mm_None
        SetTrimPicPasted()
        ChangeTextBoxSelectedModeToMove(True)
        EraseSelectedObjectClass()
        PicView.Refresh()
        ResetEdgeTrim()
        YokoText.Parent = PicView
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        オブジェクトを選択ToolStripButton2.Checked = False
        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False
        ResetObjectDrawMode(True)
        ShowStatusAddLineMsg()

    End Sub

    Private Sub リドゥToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リドゥToolStripButton4.Click

        Preset()
        ReDo()

    End Sub

    ''' <summary>
    ''' True enables undo and reset but always disables redo. False disables all three, on both the
    ''' toolbar and the menu.
    ''' </summary>
    Public Sub ReDoUnDoEnableChange(ByVal blnWk As Boolean)

        If blnWk = True Then
            Me.アンドゥToolStripButton4.Enabled = blnWk
            Me.リドゥToolStripButton4.Enabled = False
            Me.リセットToolStripButton4.Enabled = blnWk
            Me.mnuUnDo.Enabled = blnWk
            Me.mnuReDo.Enabled = False
            Me.mnuReSet.Enabled = blnWk
        Else
            Me.アンドゥToolStripButton4.Enabled = blnWk
            Me.リドゥToolStripButton4.Enabled = blnWk
            Me.リセットToolStripButton4.Enabled = blnWk
            Me.mnuUnDo.Enabled = blnWk
            Me.mnuReDo.Enabled = blnWk
            Me.mnuReSet.Enabled = blnWk
        End If

    End Sub

    Private Sub リセットToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リセットToolStripButton4.Click

        Dim ichBitmap As Integer
        Dim iW As Integer
        Dim iH As Integer
        Dim lret As DialogResult

        ' Asks for confirmation and stops on No. On Yes, the switch is recorded in history, and
        ' hBitmap is given the same handle value as OrghBitmap before the repaint.
        InterruptProc()
        lret = MessageBox.Show("現在表示中の画像をリセットします。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If lret = DialogResult.No Then
            Exit Sub
        End If
        Application.DoEvents()
        SetPrePoshBitmap(hBitmap, OrghBitmap, "原画像")
        hBitmap = OrghBitmap
        GetPicSizeLong(iW, iH)
        PicturePaint(hBitmap, iW, iH)
        ' After a reset the picture counts as unchanged, and the reset button stays off until it
        ' is enabled again.
        cPublicVar.m_FlagGasituChange = False
        Me.リセットToolStripButton4.Enabled = False

    End Sub

    ''' <summary>
    ''' Empties the shared trim rectangle when no trim frame is shown, so no old rectangle remains
    ''' in m_TrimRect.
    ''' </summary>
    Private Sub VerifyTrimRectEmpty()

        If FlagTrimShown = False Then
            cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
        End If

    End Sub

    ''' <summary>
    ''' The selected clip picture is classified before Preset(False), because Preset deselects
    ''' objects. A picture is required, either a selected clip picture or an open file. Enhanced
    ''' metafiles are reselected and refused with a message, and bitmaps are reselected before the
    ''' dialog opens.
    ''' </summary>
    Private Sub 明るさコントラストガンマ補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 明るさコントラストガンマ補正ToolStripButton4.Click

        Dim PicType As EnumSelectedClipPicType
        Dim InnerIndex As Integer
        Dim SelIndex As Integer

        PicType = GetSelectedAlbumOneClipPicType(InnerIndex, SelIndex)
        Preset(False)
        If PicType = EnumSelectedClipPicType.MM_None Then
            If emstrFileName = String.Empty Then
                MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If
        VerifyTrimRectEmpty()
        InterruptProc()
        Application.DoEvents()
        If PicType = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(SelIndex)
            DrawAutoShape()
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If PicType = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(SelIndex)
            DrawAutoShape()
        End If
        frmArrange.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Follows the same selection checks as the brightness and contrast handler, then opens the HLS
    ''' dialog.
    ''' </summary>
    Private Sub 色相彩度明度補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色相彩度明度補正ToolStripButton4.Click

        Dim PicType As EnumSelectedClipPicType
        Dim InnerIndex As Integer
        Dim SelIndex As Integer

        PicType = GetSelectedAlbumOneClipPicType(InnerIndex, SelIndex)
        Preset(False)
        If PicType = EnumSelectedClipPicType.MM_None Then
            If emstrFileName = String.Empty Then
                MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If
        VerifyTrimRectEmpty()
        InterruptProc()
        Application.DoEvents()
        If PicType = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(SelIndex)
            DrawAutoShape()
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If PicType = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(SelIndex)
            DrawAutoShape()
        End If
        frmHLSSetting.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Follows the same selection checks as the brightness and contrast handler, then opens the
    ''' color balance dialog.
    ''' </summary>
    Private Sub カラーバランス調整ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles カラーバランス調整ToolStripButton4.Click

        Dim PicType As EnumSelectedClipPicType
        Dim InnerIndex As Integer
        Dim SelIndex As Integer

        PicType = GetSelectedAlbumOneClipPicType(InnerIndex, SelIndex)
        Preset(False)
        If PicType = EnumSelectedClipPicType.MM_None Then
            If emstrFileName = String.Empty Then
                MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If
        VerifyTrimRectEmpty()
        InterruptProc()
        Application.DoEvents()
        If PicType = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(SelIndex)
            DrawAutoShape()
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If PicType = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(SelIndex)
            DrawAutoShape()
        End If
        frmColorBalanceSetting.ShowDialog(Me)

    End Sub

End Class
End Namespace
