' Event handlers and a paste routine for the background board settings form. The clear handler
' blanks all seven rows of both content columns, in the board data and in the text boxes, then
' redraws. The draft handler selects every board autoshape, copies them into the reserved buffer
' with ObjectCopy and opens the autoshape dialog. On Cancel it puts the copies back with
' ObjectPaste; otherwise it discards the buffer and updates the picture count and refresh label.
' ObjectPaste renumbers each reserved object, adds it to its per-index collection, rebuilds the
' board member list, regrouping and measures, and empties the buffer.
Imports FreePhotomasterPro.NET

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing is changed until the user confirms. After that both content columns are cleared and
    ''' BKBoardRefresh redraws the board.
    ''' </summary>
    Private Sub btnAllDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnAllDelete.Click
        '内容1と内容2をすべて削除
        Dim Ret As DialogResult
        Ret = MessageBox.Show("内容1と内容2をすべて消去します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        ' The box offers only Yes and No, so every answer other than No goes on to the clearing.
        If Ret = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' Handles pending window messages before the clearing starts.
        System.Windows.Forms.Application.DoEvents()
        SetlblBKRefresh()
        ' FlagText stays True while the text boxes are assigned below, and is lowered before
        ' BKBoardRefresh runs.
        FlagText = True
        ' The bound is fixed at 6, so RowContents1, RowContents2, TextItem1 and TextItem2 each
        ' need at least seven entries.
        For intControlindex As Integer = 0 To 6
            ' The board data and the text boxes are cleared together so that they stay in step.
            emBKBoardClipPicObject.m_cBKBoard.RowContents1(intControlindex) = String.Empty
            emBKBoardClipPicObject.m_cBKBoard.RowContents2(intControlindex) = String.Empty
            TextItem1(intControlindex).Text = String.Empty
            TextItem2(intControlindex).Text = String.Empty
        Next
        FlagText = False
        BKBoardRefresh()
    End Sub

    Private Sub btnDraftDraw_Click(sender As System.Object, e As System.EventArgs) Handles btnDraftDraw.Click
        '下絵書込みボタン
        Dim intClipPicIndex As Integer
        ' Keeps the dirty state from before the copy, so a cancelled dialog can put back the
        ' earlier value whatever the steps in between did to FlagDirty.
        Dim RetDirty As Boolean

        RetDirty = FlagDirty
        '図一覧から選択された図を取得
        If OptPic.Checked = True Then
            ' The option button picks the list: checked gives index 0, otherwise 1. The same index
            ' is used for the copy, the paste and the picture count.
            intClipPicIndex = 0
        Else
            intClipPicIndex = 1
        End If
        FlagPaint = True
        ' Clears any selection so the select-all that follows starts from empty.
        CommentInfo.EraseSelectedObjectClass()
        '台紙のオブジェクトを全部選択して台紙をコピー
        SelectAllBKMemberAutoShape(emBKBoardClipPicObject)
        ObjectCopy(intClipPicIndex)
        ' The copied selection is cleared again so the dialog does not open with the board shapes
        ' selected.
        CommentInfo.EraseSelectedObjectClass()
        ' FlagPaint is False only while the modal dialog is open. It is True during the copy
        ' before it and the paste or count after it.
        FlagPaint = False
        '台紙の図に一覧のオートシェイプを描画する
        frmBKBoardAutoShapeDraw.ShowDialog(Me)
        FlagPaint = True
        System.Windows.Forms.Application.DoEvents()
        ' The result is read from cDrawPicture.m_ReturnDialog, not from the ShowDialog return
        ' value.
        If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
            '台紙をコピーしておく
            ObjectPaste(intClipPicIndex, emBKBoardClipPicObject)
            FlagDirty = RetDirty
        Else
            ' When the dialog was not cancelled, the copies are not needed and the buffer is
            ' emptied.
            DeleteReservedObject()
            '台紙の図の数を設定
            Dim DefaultIndex As Integer
            ' The picture count for the chosen list is given to CheckClipPicIndex with the list
            ' index.
            DefaultIndex = GetBKBoardClipPicNum(intClipPicIndex)
            CheckClipPicIndex(intClipPicIndex, DefaultIndex)
            '最新のイメージを描画するため
            If DefaultIndex > 0 AndAlso FlagDirty = True Then
                lblBKRefresh.ForeColor = Color.Red
                lblBKRefresh.Text = DirtyText
            End If
            lblBKRefresh.Refresh()
        End If
        FlagPaint = False
        ' Both branches end by redrawing the board.
        BKBoardRefresh()
    End Sub

    ''' <summary>
    ''' Pastes the reserved buffer onto list Index as board objects. Each reserved entry gets the
    ''' next number for its type and a new Zorder above MaxZorder. The new class and number pairs
    ''' become the members of ClipPicObject's board, and grouping and measure links are rebuilt for
    ''' the new copies. Any exception is shown in a message box, and objects added before it stay in
    ''' their collections.
    ''' </summary>
    Public Sub ObjectPaste(ByVal Index As Integer, ByRef ClipPicObject As cClipPic)
        'イメージバッファからオブジェクトを張り付ける
        Dim GroupObjectNum(,) As Integer = Nothing         '台紙用
        ' Starts at -1 so the first pasted object gets slot 0 in GroupObjectNum.
        Dim ListCount As Integer = -1       '選択オブジェクトカウンタ

        Dim GroupStart(,) As mObjectCommon.EnumObjectSelect = Nothing          '選択オブジェクトの選択タイプ
        Dim GroupNum(,) As Integer = Nothing        '選択オブジェクトの番号
        ' Has a fixed 1000 entries; the loop below marks every entry -1 as unused before grouping
        ' data is written.
        Dim GroupMemberOrg(999) As Integer         '選択オブジェクトのインデックス新規

        Dim MeasureStart(,) As mObjectCommon.EnumObjectSelect = Nothing         ' グループに属す計測オブジェクト
        Dim MeasureNum(,) As Integer = Nothing
        Dim MeasureMember(999) As Integer

        Dim Ret As Object                     '貼り付けるオブジェクト

        Dim PrevObjectNum As Integer
        Try
            '新規Zoder番号を代入
            ReArrangeReservedObjectByZorder(Index)
            '選択オブジェクトのインデックスを整理
            For intControlindex As Integer = 0 To cDrawPicture.GetUbound(GroupMemberOrg, 0)
                GroupMemberOrg(intControlindex) = -1
                MeasureMember(intControlindex) = -1
            Next

            Dim SelectObject As mObjectCommon.EnumObjectSelect
            ' MaxZorder grows for every entry, mm_NonObject included. For example, entries
            ' [YokoTextBox, NonObject, Rect] with MaxZorder 10 give the text box 11 and the
            ' rectangle 13.
            For intControlindex As Integer = 0 To cDrawPicture.GetUbound(ReservedObjectType, 0)
                '最大Zorder値を設定
                SelectObject = ReservedObjectType(intControlindex)
                MaxZorder(Index) += 1
                Select Case SelectObject
                    Case mObjectCommon.EnumObjectSelect.mm_NonObject
                    Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                        YokoTextBoxNum(Index) += 1
                        ListCount += 1
                        ' ReDim Preserve can only grow the last dimension, so the array is laid
                        ' out as (field, item): row 0 holds the class and row 1 the number.
                        ReDim Preserve GroupObjectNum(1, ListCount)
                        GroupObjectNum(0, ListCount) = EnumObjectSelect.mm_YokoTextBox
                        GroupObjectNum(1, ListCount) = YokoTextBoxNum(Index)
                        Ret = New cTextBox
                        cAlbumObjectArray.cTextBoxCopy(ReservedObject(intControlindex), Ret)
                        '台紙
                        With Ret
                            .FlagBKBoard = True
                            .Zorder = MaxZorder(Index)
                        End With
                        ' The collection key is the new per-type number as text, the same number
                        ' recorded in GroupObjectNum.
                        mYokoTextBoxObject.colYokoTextBox(Index).Add(CStr(YokoTextBoxNum(Index)), Ret)
                        ' Records the new object with its old position so EachGrouping can later
                        ' rebuild the groups among the pasted copies.
                        CommentInfo.SetGroupMember(Index, Ret, SelectObject, YokoTextBoxNum(Index), GroupStart, GroupNum, GroupMemberOrg)
                        Ret = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
                        LineBalloonNum(Index) += 1
                        ListCount += 1
                        ReDim Preserve GroupObjectNum(1, ListCount)
                        GroupObjectNum(0, ListCount) = EnumObjectSelect.mm_LineBalloon
                        GroupObjectNum(1, ListCount) = LineBalloonNum(Index)
                        Ret = New cLineBalloon
                        cAlbumObjectArray.cLineBalloonCopy(ReservedObject(intControlindex), Ret)
                        '台紙
                        With Ret
                            .FlagBKBoard = True
                            .Zorder = MaxZorder(Index)
                        End With
                        mLineBalloonObject.colLineBalloon(Index).Add(CStr(LineBalloonNum(Index)), Ret)
                        CommentInfo.SetGroupMember(Index, Ret, SelectObject, LineBalloonNum(Index), GroupStart, GroupNum, GroupMemberOrg)
                        Ret = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
                        TateTextBoxNum(Index) += 1
                        ListCount += 1
                        ReDim Preserve GroupObjectNum(1, ListCount)
                        GroupObjectNum(0, ListCount) = EnumObjectSelect.mm_TateTextBox
                        GroupObjectNum(1, ListCount) = TateTextBoxNum(Index)
                        Ret = New cTextBox
                        cAlbumObjectArray.cTextBoxCopy(ReservedObject(intControlindex), Ret)
                        '台紙
                        With Ret
                            .FlagBKBoard = True
                            .Zorder = MaxZorder(Index)
                        End With
                        mTateTextBoxObject.colTateTextBox(Index).Add(CStr(TateTextBoxNum(Index)), Ret)
                        CommentInfo.SetGroupMember(Index, Ret, SelectObject, TateTextBoxNum(Index), GroupStart, GroupNum, GroupMemberOrg)
                        Ret = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_Arrow
                        ArrowNum(Index) += 1
                        ListCount += 1
                        ReDim Preserve GroupObjectNum(1, ListCount)
                        GroupObjectNum(0, ListCount) = EnumObjectSelect.mm_Arrow
                        GroupObjectNum(1, ListCount) = ArrowNum(Index)
                        Ret = New cLine
                        cAlbumObjectArray.cLineCopy(ReservedObject(intControlindex), Ret)
                        '台紙
                        With Ret
                            .FlagBKBoard = True
                            .Zorder = MaxZorder(Index)
                        End With
                        mArrowObject.colArrow(Index).Add(CStr(ArrowNum(Index)), Ret)
                        CommentInfo.SetGroupMember(Index, Ret, SelectObject, ArrowNum(Index), GroupStart, GroupNum, GroupMemberOrg)
                        ' Only arrows and lines are also registered as measure members, for
                        ' EachMeasuring.
                        CommentInfo.SetMeasureMember(Index, Ret, SelectObject, ArrowNum(Index), MeasureStart, MeasureNum, MeasureMember)
                        Ret = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_Ellipse
                        EllipseNum(Index) += 1
                        ListCount += 1
                        ReDim Preserve GroupObjectNum(1, ListCount)
                        GroupObjectNum(0, ListCount) = EnumObjectSelect.mm_Ellipse
                        GroupObjectNum(1, ListCount) = EllipseNum(Index)
                        Ret = New cEllipse
                        cAlbumObjectArray.cEllipseCopy(ReservedObject(intControlindex), Ret)
                        '台紙
                        With Ret
                            .FlagBKBoard = True
                            .Zorder = MaxZorder(Index)
                        End With
                        mEllipseObject.colEllipse(Index).Add(CStr(EllipseNum(Index)), Ret)
                        CommentInfo.SetGroupMember(Index, Ret, SelectObject, EllipseNum(Index), GroupStart, GroupNum, GroupMemberOrg)
                        Ret = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_Rect
                        RectNum(Index) += 1
                        ListCount += 1
                        ReDim Preserve GroupObjectNum(1, ListCount)
                        GroupObjectNum(0, ListCount) = EnumObjectSelect.mm_Rect
                        GroupObjectNum(1, ListCount) = RectNum(Index)
                        Ret = New cRect
                        cAlbumObjectArray.cRectCopy(ReservedObject(intControlindex), Ret)
                        '台紙
                        With Ret
                            .FlagBKBoard = True
                            .Zorder = MaxZorder(Index)
                        End With
                        mRectObject.colRect(Index).Add(CStr(RectNum(Index)), Ret)
                        CommentInfo.SetGroupMember(Index, Ret, SelectObject, RectNum(Index), GroupStart, GroupNum, GroupMemberOrg)
                        Ret = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_Line
                        LineNum(Index) += 1
                        ListCount += 1
                        ReDim Preserve GroupObjectNum(1, ListCount)
                        GroupObjectNum(0, ListCount) = EnumObjectSelect.mm_Line
                        GroupObjectNum(1, ListCount) = LineNum(Index)
                        Ret = New cLine
                        cAlbumObjectArray.cLineCopy(ReservedObject(intControlindex), Ret)
                        '台紙
                        With Ret
                            .FlagBKBoard = True
                            .Zorder = MaxZorder(Index)
                        End With
                        mLineObject.colLine(Index).Add(CStr(LineNum(Index)), Ret)
                        CommentInfo.SetGroupMember(Index, Ret, SelectObject, LineNum(Index), GroupStart, GroupNum, GroupMemberOrg)
                        CommentInfo.SetMeasureMember(Index, Ret, SelectObject, LineNum(Index), MeasureStart, MeasureNum, MeasureMember)
                        Ret = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_ClipPic
                        ClipPicNum(Index) += 1
                        ListCount += 1
                        ReDim Preserve GroupObjectNum(1, ListCount)
                        GroupObjectNum(0, ListCount) = EnumObjectSelect.mm_ClipPic
                        GroupObjectNum(1, ListCount) = ClipPicNum(Index)
                        Ret = New cClipPic
                        ' Pictures are copied with the handle-aware routine and have Index set to
                        ' this list, unlike the other types.
                        cAlbumObjectArray.cClipPicCopyWithHandle(ReservedObject(intControlindex), Ret)
                        With Ret
                            .FlagBKBoard = True
                            .Zorder = MaxZorder(Index)
                            '台紙には複数ページ貼付なし
                            .Index = Index
                        End With
                        mClipPicObject.colClipPic(Index).Add(CStr(ClipPicNum(Index)), Ret)
                        CommentInfo.SetGroupMember(Index, Ret, SelectObject, ClipPicNum(Index), GroupStart, GroupNum, GroupMemberOrg)
                        Ret = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_Polygon
                        PolygonNum(Index) += 1
                        ListCount += 1
                        ReDim Preserve GroupObjectNum(1, ListCount)
                        GroupObjectNum(0, ListCount) = EnumObjectSelect.mm_Polygon
                        GroupObjectNum(1, ListCount) = PolygonNum(Index)
                        Ret = New cPolygon
                        cAlbumObjectArray.cPolygonCopy(ReservedObject(intControlindex), Ret)
                        '台紙
                        With Ret
                            .FlagBKBoard = True
                            .Zorder = MaxZorder(Index)
                        End With
                        mPolygonObject.colPolygon(Index).Add(CStr(PolygonNum(Index)), Ret)
                        CommentInfo.SetGroupMember(Index, Ret, SelectObject, PolygonNum(Index), GroupStart, GroupNum, GroupMemberOrg)
                        Ret = Nothing
                End Select
            Next intControlindex
            '台紙に一覧のオートシェイプのオブジェクトを貼付
            ClipPicObject.m_cBKBoard.DeleteMember()
            For intControlindex As Integer = 0 To cDrawPicture.GetUbound(GroupObjectNum, 1)
                ' Each board member is stored as a pair: the object class and its number within
                ' that class's collection.
                ClipPicObject.m_cBKBoard.MemberClass(intControlindex) = GroupObjectNum(0, intControlindex)
                ClipPicObject.m_cBKBoard.MemberObjNum(intControlindex) = GroupObjectNum(1, intControlindex)
            Next
            PrevObjectNum = mMeasureObject.MeasureNum(Index)
            '個別グルーピングとループの処理
            CommentInfo.EachGrouping(Index, GroupStart, GroupNum, GroupMemberOrg)
            CommentInfo.EachMeasuring(Index, MeasureStart, MeasureNum, MeasureMember, True, ReservedMeasureObject)
            CommentInfo.EraseSelectedObjectClass()
            ' The buffer is emptied once the paste has finished, so each buffered copy is pasted
            ' only once.
            DeleteReservedObject()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
End Namespace
