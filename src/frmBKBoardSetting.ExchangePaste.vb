' Pastes a saved set of reserved objects into one viewport as new background-board objects, then
' adds a picture that lists them as its members. ExChangeObjectPaste first calls
' ReArrangeReservedObjectByZorder, which sorts and compacts the reserved arrays by their old
' Zorder. It then copies each reserved object into a fresh instance in that object type's
' collection, giving the copies consecutive z-orders from the shared MaxZorder counter and
' registering each one with CommentInfo for grouping, and arrows and lines also for measuring. The
' supplied picture is copied last, and its member list is filled with the types and numbers of the
' pasted objects. Groups and measures are then rebuilt, the selection is cleared, and
' DeleteReservedObject frees the native picture handles and drops the reserved arrays.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form
    
    ''' <summary>
    ''' Creates new copies of the reserved objects in viewport Index. ClipPicObject supplies the
    ''' background picture, and the collection receives a copy of it rather than the caller's
    ''' instance.
    ''' </summary>
    Public Sub ExChangeObjectPaste(ByVal Index As Integer, ByRef ClipPicObject As cClipPic)

        Dim SaveClipPicObject As cClipPic
        Dim SaveObjectTypeArray() As mObjectCommon.EnumObjectSelect, SaveZorderArray() As Integer
        Dim SaveGroupObjectTypeArray(,) As mObjectCommon.EnumObjectSelect, SaveGroupIndexArray(,) As Integer, SaveGroupZorderArray() As Integer
        Dim SaveMeasureObjectTypeArray(,) As mObjectCommon.EnumObjectSelect, SaveMeasureIndexArray(,) As Integer, SaveMeasureZorderArray() As Integer
        ' Each column holds one pasted object, with its type in row 0 and its new per-type number
        ' in row 1. The pair sits in the first dimension because ReDim Preserve can only grow the
        ' last dimension, so every new object adds one column.
        Dim SaveGroupMemberArray(,) As Integer
        Dim i As Integer, MaxObjNum As Integer, ObjectIndex As Integer
        Dim TempObject As Object
        Dim SelectType As mObjectCommon.EnumObjectSelect
        Dim TmpZorder As Integer

        ' Starts at -1 so that the first pasted object takes column 0 of SaveGroupMemberArray.
        ObjectIndex = -1
        SaveClipPicObject = Nothing
        SaveObjectTypeArray = Nothing
        SaveZorderArray = Nothing
        SaveGroupObjectTypeArray = Nothing
        SaveGroupIndexArray = Nothing
        ' The group and measure z-order tables get a fixed 1000 slots (indices 0 to 999). The
        ' other Save arrays start as Nothing and are only passed on to the CommentInfo calls.
        ReDim SaveGroupZorderArray(999)
        SaveMeasureObjectTypeArray = Nothing
        SaveMeasureIndexArray = Nothing
        ReDim SaveMeasureZorderArray(999)
        SaveGroupMemberArray = Nothing

        ' Compaction has to come first. The loop below walks ReservedObjectType from slot 0 and
        ' hands out z-orders in that order, so sorting by old Zorder keeps the pasted objects in
        ' the same relative stacking they had before.
        Try

            'Zorder選択枚の間に空き部分がある場合、前に詰めて整理する
            Call ReArrangeReservedObjectByZorder(Index)
            'グループ再構成のため一旦全てのグループを解除する
            For i = 0 To cDrawPicture.GetUbound(SaveGroupZorderArray, 0)
                ' Both tables are reset to -1 in every slot before any SetGroupMember or
                ' SetMeasureMember call records entries in them.
                SaveGroupZorderArray(i) = -1
                SaveMeasureZorderArray(i) = -1
            Next
            'クリップボードから各オブジェクトを復元する
            For i = 0 To cDrawPicture.GetUbound(ReservedObjectType, 0)

                ' After compaction the real objects sit in the leading slots. The trailing
                ' mm_NonObject slots fall through the Select without creating anything.
                SelectType = ReservedObjectType(i)
                ' The counter advances before the type check, so each slot takes the next z-order.
                ' For example, with MaxZorder(Index) at 10 and a three-slot array holding a text
                ' box, an ellipse and a line, the copies get 11, 12 and 13, and the background
                ' picture after the loop gets 14.
                mObjectCommon.MaxZorder(Index) = mObjectCommon.MaxZorder(Index) + 1
                Select Case SelectType
                    Case mObjectCommon.EnumObjectSelect.mm_NonObject
                        '何もしない
                    Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                        ' The per-type count is raised first, so the new count becomes the
                        ' object's number. That number is the collection key, the value stored in
                        ' row 1 of SaveGroupMemberArray and the index passed to SetGroupMember.
                        ' With two horizontal text boxes already present, the copy is number 3 and
                        ' gets key "3".
                        mYokoTextBoxObject.YokoTextBoxNum(Index) = mYokoTextBoxObject.YokoTextBoxNum(Index) + 1
                        ObjectIndex = ObjectIndex + 1
                        ' ReDim Preserve on an array that is Nothing creates it, so the first
                        ' object needs no separate allocation. Later calls keep the columns
                        ' already written.
                        ReDim Preserve SaveGroupMemberArray(1, ObjectIndex)
                        SaveGroupMemberArray(0, ObjectIndex) = SelectType
                        SaveGroupMemberArray(1, ObjectIndex) = mYokoTextBoxObject.YokoTextBoxNum(Index)
                        TempObject = New cTextBox
                        ' The reserved entry is copied into a new instance. This keeps the object
                        ' held by the collection separate from the reserved entry that
                        ' DeleteReservedObject later clears.
                        Call cAlbumObjectArray.cTextBoxCopy(ReservedObject(i), TempObject)
                        ' TempObject is typed Object, so FlagBKBoard and Zorder are set through
                        ' late binding, which Option Strict Off allows. The Zorder that came with
                        ' the copied data is replaced by the new value from MaxZorder.
                        With TempObject
                            '各コピーオブジェクト毎にフラグを設定する
                            .FlagBKBoard = True
                            .Zorder = mObjectCommon.MaxZorder(Index)
                        End With
                        '横書き文字枠コントロールをつくりrctlInfoDatの情報をコピー
                        mYokoTextBoxObject.colYokoTextBox(Index).Add(CType(mYokoTextBoxObject.YokoTextBoxNum(Index), String), TempObject)
                        ' SetGroupMember receives the shared group arrays so that EachGrouping can
                        ' rebuild the groups among the pasted objects after the loop.
                        Call CommentInfo.SetGroupMember(Index, TempObject, SelectType, mYokoTextBoxObject.YokoTextBoxNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
                        TempObject = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
                        mLineBalloonObject.LineBalloonNum(Index) = mLineBalloonObject.LineBalloonNum(Index) + 1
                        ObjectIndex = ObjectIndex + 1
                        ReDim Preserve SaveGroupMemberArray(1, ObjectIndex)
                        SaveGroupMemberArray(0, ObjectIndex) = mObjectCommon.EnumObjectSelect.mm_LineBalloon
                        SaveGroupMemberArray(1, ObjectIndex) = mLineBalloonObject.LineBalloonNum(Index)
                        TempObject = New cLineBalloon
                        Call cAlbumObjectArray.cLineBalloonCopy(ReservedObject(i), TempObject)
                        With TempObject
                            '各コピーオブジェクト毎にフラグを設定する
                            .FlagBKBoard = True
                            .Zorder = mObjectCommon.MaxZorder(Index)
                        End With
                        mLineBalloonObject.colLineBalloon(Index).Add(CType(mLineBalloonObject.LineBalloonNum(Index), String), TempObject)
                        Call CommentInfo.SetGroupMember(Index, TempObject, SelectType, mLineBalloonObject.LineBalloonNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
                        TempObject = Nothing
                    ' Vertical text boxes use the same cTextBox class and copy routine as
                    ' horizontal ones; only the counter and the collection differ.
                    Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
                        mTateTextBoxObject.TateTextBoxNum(Index) = mTateTextBoxObject.TateTextBoxNum(Index) + 1
                        ObjectIndex = ObjectIndex + 1
                        ReDim Preserve SaveGroupMemberArray(1, ObjectIndex)
                        SaveGroupMemberArray(0, ObjectIndex) = mObjectCommon.EnumObjectSelect.mm_TateTextBox
                        SaveGroupMemberArray(1, ObjectIndex) = mTateTextBoxObject.TateTextBoxNum(Index)
                        TempObject = New cTextBox
                        Call cAlbumObjectArray.cTextBoxCopy(ReservedObject(i), TempObject)
                        With TempObject
                            '各コピーオブジェクト毎にフラグを設定する
                            .FlagBKBoard = True
                            .Zorder = mObjectCommon.MaxZorder(Index)
                        End With
                        '縦書き文字枠コントロールをつくりrctlInfoDatの情報をコピー
                        mTateTextBoxObject.colTateTextBox(Index).Add(CType(mTateTextBoxObject.TateTextBoxNum(Index), String), TempObject)
                        Call CommentInfo.SetGroupMember(Index, TempObject, SelectType, mTateTextBoxObject.TateTextBoxNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
                        TempObject = Nothing
                    ' Arrows are stored as cLine. Arrows and straight lines are the only kinds
                    ' also passed to SetMeasureMember, which feeds the measure arrays used by
                    ' EachMeasuring.
                    Case mObjectCommon.EnumObjectSelect.mm_Arrow
                        mArrowObject.ArrowNum(Index) = mArrowObject.ArrowNum(Index) + 1
                        ObjectIndex = ObjectIndex + 1
                        ReDim Preserve SaveGroupMemberArray(1, ObjectIndex)
                        SaveGroupMemberArray(0, ObjectIndex) = mObjectCommon.EnumObjectSelect.mm_Arrow
                        SaveGroupMemberArray(1, ObjectIndex) = mArrowObject.ArrowNum(Index)
                        TempObject = New cLine
                        Call cAlbumObjectArray.cLineCopy(ReservedObject(i), TempObject)
                        With TempObject
                            '各コピーオブジェクト毎にフラグを設定する
                            .FlagBKBoard = True
                            .Zorder = mObjectCommon.MaxZorder(Index)
                        End With
                        '矢印コントロールをつくりrctlInfoDatの情報をコピー
                        mArrowObject.colArrow(Index).Add(CType(mArrowObject.ArrowNum(Index), String), TempObject)
                        Call CommentInfo.SetGroupMember(Index, TempObject, SelectType, mArrowObject.ArrowNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
                        Call CommentInfo.SetMeasureMember(Index, TempObject, SelectType, mArrowObject.ArrowNum(Index), SaveMeasureObjectTypeArray, SaveMeasureIndexArray, SaveMeasureZorderArray)
                        TempObject = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_Ellipse
                        mEllipseObject.EllipseNum(Index) = mEllipseObject.EllipseNum(Index) + 1
                        ObjectIndex = ObjectIndex + 1
                        ReDim Preserve SaveGroupMemberArray(1, ObjectIndex)
                        SaveGroupMemberArray(0, ObjectIndex) = mObjectCommon.EnumObjectSelect.mm_Ellipse
                        SaveGroupMemberArray(1, ObjectIndex) = mEllipseObject.EllipseNum(Index)
                        TempObject = New cEllipse
                        Call cAlbumObjectArray.cEllipseCopy(ReservedObject(i), TempObject)
                        With TempObject
                            '各コピーオブジェクト毎にフラグを設定する
                            .FlagBKBoard = True
                            .Zorder = mObjectCommon.MaxZorder(Index)
                        End With
                        '楕円コントロールをつくりrctlInfoDatの情報をコピー
                        mEllipseObject.colEllipse(Index).Add(CType(mEllipseObject.EllipseNum(Index), String), TempObject)
                        Call CommentInfo.SetGroupMember(Index, TempObject, SelectType, mEllipseObject.EllipseNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
                        TempObject = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_Rect
                        mRectObject.RectNum(Index) = mRectObject.RectNum(Index) + 1
                        ObjectIndex = ObjectIndex + 1
                        ReDim Preserve SaveGroupMemberArray(1, ObjectIndex)
                        SaveGroupMemberArray(0, ObjectIndex) = mObjectCommon.EnumObjectSelect.mm_Rect
                        SaveGroupMemberArray(1, ObjectIndex) = mRectObject.RectNum(Index)
                        TempObject = New cRect
                        Call cAlbumObjectArray.cRectCopy(ReservedObject(i), TempObject)
                        With TempObject
                            '各コピーオブジェクト毎にフラグを設定する
                            .FlagBKBoard = True
                            .Zorder = mObjectCommon.MaxZorder(Index)
                        End With
                        '四角コントロールをつくりrctlInfoDatの情報をコピー
                        mRectObject.colRect(Index).Add(CType(mRectObject.RectNum(Index), String), TempObject)
                        Call CommentInfo.SetGroupMember(Index, TempObject, SelectType, mRectObject.RectNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
                        TempObject = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_Line
                        mLineObject.LineNum(Index) = mLineObject.LineNum(Index) + 1
                        ObjectIndex = ObjectIndex + 1
                        ReDim Preserve SaveGroupMemberArray(1, ObjectIndex)
                        SaveGroupMemberArray(0, ObjectIndex) = mObjectCommon.EnumObjectSelect.mm_Line
                        SaveGroupMemberArray(1, ObjectIndex) = mLineObject.LineNum(Index)
                        TempObject = New cLine
                        Call cAlbumObjectArray.cLineCopy(ReservedObject(i), TempObject)
                        With TempObject
                            '各コピーオブジェクト毎にフラグを設定する
                            .FlagBKBoard = True
                            .Zorder = mObjectCommon.MaxZorder(Index)
                        End With
                        '直線コントロールをつくりrctlInfoDatの情報をコピー
                        mLineObject.colLine(Index).Add(CType(mLineObject.LineNum(Index), String), TempObject)
                        Call CommentInfo.SetGroupMember(Index, TempObject, SelectType, mLineObject.LineNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
                        Call CommentInfo.SetMeasureMember(Index, TempObject, SelectType, mLineObject.LineNum(Index), SaveMeasureObjectTypeArray, SaveMeasureIndexArray, SaveMeasureZorderArray)
                        TempObject = Nothing
                    ' Pictures are copied with cClipPicCopyWithHandle. Unlike the other kinds, the
                    ' copy also has its Index set to the target viewport.
                    Case mObjectCommon.EnumObjectSelect.mm_ClipPic
                        mClipPicObject.ClipPicNum(Index) = mClipPicObject.ClipPicNum(Index) + 1
                        ObjectIndex = ObjectIndex + 1
                        ReDim Preserve SaveGroupMemberArray(1, ObjectIndex)
                        SaveGroupMemberArray(0, ObjectIndex) = mObjectCommon.EnumObjectSelect.mm_ClipPic
                        SaveGroupMemberArray(1, ObjectIndex) = mClipPicObject.ClipPicNum(Index)
                        TempObject = New cClipPic
                        Call cAlbumObjectArray.cClipPicCopyWithHandle(ReservedObject(i), TempObject)
                        With TempObject
                            '各コピーオブジェクト毎にフラグを設定する
                            .FlagBKBoard = True
                            .Zorder = mObjectCommon.MaxZorder(Index)
                            .Index = Index
                        End With
                        '図コントロールをつくりrctlInfoDatの情報をコピー
                        mClipPicObject.colClipPic(Index).Add(CType(mClipPicObject.ClipPicNum(Index), String), TempObject)
                        Call CommentInfo.SetGroupMember(Index, TempObject, SelectType, mClipPicObject.ClipPicNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
                        TempObject = Nothing
                    Case mObjectCommon.EnumObjectSelect.mm_Polygon
                        mPolygonObject.PolygonNum(Index) = mPolygonObject.PolygonNum(Index) + 1
                        ObjectIndex = ObjectIndex + 1
                        ReDim Preserve SaveGroupMemberArray(1, ObjectIndex)
                        SaveGroupMemberArray(0, ObjectIndex) = mObjectCommon.EnumObjectSelect.mm_Polygon
                        SaveGroupMemberArray(1, ObjectIndex) = mPolygonObject.PolygonNum(Index)
                        TempObject = New cPolygon
                        Call cAlbumObjectArray.cPolygonCopy(ReservedObject(i), TempObject)
                        With TempObject
                            '各コピーオブジェクト毎にフラグを設定する
                            .FlagBKBoard = True
                            .Zorder = mObjectCommon.MaxZorder(Index)
                        End With
                        '折線コントロールをつくりrctlInfoDatの情報をコピー
                        mPolygonObject.colPolygon(Index).Add(CType(mPolygonObject.PolygonNum(Index), String), TempObject)
                        Call CommentInfo.SetGroupMember(Index, TempObject, SelectType, mPolygonObject.PolygonNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
                        TempObject = Nothing

                End Select
            Next i

            'クリップボードから背景図形の画像を復元する
            mClipPicObject.ClipPicNum(Index) = mClipPicObject.ClipPicNum(Index) + 1
            ' The background picture is numbered and z-ordered after every pasted member, so it
            ' takes the highest z-order of this paste.
            mObjectCommon.MaxZorder(Index) = mObjectCommon.MaxZorder(Index) + 1
            TempObject = New cClipPic
            ' The source here is the caller's ClipPicObject, not an entry of the reserved arrays.
            Call cAlbumObjectArray.cClipPicCopyWithHandle(ClipPicObject, TempObject)
            With TempObject
                '各コピーオブジェクト毎にフラグを設定する
                .FlagBKBoard = True
                .Zorder = mObjectCommon.MaxZorder(Index)
                .Index = Index
            End With
            mClipPicObject.colClipPic(Index).Add(CType(mClipPicObject.ClipPicNum(Index), String), TempObject)

            ' The background picture is also registered as a group member, after the pasted
            ' objects, so the rebuilt group includes it.
            Call CommentInfo.SetGroupMember(Index, TempObject, mObjectCommon.EnumObjectSelect.mm_ClipPic, mClipPicObject.ClipPicNum(Index), SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
            ' The member list is emptied and then refilled so that it names exactly the objects
            ' pasted in this call. Entry i holds the type and number of the i-th copy in z-order.
            TempObject.m_cBKBoard.DeleteMember()
            For i = 0 To cDrawPicture.GetUbound(SaveGroupMemberArray, 1)
                TempObject.m_cBKBoard.MemberClass(i) = SaveGroupMemberArray(0, i)
                TempObject.m_cBKBoard.MemberObjNum(i) = SaveGroupMemberArray(1, i)
            Next
            ' Only the local reference is released; the picture stays in colClipPic.
            TempObject = Nothing

            TmpZorder = mMeasureObject.MeasureNum(Index)
            ' Grouping and measuring run only after every copy, including the background, is in
            ' its collection. EachMeasuring also reads ReservedMeasureObject, so it must run
            ' before DeleteReservedObject sets that array to Nothing.
            Call CommentInfo.EachGrouping(Index, SaveGroupObjectTypeArray, SaveGroupIndexArray, SaveGroupZorderArray)
            Call CommentInfo.EachMeasuring(Index, SaveMeasureObjectTypeArray, SaveMeasureIndexArray, SaveMeasureZorderArray, True, ReservedMeasureObject)
            Call CommentInfo.EraseSelectedObjectClass()
            ' The reserved arrays are torn down last because every step above reads from them.
            Call DeleteReservedObject()

        Catch ex As Exception
            ' Any exception shows its message and ends the method. Objects already added stay in
            ' their collections, and DeleteReservedObject is not reached, so the reserved arrays
            ' remain.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, _
            MessageBoxIcon.Exclamation)
        End Try
    End Sub
    
    '=========================================================================
    '機能：選択枚の間に空きがある場合、前に詰めて整理する
    '
    '引数：Index    ：対象ビューポートindex
    '
    '戻値：なし
    '
    '=========================================================================
    Public Sub ReArrangeReservedObjectByZorder(ByVal Index As Integer)

        ' Sorts by placing each reserved object at slot Zorder-1 of temporary arrays sized to the
        ' highest Zorder. It then copies the filled slots, in order, back to the front of the
        ' reserved arrays.
        Dim Zorder As Integer, TmpZorder As Integer, ZorderIndexMax As Integer, i As Integer
        Dim tmpReservedObjectType() As mObjectCommon.EnumObjectSelect = Nothing
        Dim tmpReservedObject() As Object = Nothing
        Dim TempObject As Object

        Zorder = 0

        '最大ZOrderの設定レイヤーに対するクリップオブジェクトに対して実行
        ZorderIndexMax = 0
        ' The highest Zorder among the non-Nothing reserved objects sets the temporary size. For
        ' example, Zorders 5, 2 and 9 give nine slots, 0 to 8.
        For i = 0 To cDrawPicture.GetUbound(ReservedObject, 0)
            TempObject = ReservedObject(i)
            If Not TempObject Is Nothing Then
                 If ZorderIndexMax < TempObject.Zorder Then
                     ZorderIndexMax = TempObject.Zorder
                End If
            End If
        Next
        ' ReDim with ZorderIndexMax - 1 gives exactly ZorderIndexMax elements. If no object has a
        ' positive Zorder, the maximum stays 0 and the temporary arrays are empty.
        ReDim tmpReservedObjectType(ZorderIndexMax - 1)
        ReDim tmpReservedObject(ZorderIndexMax - 1)

        '選択オブジェクト保存配列内の各オブジェクトに対してZOrder順に並べ替え保存
        For i = 0 To cDrawPicture.GetUbound(tmpReservedObjectType, 0)
            ' The pre-fill lets the compaction pass recognise and skip z-order values that no
            ' object uses.
            tmpReservedObjectType(i) = EnumObjectSelect.mm_NonObject
        Next
        For i = 0 To cDrawPicture.GetUbound(ReservedObject, 0)
            TempObject = ReservedObject(i)
            If Not TempObject Is Nothing Then
                Zorder = TempObject.Zorder
                ' Zorders below 1 or above the maximum fall outside the temporary arrays, so those
                ' objects are dropped from the result. If two objects share a Zorder, the one
                ' later in ReservedObject overwrites the earlier one.
                If Zorder - 1 >= 0 And Zorder - 1 <= cDrawPicture.GetUbound(tmpReservedObjectType, 0) Then
                    tmpReservedObjectType(Zorder - 1) = ReservedObjectType(i)
                    tmpReservedObject(Zorder - 1) = ReservedObject(i)
                End If
                TempObject = Nothing
            End If
        Next
        '保管配列に元データを保存
        TmpZorder = 0
        ' In the example, slots 1, 4 and 8 hold the objects with Zorder 2, 5 and 9, and these move
        ' to reserved slots 0, 1 and 2 in that order.
        For i = 0 To cDrawPicture.GetUbound(tmpReservedObjectType, 0)
            If tmpReservedObjectType(i) <> EnumObjectSelect.mm_NonObject Then
                ReservedObjectType(TmpZorder) = tmpReservedObjectType(i)
                ReservedObject(TmpZorder) = tmpReservedObject(i)
                TmpZorder = TmpZorder + 1
            End If
        Next
        ' The reserved arrays keep their length. Every slot after the last moved object is reset
        ' to mm_NonObject and Nothing, so vacated slots do not still hold old objects when
        ' ExChangeObjectPaste walks the whole array.
        For i = TmpZorder To cDrawPicture.GetUbound(ReservedObjectType, 0)
            ReservedObjectType(i) = EnumObjectSelect.mm_NonObject
            ReservedObject(i) = Nothing
        Next
    End Sub

    '保管クリップボードオブジェクトの破棄
    Private Sub DeleteReservedObject()

        Dim i As Integer

        ' Frees the native handle of each reserved picture before its reference is dropped. A
        ' handle of 0 is skipped, and a freed handle is set to 0 so it is not released again.
        For i = 0 To cDrawPicture.GetUbound(ReservedObject, 0)
            If ReservedObjectType(i) = mObjectCommon.EnumObjectSelect.mm_ClipPic Then
                ' PicType selects the release call: bitmaps go through DeleteObject, and every
                ' other picture type through DeleteEnhMetaFile.
                If ReservedObject(i).PicType = mClipBoard.EnumPicType.MM_Bitmap Then    'ビットマップ
                    If ReservedObject(i).Handle <> 0 Then
                        cAPIFunctions.DeleteObject(ReservedObject(i).Handle)  'DeleteObject
                        ReservedObject(i).Handle = 0
                    End If
                Else    '拡張メタファイル
                    If ReservedObject(i).Handle <> 0 Then
                        cAPIFunctions.DeleteEnhMetaFile(ReservedObject(i).Handle)
                        ReservedObject(i).Handle = 0
                    End If
                End If
            End If
            ' Every slot is cleared, whatever its type.
            ReservedObject(i) = Nothing
        Next i
        For i = 0 To cDrawPicture.GetUbound(ReservedMeasureObject, 0)
            ReservedMeasureObject(i) = Nothing
        Next
        ' Finally all three reserved arrays are set to Nothing, so no reserved data remains after
        ' a paste.
        ReservedObject = Nothing
        ReservedObjectType = Nothing
        ReservedMeasureObject = Nothing
    End Sub

End Class
End Namespace
