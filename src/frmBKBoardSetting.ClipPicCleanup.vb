' Removes clip pictures that serve as blackboards together with their member auto shapes, and
' rebuilds the member list of the blackboard held in emBKBoardClipPicObject.
' DeleteReggedBKBoardClipPic finds the registered blackboard clip picture through mBKBoard,
' selects it and its members through the shared SelectedObjectClass array, deletes them through
' CommentInfo, then calls RenewalemBKBoardClipPicObjectAutoShapeObjNum. That renewal scans each
' shape collection of the table chosen by OptPic and writes every blackboard-flagged object that
' passes the membership check into emBKBoardClipPicObject.m_cBKBoard. DeleteUnReggedBKBoardClipPic
' deletes a given clip picture and its members, then drops emBKBoardClipPicObject. Both delete
' paths clear the selection before and after deleting.
Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

    '***************************************************************
    '機能      :既に黒板として登録されているクリップ画像を削除する
    '返り値    :無し
    '機能説明  :
    '備考      :
    '***************************************************************
    Private Sub DeleteReggedBKBoardClipPic()
        Dim intFreeTable As Integer
        Dim objClass As cClipPic
        Dim intClassNum As Integer

        objClass = Nothing

        ' intFreeTable starts at 0 and, judging by its later use, is filled by this call with the
        ' table that holds the blackboard clip picture; the return value is that picture's number.
        intClassNum = mBKBoard.GetBKBoardClipPicNum(intFreeTable)

        ' A number of 0 means no clip picture is registered as a blackboard, so nothing is deleted
        ' and the member list is left untouched.
        If intClassNum = 0 Then Exit Sub

        objClass = GetObjectClass(intFreeTable, EnumObjectSelect.mm_ClipPic, intClassNum)

        If objClass Is Nothing Then Exit Sub

        '黒板の場合は、ファイルを削除する
        If objClass.Index = 1 Then
            ' The file is removed while objClass still refers to a live clip picture, before the
            ' shapes are deleted below.
            CommentInfo.DeleteMamezuBKBoardFile(objClass)
        End If

        CommentInfo.EraseSelectedObjectClass()

        ' The selection array holds one column per selected object, with row 0 the object kind and
        ' row 1 its number; here it is reset to a single column for the blackboard picture.
        ReDim SelectedObjectClass(1, 0)

        SelectedObjectClass(0, 0) = EnumObjectSelect.mm_ClipPic
        SelectedObjectClass(1, 0) = intClassNum

        ' The member auto shapes are added to the selection so that the one delete call below
        ' removes the board and its members together.
        mBKBoard.SelectAllBKMemberAutoShape(objClass)

        ' The scroll values are passed negated, so the delete works with the current horizontal
        ' and vertical scroll offsets taken away.
        Call CommentInfo.DeleteSelectedObject(intFreeTable, -CommentInfo.GetHScrollValue, -CommentInfo.GetVScrollValue, True)

        ' Clearing again keeps the deleted object numbers from lingering in the shared selection.
        CommentInfo.EraseSelectedObjectClass()

        ' The member list is rebuilt from the shapes that remain after the deletion.
        Call RenewalemBKBoardClipPicObjectAutoShapeObjNum()

        objClass = Nothing

    End Sub

    '***************************************************************
    '機能      :仲間の有り無しに関わらず黒板メンバーオートシェイプ番号を更新する
    '返り値    :無し
    '機能説明  :
    '備考      :
    '***************************************************************
    Private Sub RenewalemBKBoardClipPicObjectAutoShapeObjNum()

        Dim I As Integer, intFreeTable As Integer, intObjNum As Integer
        Dim objObjectClass As Object

        Dim lngObjectID(,) As Integer = Nothing

        Dim cBKBoard As cClipPic

        ' Starting at -1 makes the first object found land in column 0; if nothing is found,
        ' lngObjectID stays Nothing.
        intObjNum = -1

        cBKBoard = Nothing

        ' A checked OptPic selects table 0, otherwise table 1; every collection below is read from
        ' that same table.
        If OptPic.Checked = True Then
            intFreeTable = 0
        Else
            intFreeTable = 1
        End If

        '矩形が登録されているかを調べる
        For I = 1 To mRectObject.RectNum(intFreeTable)
            ' Objects are keyed by their number as a string, from "1" up to the collection's
            ' count.
            objObjectClass = mRectObject.colRect(intFreeTable)(CStr(I))

            ' A missing entry is skipped and adds no column.
            If objObjectClass Is Nothing Then
                '念のため
            Else
                If objObjectClass.FlagBKBoard = True Then
                    ' cBKBoard is never assigned, so every membership check in these loops is made
                    ' with a Nothing clip picture.
                    If IsReggedBKBoardObjectMember(cBKBoard, EnumObjectSelect.mm_Rect, I) = False Then
                        intObjNum = intObjNum + 1
                        ReDim Preserve lngObjectID(1, intObjNum)
                        lngObjectID(0, intObjNum) = EnumObjectSelect.mm_Rect
                        lngObjectID(1, intObjNum) = I
                    End If
                End If
            End If

            objObjectClass = Nothing

        Next I

        '直線が登録されているかを調べる
        For I = 1 To mLineObject.LineNum(intFreeTable)
            objObjectClass = mLineObject.colLine(intFreeTable)(CStr(I))

            If objObjectClass Is Nothing Then
                '念のため
            Else
                If objObjectClass.FlagBKBoard = True Then
                    If IsReggedBKBoardObjectMember(cBKBoard, EnumObjectSelect.mm_Line, I) = False Then
                        intObjNum = intObjNum + 1
                        ReDim Preserve lngObjectID(1, intObjNum)
                        lngObjectID(0, intObjNum) = EnumObjectSelect.mm_Line
                        lngObjectID(1, intObjNum) = I
                    End If
                End If
            End If

            objObjectClass = Nothing

        Next I

        '矢印が登録されているかを調べる
        For I = 1 To mArrowObject.ArrowNum(intFreeTable)
            objObjectClass = mArrowObject.colArrow(intFreeTable)(CStr(I))

            If objObjectClass Is Nothing Then
                '念のため
            Else
                If objObjectClass.FlagBKBoard = True Then
                    If IsReggedBKBoardObjectMember(cBKBoard, EnumObjectSelect.mm_Arrow, I) = False Then
                        intObjNum = intObjNum + 1
                        ReDim Preserve lngObjectID(1, intObjNum)
                        lngObjectID(0, intObjNum) = EnumObjectSelect.mm_Arrow
                        lngObjectID(1, intObjNum) = I
                    End If
                End If
            End If

            objObjectClass = Nothing

        Next I

        '楕円が登録されているかを調べる
        For I = 1 To mEllipseObject.EllipseNum(intFreeTable)
            ' I.ToString yields the same string key as the CStr(I) used in the other loops.
            objObjectClass = mEllipseObject.colEllipse(intFreeTable)(I.ToString)

            If objObjectClass Is Nothing Then
                '念のため
            Else
                If objObjectClass.FlagBKBoard = True Then
                    If IsReggedBKBoardObjectMember(cBKBoard, EnumObjectSelect.mm_Ellipse, I) = False Then
                        intObjNum = intObjNum + 1
                        ReDim Preserve lngObjectID(1, intObjNum)
                        lngObjectID(0, intObjNum) = EnumObjectSelect.mm_Ellipse
                        lngObjectID(1, intObjNum) = I
                    End If
                End If
            End If

            objObjectClass = Nothing

        Next I

        '縦テキストボックスが登録されているかを調べる
        For I = 1 To mTateTextBoxObject.TateTextBoxNum(intFreeTable)
            objObjectClass = mTateTextBoxObject.colTateTextBox(intFreeTable)(CStr(I))

            If objObjectClass Is Nothing Then
                '念のため
            Else
                If objObjectClass.FlagBKBoard = True Then
                    If IsReggedBKBoardObjectMember(cBKBoard, EnumObjectSelect.mm_TateTextBox, I) = False Then
                        intObjNum = intObjNum + 1
                        ReDim Preserve lngObjectID(1, intObjNum)
                        lngObjectID(0, intObjNum) = EnumObjectSelect.mm_TateTextBox
                        lngObjectID(1, intObjNum) = I
                    End If
                End If
            End If

            objObjectClass = Nothing

        Next I

        '横テキストボックスが登録されているかを調べる
        For I = 1 To mYokoTextBoxObject.YokoTextBoxNum(intFreeTable)
            objObjectClass = mYokoTextBoxObject.colYokoTextBox(intFreeTable)(CStr(I))

            If objObjectClass Is Nothing Then
                '念のため
            Else
                If objObjectClass.FlagBKBoard = True Then
                    If IsReggedBKBoardObjectMember(cBKBoard, EnumObjectSelect.mm_YokoTextBox, I) = False Then
                        intObjNum = intObjNum + 1
                        ReDim Preserve lngObjectID(1, intObjNum)
                        lngObjectID(0, intObjNum) = EnumObjectSelect.mm_YokoTextBox
                        lngObjectID(1, intObjNum) = I
                    End If
                End If
            End If

            objObjectClass = Nothing

        Next I

        '吹き出し線が登録されているかを調べる
        For I = 1 To mLineBalloonObject.LineBalloonNum(intFreeTable)
            objObjectClass = mLineBalloonObject.colLineBalloon(intFreeTable)(CStr(I))

            If objObjectClass Is Nothing Then
                '念のため
            Else
                If objObjectClass.FlagBKBoard = True Then
                    If IsReggedBKBoardObjectMember(cBKBoard, EnumObjectSelect.mm_LineBalloon, I) = False Then
                        intObjNum = intObjNum + 1
                        ReDim Preserve lngObjectID(1, intObjNum)
                        lngObjectID(0, intObjNum) = EnumObjectSelect.mm_LineBalloon
                        lngObjectID(1, intObjNum) = I
                    End If
                End If
            End If

            objObjectClass = Nothing

        Next I

        'クリップ画像が登録されているかを調べる
        For I = 1 To mClipPicObject.ClipPicNum(intFreeTable)
            objObjectClass = mClipPicObject.colClipPic(intFreeTable)(CStr(I))

            If objObjectClass Is Nothing Then
                '念のため
            Else
                If objObjectClass.FlagBKBoard = True Then
                    ' Clip pictures are scanned like every other shape kind, so a flagged clip
                    ' picture that fails the membership check is also listed as a member.
                    If IsReggedBKBoardObjectMember(cBKBoard, EnumObjectSelect.mm_ClipPic, I) = False Then
                        intObjNum = intObjNum + 1
                        ReDim Preserve lngObjectID(1, intObjNum)
                        lngObjectID(0, intObjNum) = EnumObjectSelect.mm_ClipPic
                        lngObjectID(1, intObjNum) = I
                    End If
                End If
            End If

            objObjectClass = Nothing

        Next I

        'ポリゴンが登録されているかを調べる
        For I = 1 To mPolygonObject.PolygonNum(intFreeTable)
            objObjectClass = mPolygonObject.colPolygon(intFreeTable)(CStr(I))

            If objObjectClass Is Nothing Then
                '念のため
            Else
                If objObjectClass.FlagBKBoard = True Then
                    If IsReggedBKBoardObjectMember(cBKBoard, EnumObjectSelect.mm_Polygon, I) = False Then
                        intObjNum = intObjNum + 1
                        ReDim Preserve lngObjectID(1, intObjNum)
                        lngObjectID(0, intObjNum) = EnumObjectSelect.mm_Polygon
                        lngObjectID(1, intObjNum) = I
                    End If
                End If
            End If

            objObjectClass = Nothing

        Next I

        Dim cBKBoardTemp As cBKBoard
        ' The board object is taken from emBKBoardClipPicObject, so the rebuilt list belongs to
        ' that clip picture rather than to the one found in mBKBoard.
        cBKBoardTemp = emBKBoardClipPicObject.m_cBKBoard

        ' Existing members are cleared first so that the list holds only the objects gathered in
        ' this pass.
        cBKBoardTemp.DeleteMember()

        For I = 0 To cDrawPicture.GetUbound(lngObjectID, 1)
            cBKBoardTemp.MemberClass(I) = lngObjectID(0, I)
            cBKBoardTemp.MemberObjNum(I) = lngObjectID(1, I)
        Next I

        cBKBoardTemp = Nothing
        lngObjectID = Nothing

    End Sub

    '***************************************************************
    '機能      :黒板として登録されていないクリップ画像を削除する
    '返り値    :無し
    '機能説明  :
    '備考      :
    '***************************************************************
    Private Sub DeleteUnReggedBKBoardClipPic(ByVal objClass As cClipPic)

        CommentInfo.EraseSelectedObjectClass()

        mBKBoard.SelectAllBKMemberAutoShape(objClass)

        ' Here the clip picture's Index is passed as the table argument, where the registered path
        ' passes the table it got from mBKBoard.
        CommentInfo.DeleteSelectedObject(objClass.Index, -CommentInfo.GetHScrollValue, -CommentInfo.GetVScrollValue, True)

        CommentInfo.EraseSelectedObjectClass()

        ' The board is detached before the object reference is dropped, so no later renewal runs
        ' against this clip picture's member list.
        emBKBoardClipPicObject.m_cBKBoard = Nothing
        emBKBoardClipPicObject = Nothing

    End Sub

End Class
End Namespace
