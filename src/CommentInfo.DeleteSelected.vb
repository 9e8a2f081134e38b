' Implements deletion for the comment-editing form: removing the selected drawing objects from the
' current photo, and deleting the displayed photo itself, plus menu items that forward navigation
' to the toolbar buttons. Each object kind lives in its own per-photo keyed collection with string
' keys "1".."N" and a matching count. DeleteSelectedObject removes each selected object, renumbers
' the objects above it so the keys stay contiguous, and updates z-order, the selection table and
' the ungroup arrays in that order. It then deletes flagged groups and measurements, clears the
' selection and optionally redraws. CommentInfoPictureDelete asks for confirmation, deletes the
' photo through the album, then rebuilds objects, undo buffers and text for whatever photo now
' fills the slot.
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drops one deleted object from every ungroup record that references it, and shifts that
    ''' record's higher member numbers of the same type down by one so they match the renumbered
    ''' collection keys.
    ''' </summary>
    Private Sub RemoveUnGroupObjectArrayMember _
        (ByVal ObjType As mObjectCommon.EnumObjectSelect, _
        ByVal ObjNum As Integer)

        Dim intUnGroupCount As Integer
        Dim intUnGroupNum() As Integer = Nothing

        ' Fills intUnGroupNum with the emUnGroupObjectArray indexes that contain this object; an
        ' upper bound of -1 means no record refers to it.
        GetUnGroupedObjectArray(ObjType, ObjNum, intUnGroupNum)
        If cDrawPicture.GetUbound(intUnGroupNum, 0) = -1 Then Exit Sub

        For i As Integer = 0 To cDrawPicture.GetUbound(intUnGroupNum, 0)
            intUnGroupCount = intUnGroupNum(i)
            ' A return of -1 from RemoveMember is taken to mean the record has nothing left, so
            ' the whole entry is removed from emUnGroupObjectArray.
            Dim ret As Integer = emUnGroupObjectArray(intUnGroupCount).RemoveMember _
                (ObjType, ObjNum)

            If ret = -1 Then
                emUnGroupObjectArray(intUnGroupCount) = Nothing
                ' Compacts the array by shifting later entries down one slot and trimming the last
                ' one; e.g. with entries 0..3 and entry 1 removed, 2 and 3 move to 1 and 2, and
                ' the array is resized to 0..2.
                Dim intUbound As Integer = cDrawPicture.GetUbound(emUnGroupObjectArray, 0)
                If intUbound > 0 Then
                    For j As Integer = intUnGroupCount To intUbound - 1
                        emUnGroupObjectArray(j) = emUnGroupObjectArray(j + 1)
                    Next
                    ReDim Preserve emUnGroupObjectArray(intUbound - 1)
                Else
                    ' An upper bound of 0 means the removed entry was the only one, so the array
                    ' is cleared rather than resized.
                    emUnGroupObjectArray = Nothing
                End If
            Else
                ' The record survives, so any member of the same type numbered above the deleted
                ' object moves down one; e.g. after deleting arrow 2, member arrow 5 becomes arrow
                ' 4.
                For j As Integer = 0 To emUnGroupObjectArray(intUnGroupCount).MemberNum - 1
                    If emUnGroupObjectArray(intUnGroupCount).MemberObjType(j) = ObjType And _
                        emUnGroupObjectArray(intUnGroupCount).MemberObjNum(j) > ObjNum Then
                        emUnGroupObjectArray(intUnGroupCount).MemberObjNum(j) -= 1
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes every object listed in SelectedObjectClass for photo Index, then the groups and
    ''' measurements flagged as selected. When FlagShow is True, it redraws with the origin negated,
    ''' refreshes the toolbar and records an undo step.
    ''' </summary>
    Public Sub DeleteSelectedObject _
        (ByVal Index As Integer, _
        ByVal Xorg As Single, ByVal Yorg As Single, _
        Optional ByVal FlagShow As Boolean = True)
        'Indexは写真Index

        On Error Resume Next

        Dim i As Integer
        Dim j As Integer
        Dim ObjNumber As Integer

        Dim vntSelectedObject As Object

        Dim j1 As Integer
        Dim objType As EnumObjectSelect
        Dim vntLastObject As Object
        Dim vntThisObject As Object
        Dim LastObjNum As Integer

        ' SelectedObjectClass is a two-row table: row 0 holds the object type and row 1 its
        ' 1-based number within that type's collection.
        For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            objType = CType(SelectedObjectClass(0, j), EnumObjectSelect)
            ObjNumber = SelectedObjectClass(1, j)

            ' Entries for which GetSelectedObjectClass returns Nothing are skipped entirely,
            ' including the z-order and renumbering steps.
            vntSelectedObject = GetSelectedObjectClass(Index, j)
            If vntSelectedObject IsNot Nothing Then

                'オブジェクトコレクションから削除
                Select Case objType
                    Case EnumObjectSelect.mm_NonObject
                    Case EnumObjectSelect.mm_YokoTextBox
                        ' The same pattern repeats for every type: remove key ObjNumber, then
                        ' re-add each later item under a key one lower. For example, deleting text
                        ' box 2 of 4 re-keys 3→2 and 4→3 and lowers the count to 3.
                        ' DecrementObjectNum updates the moved object to its new number.
                        colYokoTextBox(Index).Remove(ObjNumber.ToString)
                        LastObjNum = YokoTextBoxNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colYokoTextBox(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colYokoTextBox(Index).Remove(CStr(j1))
                                colYokoTextBox(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        ' The count is lowered only after the loop, because LastObjNum was read
                        ' before the loop to bound it.
                        YokoTextBoxNum(Index) -= 1
                    Case EnumObjectSelect.mm_LineBalloon
                        colLineBalloon(Index).Remove(ObjNumber.ToString)
                        LastObjNum = LineBalloonNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colLineBalloon(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colLineBalloon(Index).Remove(CStr(j1))
                                colLineBalloon(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        LineBalloonNum(Index) -= 1
                    Case EnumObjectSelect.mm_TateTextBox
                        colTateTextBox(Index).Remove(ObjNumber.ToString)
                        LastObjNum = TateTextBoxNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colTateTextBox(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colTateTextBox(Index).Remove(CStr(j1))
                                colTateTextBox(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        TateTextBoxNum(Index) -= 1
                    Case EnumObjectSelect.mm_Arrow
                        colArrow(Index).Remove(ObjNumber.ToString)
                        LastObjNum = ArrowNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colArrow(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colArrow(Index).Remove(CStr(j1))
                                colArrow(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        ArrowNum(Index) -= 1
                    Case EnumObjectSelect.mm_Ellipse
                        colEllipse(Index).Remove(ObjNumber.ToString)
                        LastObjNum = EllipseNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colEllipse(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colEllipse(Index).Remove(CStr(j1))
                                colEllipse(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        EllipseNum(Index) -= 1
                    Case EnumObjectSelect.mm_Rect
                        colRect(Index).Remove(ObjNumber.ToString)
                        LastObjNum = RectNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colRect(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colRect(Index).Remove(CStr(j1))
                                colRect(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        RectNum(Index) -= 1
                    Case EnumObjectSelect.mm_Line
                        colLine(Index).Remove(ObjNumber.ToString)
                        LastObjNum = LineNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colLine(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colLine(Index).Remove(CStr(j1))
                                colLine(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        LineNum(Index) -= 1
                    Case EnumObjectSelect.mm_Brackets
                        colBrackets(Index).Remove(ObjNumber.ToString)
                        LastObjNum = BracketsNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colBrackets(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colBrackets(Index).Remove(CStr(j1))
                                colBrackets(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        BracketsNum(Index) -= 1
                    Case EnumObjectSelect.mm_CurlyBrace
                        colCurlyBrace(Index).Remove(ObjNumber.ToString)
                        LastObjNum = CurlyBraceNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colCurlyBrace(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colCurlyBrace(Index).Remove(CStr(j1))
                                colCurlyBrace(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        CurlyBraceNum(Index) -= 1
                    Case EnumObjectSelect.mm_LeftBracket
                        colLeftBracket(Index).Remove(ObjNumber.ToString)
                        LastObjNum = LeftBracketNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colLeftBracket(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colLeftBracket(Index).Remove(CStr(j1))
                                colLeftBracket(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        LeftBracketNum(Index) -= 1

                    Case EnumObjectSelect.mm_ClipPic
                        ' A clip picture owns a GDI handle that is released before the object is
                        ' dropped: DeleteObject for bitmaps, DeleteEnhMetaFile for any other
                        ' picture type. Zeroing Handle afterwards keeps it from being freed again.
                        Dim lngHandle As Integer = vntSelectedObject.Handle
                        If lngHandle Then
                            If vntSelectedObject.PicType = EnumPicType.MM_Bitmap Then
                                cAPIFunctions.DeleteObject(lngHandle)
                            Else
                                cAPIFunctions.DeleteEnhMetaFile(lngHandle)
                            End If
                            vntSelectedObject.Handle = 0
                        End If
                        colClipPic(Index).Remove(ObjNumber.ToString)
                        LastObjNum = ClipPicNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colClipPic(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colClipPic(Index).Remove(CStr(j1))
                                colClipPic(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                ' Clip pictures that move down a key and carry the FlagBKBoard
                                ' flag have their m_cBKBoard reference cleared.
                                If vntLastObject.FlagBKBoard Then
                                    vntLastObject.m_cBKBoard = Nothing
                                End If

                                vntLastObject = Nothing
                            End If
                        Next
                        ClipPicNum(Index) -= 1

                    Case EnumObjectSelect.mm_Polygon
                        colPolygon(Index).Remove(ObjNumber.ToString)
                        LastObjNum = PolygonNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colPolygon(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colPolygon(Index).Remove(CStr(j1))
                                colPolygon(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        PolygonNum(Index) -= 1

                    Case EnumObjectSelect.mm_Pole
                        colPole(Index).Remove(ObjNumber.ToString)
                        LastObjNum = PoleNum(Index)
                        ' Pole StartID values refer to pole numbers, so they are shifted before
                        ' the poles themselves are re-keyed.
                        DecrementStartID(Index, ObjNumber)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colPole(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colPole(Index).Remove(CStr(j1))
                                colPole(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        PoleNum(Index) -= 1

                    Case EnumObjectSelect.mm_Lead
                        colLead(Index).Remove(ObjNumber.ToString)
                        LastObjNum = LeadNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colLead(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colLead(Index).Remove(CStr(j1))
                                colLead(Index).Add(CStr(j1 - 1), vntLastObject)

                                DecrementObjectNum(Index, vntLastObject, j1, objType)

                                vntLastObject = Nothing
                            End If
                        Next
                        LeadNum(Index) -= 1

                    Case EnumObjectSelect.mm_AddLine
                        ' Additional lines are re-keyed like the other types, but no
                        ' DecrementObjectNum call is made for them.
                        colAddLine(Index).Remove(ObjNumber.ToString)
                        LastObjNum = AddLineNum(Index)
                        For j1 = ObjNumber + 1 To LastObjNum
                            vntLastObject = colAddLine(Index).Item(CStr(j1))
                            If vntLastObject IsNot Nothing Then
                                colAddLine(Index).Remove(CStr(j1))
                                colAddLine(Index).Add(CStr(j1 - 1), vntLastObject)

                                vntLastObject = Nothing
                            End If
                        Next
                        AddLineNum(Index) -= 1
                    Case Else
                End Select

                'Zorderの設定
                DecrementZorder(Index, vntSelectedObject.Zorder)

                'SelectedObjectClassのオブジェクト番号修正
                ReArrangeSelectedObjectNum(objType, ObjNumber)

                'ObjectArrayのメンバの削除
                RemoveUnGroupObjectArrayMember(objType, ObjNumber)

                ' The entry's own z-order, selection-table and ungroup-array updates are done
                ' before the next selected entry is read. The next entry's ObjNumber is read from
                ' SelectedObjectClass after ReArrangeSelectedObjectNum has run for this deletion.
                vntSelectedObject = Nothing
            End If
        Next

        'グループコレクションからの削除
        For j = cDrawPicture.GetUbound(m_FlagGroupSelected, 0) To 0 Step -1
            ' Groups are walked from the highest flag index down. Re-keying a deletion then only
            ' shifts keys above j, and those were already handled, so lower flagged groups keep
            ' their keys. Flag index j maps to key j+1.
            If m_FlagGroupSelected(j) Then
                colGroup(Index).Remove(CStr(j + 1))

                LastObjNum = GroupNum(Index)
                ' Groups after the deleted one start at key j+2. SetGroupObjNum tells each moved
                ' group its old and new number, e.g. 5→4.
                For j1 = j + 2 To LastObjNum
                    vntLastObject = colGroup(Index).Item(CStr(j1))
                    If vntLastObject IsNot Nothing Then
                        colGroup(Index).Remove(CStr(j1))
                        colGroup(Index).Add(CStr(j1 - 1), vntLastObject)
                        vntLastObject = Nothing

                        SetGroupObjNum(Index, j1, j1 - 1)
                    End If
                Next
                GroupNum(Index) -= 1
            End If
        Next

        '測定コレクションからの削除
        For j = cDrawPicture.GetUbound(m_FlagMeasureSelected, 0) To 0 Step -1
            ' Measurements use the same descending walk and j+1 key mapping as groups, so flagged
            ' lower entries are not disturbed by re-keying.
            If m_FlagMeasureSelected(j) Then
                colMeasure(Index).Remove(CStr(j + 1))

                LastObjNum = MeasureNum(Index)
                For j1 = j + 2 To LastObjNum
                    vntLastObject = colMeasure(Index).Item(CStr(j1))
                    If vntLastObject IsNot Nothing Then
                        colMeasure(Index).Remove(CStr(j1))
                        colMeasure(Index).Add(CStr(j1 - 1), vntLastObject)
                        vntLastObject = Nothing

                        ' SetMeasureObjNum updates each shifted measurement from its old key j1 to
                        ' its new key j1-1.
                        SetMeasureObjNum(Index, j1, j1 - 1)
                    End If
                Next
                MeasureNum(Index) -= 1
            End If
        Next

        'Selectionクラスの削除
        EraseSelectedObjectClass()

        ' Callers that delete in bulk can pass False to skip the redraw, the toolbar update and
        ' the undo reservation.
        If FlagShow Then
            ' Xorg and Yorg are passed negated, so a caller's scroll origin of (10, 20) draws at
            ' offset (-10, -20).
            DrawAutoShapeEx(-Xorg, -Yorg)

            ' The format buttons are updated on the background-board drawing form when it is open,
            ' and on this form otherwise.
            If Not IsfrmBKBoardAutoShapeDrawShown() Then
                ToolBarFormatButtonsEnabledChange()
            Else
                frmBKBoardAutoShapeDraw.ToolBarFormatButtonsEnabledChange()
            End If

            ReserveReDoUnDoCommentInfoAutoShape()
        End If

    End Sub

    ''' <summary>
    ''' Lowers by one the StartID of every pole whose StartID is greater than the deleted pole's
    ''' number, keeping those references aligned with the re-keyed collection.
    ''' </summary>
    Private Sub DecrementStartID _
        (ByVal Index As Integer, _
        ByVal DeletedObjNum As Integer)
        Dim i As Integer
        Dim LastPoleNum As Integer

        LastPoleNum = PoleNum(Index)
        ' This runs before PoleNum is decremented, so the loop covers the old key range; the null
        ' check skips any key that yields no pole.
        For i = 1 To LastPoleNum
            Dim p As cPole = CType(colPole(Index).Item(i.ToString), cPole)

            If p IsNot Nothing Then
                If p.StartID > DeletedObjNum Then
                    p.StartID -= 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The Delete Picture menu item delegates to CommentInfoPictureDelete.
    ''' </summary>
    Public Sub mnuPicDelete_Click _
        (ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuPicDelete.Click

        CommentInfoPictureDelete()

    End Sub

    ''' <summary>
    ''' Confirms and then deletes the displayed photo, rebuilding the form's objects, undo buffers
    ''' and text from the album for the photo that now occupies the current slot.
    ''' </summary>
    Private Sub CommentInfoPictureDelete()

        ResetAllDrawMode()
        SetTrimEmpty()
        SetTrimPicPasted()

        ' An empty path for the current photo number means nothing is shown, so the user is warned
        ' and nothing is changed.
        If cPublicVar.PicArray(emPicNum) = String.Empty Then
            MsgBox("表示されている写真がありません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim buf As String = "表示されている写真を削除します。よろしいですか？"
        ' Only an explicit No cancels; the dialog offers only Yes and No.
        Dim ans As MsgBoxResult = MsgBox(buf, MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "写真の削除")
        If ans = MsgBoxResult.No Then Exit Sub

        'オブジェクトの選択等を保存
        InterruptProc()
        ' Undo history is cleared before the deletion and again after the objects are
        ' re-registered, so no undo step can refer to the removed photo.
        ResetReDoUnDo()

        'フォントスタイルの設定
        SetFontStyle(emPicNum)

        '削除
        cAlbum1.PictureDelete(True, True, False)

        '---Commentは削除

        'フォントスタイルセット
        GetFontStyle(emPicNum)

        ' The trim state is reset again after the album deletion.
        SetTrimEmpty()

        'ただちに反映
        '描画モードのリセット
        ResetObjectDrawMode(True)

        '関連する変数のリセット
        InitialAllReset(False)

        '関連するオブジェクトの再登録
        RegObjectFromAlbum(0, False)

        '付箋の登録
        CommentInfoDeleteThisMamezu()

        'もとに戻す、やり直しのバッファを更新
        ResetReDoUnDo()

        'Exifもアルバムから再登録
        RegFromAlbum(False)

        '位置だけの変更なのでコントロール移動コマンドでなく再配置
        'コマンドを利用する
        RenewalControlArrange(emPicNum)

        ' If emPicNum is still within the last picture number, a later photo has taken this slot
        ' and its title and comment are loaded. Otherwise the deleted photo was the last one, so
        ' the text boxes and cached title, comment and RTF strings are cleared.
        FlagTextChange = True
        If emPicNum <= cPublicVar.LastPicNum Then

            MakeAllPictureBitmap()

            RefreshTitleText(emPicNum)
            RefreshCommentText(emPicNum)
        Else
            MakeAllPictureBitmap()

            TextTitle.Text = String.Empty
            TextComment.Text = String.Empty

            strTitleText = String.Empty
            strCommentText = String.Empty
            strRTFCommentText = String.Empty

        End If

        ' On tab 0 the title and comment are reloaded with FlagTextChange held True and then reset
        ' to False. Any other tab shows the Exif information instead.
        If SSTab1.SelectedIndex = 0 Then
            FlagTextChange = True
            RefreshTitleText(emPicNum)
            RefreshCommentText(emPicNum)
            FlagTextChange = False
        Else
            ExifInfoShow()
        End If

        ' The status bar is refreshed last, after all slot and text updates are done.
        StatusBarPicInfoShow()

    End Sub

#Region "ボタンクリック"

    ''' <summary>
    ''' Each navigation menu item clicks its matching toolbar button, so both paths run the same
    ''' button handler.
    ''' </summary>
    Public Sub mnuFirst_Click _
        (ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuFirst.Click

        btnFirst.PerformClick()

    End Sub

    Public Sub mnuBack_Click _
        (ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuBack.Click

        btnBack.PerformClick()

    End Sub

    Public Sub mnuLast_Click _
        (ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuLast.Click

        btnLast.PerformClick()

    End Sub

    Public Sub mnuForward_Click _
        (ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuForward.Click

        btnForward.PerformClick()

    End Sub


#End Region

End Class
End Namespace
