' Builds membership tables of drawing objects by group, by measurement and by background board,
' and shifts stacking order to open a slot. Drawing objects are handled late-bound as Object, so
' members such as FlagGrouped, GroupObjNum, MeasureObjNum and Zorder are resolved at run time. The
' group and measure tables are two-dimensional arrays: the row is the group or measurement number
' minus one, and the columns grow on demand. A parallel MaxIndex array records the last used
' column of each row. The tables are passed ByRef so that any resizing is seen by the caller, and
' IncrementZorder walks every object collection of the given Index before raising MaxZorder.
Imports Microsoft.WindowsAPICodePack.Shell

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    '指定のObjectNumについてグループに入っているObjectNumを配列にセット
    Private Sub GetSelectedGroupNumArray(ByVal Index As Integer, ByRef GroupNumArray() As Integer)
        'グループ配列の数
        Dim GroupNumArraynum As Integer = -1
        Dim objClass As Object
        Dim objnum As Integer
        Dim type As mObjectCommon.EnumObjectSelect

        'グループに入っている図形のObjectNumを配列にセット
        For objnum = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            type = mObjectCommon.SelectedObjectClass(0, objnum)
            ' GetSelectedObjectClass can yield Nothing for a slot, and that slot is passed over.
            objClass = mObjectCommon.GetSelectedObjectClass(Index, objnum)
            If objClass Is Nothing Then
            Else
                ' A group number of 0 or less counts as no group even when FlagGrouped is set.
                If objClass.FlagGrouped AndAlso objClass.GroupObjNum >= 1 Then
                    ' Only numbers for which GroupNumArrayContain returns False are appended,
                    ' which keeps the result free of repeats.
                    If Not GroupNumArrayContain(GroupNumArray, objClass.GroupObjNum) Then
                        '配列サイズ設定
                        GroupNumArraynum = GroupNumArraynum + 1
                        ' The counter is local and starts at -1, so the first hit resizes the
                        ' array to one element at index 0 and each later hit grows it by one;
                        ' Preserve keeps the entries already written.
                        ReDim Preserve GroupNumArray(GroupNumArraynum)
                        GroupNumArray(GroupNumArraynum) = objClass.GroupObjNum
                    End If
                End If
                objClass = Nothing
            End If
        Next objnum
    End Sub

    '指定のクリップオブジェクトをクリップアートメンバークラスに追加する
    Private Sub SetClipPicMember(ByVal Index As Integer, ByVal objClass As Object, ByVal objType As mObjectCommon.EnumObjectSelect, ByVal objNum As Integer, ByRef ClipPicMemberClass() As mObjectCommon.EnumObjectSelect, ByRef ClipPicMemberObjNum() As Integer)
        Dim ChkUbound As Integer
        ' The new entry goes one past the bound that GetUbound reports on dimension 0, and both
        ' arrays grow to the same size so that one index pairs a type with its number.
        ChkUbound = cDrawPicture.GetUbound(ClipPicMemberClass, 0)
        ' Only background board objects are recorded; any other object leaves both arrays
        ' unchanged.
        If objClass.FlagBKBoard Then
            ReDim Preserve ClipPicMemberClass(ChkUbound + 1)
            ReDim Preserve ClipPicMemberObjNum(ChkUbound + 1)
            ClipPicMemberClass(ChkUbound + 1) = objType
            ClipPicMemberObjNum(ChkUbound + 1) = objNum
        End If
    End Sub

    '指定のオブジェクトをグループメンバークラスに追加する
    Public Sub SetGroupMember(ByVal Index As Integer, ByVal objClass As Object, ByVal objType As mObjectCommon.EnumObjectSelect, ByVal objNum As Integer, ByRef GroupMemberClass(,) As mObjectCommon.EnumObjectSelect, ByRef GroupMemberObjNum(,) As Integer, ByRef GroupMemberMaxIndex() As Integer)
        Dim chk, GroupNum, NewIndex As Integer
        'グループ化されているオブジェクトの場合追加
        If objClass.FlagGrouped Then
            ' An object can carry several group numbers, read through GetGroupObjNum for positions
            ' 0 to MaxIndex, and it is appended to the row of each one.
            For GroupNum = 0 To objClass.MaxIndex
                chk = objClass.GetGroupObjNum(GroupNum)
                'メンバー追加設定
                NewIndex = GroupMemberMaxIndex(chk - 1) + 1
                ' Example: row 1 has last column 4 and the arrays have column bound 4, so NewIndex
                ' 5 grows every row to bound 5. ReDim Preserve may change only the last dimension,
                ' so the row bound stays InitSetting - 1.
                If NewIndex > cDrawPicture.GetUbound(GroupMemberClass, 1) Then
                    ReDim Preserve GroupMemberClass(InitSetting - 1, NewIndex)
                    ReDim Preserve GroupMemberObjNum(InitSetting - 1, NewIndex)
                End If
                GroupMemberClass(chk - 1, NewIndex) = objType
                GroupMemberObjNum(chk - 1, NewIndex) = objNum
                ' Raising the row's MaxIndex after writing keeps it equal to the column just
                ' filled, so the next call for that group appends after it.
                GroupMemberMaxIndex(chk - 1) = GroupMemberMaxIndex(chk - 1) + 1
            Next GroupNum
        End If
    End Sub

    '指定のオブジェクトを計測メンバークラスに追加する
    Public Sub SetMeasureMember(ByVal Index As Integer, ByVal objClass As Object, ByVal objType As mObjectCommon.EnumObjectSelect, ByVal objNum As Integer, ByRef MeasureMemberClass(,) As mObjectCommon.EnumObjectSelect, ByRef MeasureMemberObjNum(,) As Integer, ByRef MeasureMemberMaxIndex() As Integer)
        ' Only line and arrow objects with FlagMeasured set are recorded, in row MeasureObjNum -
        ' 1. The column growth matches SetGroupMember, but each object goes into a single
        ' measurement row rather than one row per group number.
        Dim NewIndex As Integer
        '計測されているオブジェクトの場合追加
        If (objType = mObjectCommon.EnumObjectSelect.mm_Line Or objType = mObjectCommon.EnumObjectSelect.mm_Arrow) AndAlso objClass.FlagMeasured Then
            '設定する配列番号を求める
            NewIndex = MeasureMemberMaxIndex(objClass.MeasureObjNum - 1) + 1

            '配列が足りなくなる場合拡張
            If NewIndex > cDrawPicture.GetUbound(MeasureMemberClass, 1) Then
                ReDim Preserve MeasureMemberClass(InitSetting - 1, NewIndex)
                ReDim Preserve MeasureMemberObjNum(InitSetting - 1, NewIndex)
            End If
            MeasureMemberClass(objClass.MeasureObjNum - 1, NewIndex) = objType
            MeasureMemberObjNum(objClass.MeasureObjNum - 1, NewIndex) = objNum
            ' The row's MaxIndex now points at the column just written, so the next member of this
            ' measurement lands after it.
            MeasureMemberMaxIndex(objClass.MeasureObjNum - 1) = MeasureMemberMaxIndex(objClass.MeasureObjNum - 1) + 1
        End If
    End Sub

    ''' <summary>
    ''' Moves every object under Index whose Zorder is above OrderNum up by one, leaving OrderNum +
    ''' 1 free; e.g. Zorders 1 to 5 with OrderNum 3 become 1, 2, 3, 5, 6.
    ''' </summary>
    Public Sub IncrementZorder(ByVal Index As Integer, ByVal OrderNum As Integer)
        ' Any failing statement is skipped. Because objClass is reset to Nothing after each use, a
        ' lookup that throws leaves it Nothing, and the Is Nothing test then skips that entry
        ' instead of touching the previous object.
        On Error Resume Next
        Dim chk1, i As Integer
        Dim objClass As Object
        '四角オブジェクトインデックス取得
        chk1 = mRectObject.RectNum(Index)
        For i = 1 To chk1
            ' Each collection is keyed by the strings "1" up to its count, so entries are fetched
            ' by CStr(i) and not by position.
            objClass = mRectObject.colRect(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                ' The comparison is strict, so an object already at OrderNum keeps its place and
                ' only those above it move.
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '括弧オブジェクトインデックス取得
        chk1 = mBracketsObject.BracketsNum(Index)
        For i = 1 To chk1
            objClass = mBracketsObject.colBrackets(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '中括弧オブジェクトインデックス取得
        chk1 = mCurlyBraceObject.CurlyBraceNum(Index)
        For i = 1 To chk1
            objClass = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '左括弧オブジェクトインデックス取得
        chk1 = mLeftBracketObject.LeftBracketNum(Index)
        For i = 1 To chk1
            objClass = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '直線オブジェクトインデックス取得
        chk1 = mLineObject.LineNum(Index)
        ' Lines and arrows get the same shift as the shapes above, so measured lines move together
        ' with everything else.
        For i = 1 To chk1
            objClass = mLineObject.colLine(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '矢印オブジェクトインデックス取得
        chk1 = mArrowObject.ArrowNum(Index)
        For i = 1 To chk1
            objClass = mArrowObject.colArrow(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '円オブジェクトインデックス取得
        chk1 = mEllipseObject.EllipseNum(Index)
        For i = 1 To chk1
            objClass = mEllipseObject.colEllipse(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '縦テキストオブジェクトインデックス取得
        chk1 = mTateTextBoxObject.TateTextBoxNum(Index)
        For i = 1 To chk1
            objClass = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '横テキストオブジェクトインデックス取得
        chk1 = mYokoTextBoxObject.YokoTextBoxNum(Index)
        For i = 1 To chk1
            objClass = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '引き出し線付き文字列オブジェクトインデックス取得
        chk1 = mLineBalloonObject.LineBalloonNum(Index)
        For i = 1 To chk1
            objClass = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        'クリップオブジェクトインデックス取得
        chk1 = mClipPicObject.ClipPicNum(Index)
        ' Clip objects, including background boards, are shifted too, so their order relative to
        ' other objects is kept.
        For i = 1 To chk1
            objClass = mClipPicObject.colClipPic(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        'フリー曲線オブジェクトインデックス取得
        chk1 = mPolygonObject.PolygonNum(Index)
        For i = 1 To chk1
            objClass = mPolygonObject.colPolygon(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '杭オブジェクトインデックス取得
        chk1 = mPoleObject.PoleNum(Index)
        For i = 1 To chk1
            objClass = mPoleObject.colPole(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        '引き出し線オブジェクトインデックス取得
        chk1 = mLeadObject.LeadNum(Index)
        ' The last collection walked; every kind gets the same test, so relative order among the
        ' moved objects is unchanged.
        For i = 1 To chk1
            objClass = mLeadObject.colLead(Index).Item(CStr(i))
            If objClass Is Nothing Then
            Else
                If objClass.Zorder > OrderNum Then
                    objClass.Zorder = objClass.Zorder + 1
                End If
                objClass = Nothing
            End If
        Next
        ' MaxZorder rises by one unconditionally, even when no object sat above OrderNum; in the
        ' example above it goes from 5 to 6.
        mObjectCommon.MaxZorder(Index) = mObjectCommon.MaxZorder(Index) + 1
    End Sub

End Class
End Namespace
