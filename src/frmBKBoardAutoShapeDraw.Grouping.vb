' Rebuilds and edits the grouping, board-membership and measurement links between drawn shapes on
' a board, and redraws the handles of a selected text-bearing shape. The Each* routines take 2-D
' tables whose rows are groups (row cK) and whose columns pair an object type with an object
' number, and turn each row into a cGroup or cMeasure entry in the per-index collections.
' Interactive grouping works on mObjectCommon.SelectedObjectClass: CanGrouping and
' SetGroupingButton decide the toolbar state, Grouping turns the current selection into a new
' cGroup, and ReGrouping rebuilds the selection from an entry in emUnGroupObjectArray before
' calling Grouping. New group and measure keys come from the running counters GroupNum and
' MeasureNum, so those counters must only grow through these paths.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

#Region "作法集合ボードのメンバーオブジェクト一括登録"
    ''' <summary>
    ''' Replaces the member list of the board held by objClass with the parallel MemberClass and
    ''' MemberObjNum arrays, pairing element mC of one with element mC of the other; nothing happens
    ''' when the object has no board.
    ''' </summary>
    Private Sub EachBKBoarding(ByVal Index As Integer, ByVal objClass As cClipPic, ByVal MemberClass() As mObjectCommon.EnumObjectSelect, ByVal MemberObjNum() As Integer)
        If objClass.m_cBKBoard Is Nothing Then Exit Sub

        ' Existing members are cleared first so entries from a longer earlier list do not survive
        ' past the new upper bound.
        objClass.m_cBKBoard.DeleteMember()

        'メンバーオブジェクト登録
        For mC As Integer = 0 To cDrawPicture.GetUbound(MemberClass, 0)
            objClass.m_cBKBoard.MemberClass(mC) = MemberClass(mC)
            objClass.m_cBKBoard.MemberObjNum(mC) = MemberObjNum(mC)
        Next
    End Sub
#End Region
    ''' <summary>
    ''' Each row cK of MemberClass and MemberObjNum describes one group; rows whose
    ''' GroupMemberMaxIndex is at least 1 and that still hold two or more real members become new
    ''' cGroup entries in colGroup(Index).
    ''' </summary>
    Public Sub EachGrouping(ByVal Index As Integer, ByVal MemberClass(,) As mObjectCommon.EnumObjectSelect, ByVal MemberObjNum(,) As Integer, ByVal GroupMemberMaxIndex() As Integer)
        Dim objClass As cGroup
        Dim objArray(,) As Integer = Nothing
        Dim cK As Integer
        Dim mC As Integer
        Dim iArrayGroupIndex As Integer

        'まずすでにグループ化されていないかチェック
        Dim i As Integer
        Dim j As Integer
        ' First pass detaches every listed object from whatever group numbers it held, so objects
        ' can be regrouped without keeping stale links; entries that resolve to Nothing are
        ' skipped.
        For i = 0 To cDrawPicture.GetUbound(MemberClass, 0)
            For j = 0 To cDrawPicture.GetUbound(MemberClass, 1)
                Dim objGroup As Object = GetObjectClass(Index, MemberClass(i, j), MemberObjNum(i, j))
                If objGroup IsNot Nothing Then
                    objGroup.AllDeleteGroupObjNum()
                End If
            Next
        Next
        'メンバーオブジェクト登録
        For cK = 0 To cDrawPicture.GetUbound(MemberClass, 0)
            ' objArray restarts empty for each row; the check at the next ReDim relies on
            ' GetUbound giving -1 for it so the first real member lands at column 0.
            objArray = Nothing
            iArrayGroupIndex = -1
            If GroupMemberMaxIndex(cK) >= 1 Then
                For mC = 0 To cDrawPicture.GetUbound(MemberClass, 1)
                    If MemberClass(cK, mC) <> mObjectCommon.EnumObjectSelect.mm_NonObject Then
                        iArrayGroupIndex = iArrayGroupIndex + 1
                        If iArrayGroupIndex > cDrawPicture.GetUbound(objArray, 1) Then
                            ReDim Preserve objArray(1, iArrayGroupIndex)
                        End If
                        objArray(0, iArrayGroupIndex) = MemberClass(cK, mC)
                        objArray(1, iArrayGroupIndex) = MemberObjNum(cK, mC)
                    End If
                Next mC

                ' An upper bound of 1 or more means at least two packed members; a row that packs
                ' down to one member creates no group.
                If cDrawPicture.GetUbound(objArray, 1) >= 1 Then
                    'グループ化変数インクリメント
                    mGroupObject.GroupNum(Index) = mGroupObject.GroupNum(Index) + 1
                    objClass = New cGroup
                    ' The collection key is the new counter value as a string, which is the same
                    ' number RegGroupClass receives and which later lookups such as
                    ' colGroup(Index).Item(n.ToString) use.
                    mGroupObject.colGroup(Index).Add(CStr(mGroupObject.GroupNum(Index)), objClass)

                    '個別オブジェクト登録
                    mObjectCommon.RegGroupClass(Index, objClass, mGroupObject.GroupNum(Index), objArray)
                End If
            End If
        Next cK

    End Sub
    ''' <summary>
    ''' For each row cK with MeasureMemberMaxIndex of 0 or more, creates at most one cMeasure,
    ''' records its line and arrow object numbers, and marks every member of the row as measured
    ''' under the current MeasureNum.
    ''' </summary>
    Public Sub EachMeasuring(ByVal Index As Integer, _
                            ByVal MemberClass(,) As mObjectCommon.EnumObjectSelect, ByVal MemberObjNum(,) As Integer, _
                            ByVal MeasureMemberMaxIndex() As Integer, _
                            ByVal FlagPastedMeasureObject As Boolean, ByVal tmpMeasureObject() As cMeasure)
        Dim objMeasure As cMeasure
        Dim cK As Integer
        Dim mC As Integer
        Dim tmpIndex As Integer
        Dim objClass As Object
        Dim objMeasureDefault As cMeasure
        For cK = 0 To cDrawPicture.GetUbound(MemberClass, 0)
            ' objMeasure is reset per row, so a row's first line or arrow creates the measure and
            ' later ones reuse it.
            tmpIndex = -1 : objMeasure = Nothing
            If MeasureMemberMaxIndex(cK) >= 0 Then
                For mC = 0 To cDrawPicture.GetUbound(MemberClass, 1)

                    ' Lines and arrows take the same creation path; only the list they are
                    ' appended to differs.
                    If MemberClass(cK, mC) = mObjectCommon.EnumObjectSelect.mm_Line Then
                        If objMeasure Is Nothing Then
                            objMeasure = New cMeasure
                            'Flag Pasted Measure Object
                            If FlagPastedMeasureObject Then
                                objMeasureDefault = tmpMeasureObject(cK)
                            Else
                                objMeasureDefault = mMeasureObject.colMeasure(Index).Item((cK + 1).ToString)
                            End If
                            If Not objMeasureDefault Is Nothing Then
                                ' Copying the template brings its line and arrow lists along, so
                                ' both are emptied before this row's own members are added.
                                Call cAlbumObjectArray.cMeasureCopy(objMeasureDefault, objMeasure)
                                objMeasure.DeleteLineObjNum()
                                objMeasure.DeleteArrowObjNum()
                            End If
                            'mMeasureコレクションに追加
                            mMeasureObject.MeasureNum(Index) = mMeasureObject.MeasureNum(Index) + 1
                            mMeasureObject.colMeasure(Index).Add(mMeasureObject.MeasureNum(Index).ToString, objMeasure)
                        End If
                        ' The value returned by LineNum is used as the slot for the new line
                        ' object number.
                        tmpIndex = objMeasure.LineNum()
                        objMeasure.LineObjNum(tmpIndex) = MemberObjNum(cK, mC)

                    ElseIf MemberClass(cK, mC) = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                        If objMeasure Is Nothing Then
                            objMeasure = New cMeasure
                            'Flag Pasted Measure Object
                            If FlagPastedMeasureObject Then
                                objMeasureDefault = tmpMeasureObject(cK)
                            Else
                                objMeasureDefault = mMeasureObject.colMeasure(Index).Item((cK + 1).ToString)
                            End If

                            If Not objMeasureDefault Is Nothing Then
                                Call cAlbumObjectArray.cMeasureCopy(objMeasureDefault, objMeasure)
                                objMeasure.DeleteLineObjNum()
                                objMeasure.DeleteArrowObjNum()
                            End If
                            'mMeasureコレクションに追加
                            mMeasureObject.MeasureNum(Index) = mMeasureObject.MeasureNum(Index) + 1
                            mMeasureObject.colMeasure(Index).Add(mMeasureObject.MeasureNum(Index).ToString, objMeasure)
                        End If
                        ' The value returned by ArrowNum is used as the slot for the new arrow
                        ' object number, mirroring the line case.
                        tmpIndex = objMeasure.ArrowNum()
                        objMeasure.ArrowObjNum(tmpIndex) = MemberObjNum(cK, mC)
                    End If

                    ' Runs for every member type in the row, not only lines and arrows, and stores
                    ' the MeasureNum value current at that moment as the object's measure number.
                    objClass = mObjectCommon.GetObjectClass(Index, MemberClass(cK, mC), MemberObjNum(cK, mC))
                    If Not objClass Is Nothing Then
                        objClass.FlagMeasured = True
                        objClass.MeasureObjNum = mMeasureObject.MeasureNum(Index)
                    End If

                Next mC

            End If
        Next cK
    End Sub
    ''' <summary>
    ''' Recomputes the geometry of the first selected object and redraws its handles onto PicView's
    ''' image, or straight onto the control when it has no image; handles are drawn twice when
    ''' blnDouble is True and once otherwise.
    ''' </summary>
    Private Sub ReDrawObjectWithTextBox(ByVal blnDouble As Boolean)
        Dim g As Graphics
        Dim cnt As Integer
        Dim lhdc As Integer
        Dim ObjNum As Integer
        Dim SelectedIndex As Integer = GetSelectedIndex()

        ' With nothing selected there is no first entry to read, so the method leaves before
        ' touching any graphics.
        If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then Exit Sub
        Dim objClass As Object
        Dim ObjType As mObjectCommon.EnumObjectSelect
        ObjType = CType(mObjectCommon.SelectedObjectClass(0, 0), mObjectCommon.EnumObjectSelect)
        ObjNum = mObjectCommon.SelectedObjectClass(1, 0)
        objClass = mObjectCommon.GetSelectedObjectClass(SelectedIndex, 0)
        'マウスカーソルの初期化
        Dim X As Single = 0
        Dim Y As Single = 0
        '描画準備
        If PicView.Image IsNot Nothing Then
            ' Drawing into the backing image keeps the handles after Refresh; the control's own
            ' Graphics is used only when no image exists.
            g = System.Drawing.Graphics.FromImage(PicView.Image)
        Else
            g = PicView.CreateGraphics
        End If
        ' The device context is held as a 32-bit integer because the DrawXxxHandle routines take
        ' it in that form.
        lhdc = g.GetHdc.ToInt32

        Dim cnt0 As Integer
        If blnDouble Then
            cnt0 = 2
        Else
            cnt0 = 1
        End If
        Select Case ObjType
            Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                ' The HDC is released before SetYokoTextBox uses g and re-acquired afterwards,
                ' since GDI+ drawing on g is not allowed while its HDC is held; the same release,
                ' set, re-acquire order is used for the other text-box and shape cases.
                g.ReleaseHdc(lhdc)
                Call SetYokoTextBox(PicView, g, objClass, ObjNum, X, Y, ObjNum)
                lhdc = g.GetHdc.ToInt32
                For cnt = 1 To cnt0
                    Call DrawTextBoxHandle(PicView, g, lhdc, objClass, X, Y, mObjectCommon.EnumObjectSelect.mm_YokoTextBox)
                Next

            Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
                g.ReleaseHdc(lhdc)
                Call SetLineBalloon(PicView, g, objClass, ObjNum, X, Y, ObjNum)
                lhdc = g.GetHdc.ToInt32
                For cnt = 1 To cnt0
                    Call DrawLineBalloonHandle(PicView, g, lhdc, objClass, X, Y)
                Next

            Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
                g.ReleaseHdc(lhdc)
                Call SetTateTextBox(PicView, g, objClass, ObjNum, X, Y, ObjNum)
                lhdc = g.GetHdc.ToInt32
                For cnt = 1 To cnt0
                    Call DrawTextBoxHandle(PicView, g, lhdc, objClass, X, Y, mObjectCommon.EnumObjectSelect.mm_TateTextBox)
                Next

            ' Ellipses and rectangles are only redrawn when their text box is shown; otherwise the
            ' case draws nothing.
            Case mObjectCommon.EnumObjectSelect.mm_Ellipse
                If objClass.FlagTextBoxShow() Then
                    g.ReleaseHdc(lhdc)
                    Call SetEllipse(PicView, g, objClass, ObjNum, X, Y, ObjNum)
                    lhdc = g.GetHdc.ToInt32
                    For cnt = 1 To cnt0
                        Call DrawRectHandle(PicView, g, lhdc, objClass, X, Y, mObjectCommon.EnumObjectSelect.mm_Ellipse)

                    Next
                End If

            Case mObjectCommon.EnumObjectSelect.mm_Rect
                If objClass.FlagTextBoxShow() Then
                    g.ReleaseHdc(lhdc)
                    Call SetRectEx(PicView, g, objClass, ObjNum, X, Y, ObjNum)
                    lhdc = g.GetHdc.ToInt32
                    For cnt = 1 To cnt0
                        Call DrawRectHandle(PicView, g, lhdc, objClass, X, Y, mObjectCommon.EnumObjectSelect.mm_Rect)
                    Next
                End If

            Case mObjectCommon.EnumObjectSelect.mm_Brackets
                If objClass.FlagTextBoxShow() Then
                    ' The bracket-style shapes receive the HDC directly in their Set call, so the
                    ' handle is not released around it.
                    Call SetBrackets(PicView, lhdc, objClass, ObjNum, X, Y, ObjNum)

                    For cnt = 1 To cnt0
                        Call DrawRectHandle(PicView, g, lhdc, objClass, X, Y, mObjectCommon.EnumObjectSelect.mm_Brackets)
                    Next

                End If

            Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace
                If objClass.FlagTextBoxShow() Then
                    Call SetCurlyBrace(PicView, lhdc, objClass, ObjNum, X, Y, ObjNum)

                    For cnt = 1 To cnt0
                        Call DrawRectHandle(PicView, g, lhdc, objClass, X, Y, mObjectCommon.EnumObjectSelect.mm_CurlyBrace)
                    Next

                End If

            Case mObjectCommon.EnumObjectSelect.mm_LeftBracket
                If objClass.FlagTextBoxShow() Then
                    Call SetLeftBracket(PicView, lhdc, objClass, ObjNum, X, Y, ObjNum)

                    For cnt = 1 To cnt0
                        Call DrawRectHandle(PicView, g, lhdc, objClass, X, Y, mObjectCommon.EnumObjectSelect.mm_LeftBracket)
                    Next

                End If
        End Select

        objClass = Nothing

        'ピクチャー、オブジェクトの解放
        g.ReleaseHdc(lhdc)
        g.Dispose()
        PicView.Refresh()
    End Sub

    ''' <summary>
    ''' Converts a displayed coordinate to page units by dividing by PageScale; with PageScale 2, X
    ''' 100 gives 50.
    ''' </summary>
    Private Function GetX(ByVal X As Single) As Single
        GetX = X / PageScale
    End Function
    Private Function GetY(ByVal Y As Single) As Single
        GetY = Y / PageScale
    End Function

    ''' <summary>
    ''' Inverse of GetX: a page coordinate times PageScale, so 50 at scale 2 gives 100.
    ''' </summary>
    Private Function GetScaleX(ByVal X As Single) As Single
        GetScaleX = X * PageScale
    End Function
    Private Function GetScaleY(ByVal Y As Single) As Single
        GetScaleY = Y * PageScale
    End Function
    ''' <summary>
    ''' Returns the position in emUnGroupObjectArray of a stored ungrouped record that lists the
    ''' given type and number, or -1 when none does.
    ''' </summary>
    Private Function GetUnGroupedObjectArrayIndex(ByVal ObjType As mObjectCommon.EnumObjectSelect, ByVal ObjNum As Integer) As Integer
        Dim objClass As cGroup
        Dim c As Integer
        Dim j As Integer
        Dim SelectedIndex As Integer = GetSelectedIndex()
        GetUnGroupedObjectArrayIndex = -1
        ' Scanning runs from the last entry down, so when several records list the object the one
        ' with the highest position wins.
        For c = cDrawPicture.GetUbound(emUnGroupObjectArray, 0) To 0 Step -1
            objClass = emUnGroupObjectArray(c)
            'オブジェクトが実在していれば
            If Not objClass Is Nothing Then
                With objClass
                    For j = 0 To .MemberNum - 1

                        If .Member(j) = ObjType And .MemberObjNum(j) = ObjNum Then
                            GetUnGroupedObjectArrayIndex = c
                            Exit Function

                        End If
                    Next j
                End With
                objClass = Nothing
            End If
        Next
    End Function
    ''' <summary>
    ''' Fills GroupNumArray with the distinct group numbers, each 1 or more, held by grouped objects
    ''' in the current selection; selected entries that resolve to Nothing are skipped.
    ''' </summary>
    Private Sub GetSelectedGroupNumArray(ByVal Index As Integer, ByRef GroupNumArray() As Integer)
        Dim objClass As Object
        Dim c As Integer
        Dim iTmpNum As Integer = -1
        Dim ObjType As mObjectCommon.EnumObjectSelect

        For c = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            ObjType = CType(mObjectCommon.SelectedObjectClass(0, c), mObjectCommon.EnumObjectSelect)
            objClass = mObjectCommon.GetSelectedObjectClass(Index, c)
            If objClass IsNot Nothing Then
                If objClass.FlagGrouped Then
                    If objClass.GroupObjNum >= 1 Then
                        ' Duplicates are filtered, so a selection in groups 3, 3 and 5 yields {3,
                        ' 5}.
                        If Not GroupNumArrayContain(GroupNumArray, objClass.GroupObjNum) Then
                            iTmpNum = iTmpNum + 1
                            ' The array is resized from index 0 upward, so callers pass an empty
                            ' array and read only what this call wrote.
                            ReDim Preserve GroupNumArray(iTmpNum)
                            GroupNumArray(iTmpNum) = objClass.GroupObjNum
                        End If

                    End If
                End If
                objClass = Nothing
            End If

        Next c
    End Sub
    ''' <summary>
    ''' Checks that regrouping from TargetGroupObject would not split an existing group: the group
    ''' containing the first selected object must have every member also listed in the target.
    ''' </summary>
    Private Function IsReGroupingValid(ByVal Index As Integer, ByVal TargetGroupObject As cGroup) As Boolean
        Dim objClass As cGroup
        Dim c As Integer
        Dim j As Integer
        Dim ObjType As mObjectCommon.EnumObjectSelect
        Dim ObjNum As Integer
        Dim GroupNumArray() As Integer = Nothing
        Dim GroupObjNum As Integer = -1
        Dim FlagBelong As Boolean
        GetSelectedGroupNumArray(Index, GroupNumArray)
        ' No grouped objects in the selection means nothing can be split, so regrouping is
        ' allowed.
        If cDrawPicture.GetUbound(GroupNumArray, 0) = -1 Then Return True


        '自分がどのグループに属しているかを調べる
        For c = 0 To cDrawPicture.GetUbound(GroupNumArray, 0)
            objClass = mGroupObject.colGroup(Index).Item(GroupNumArray(c).ToString)
            'オブジェクトが実在していれば
            If Not objClass Is Nothing Then
                With objClass
                    For j = 0 To .MemberNum - 1

                        ' Only the first selected object, column 0 of SelectedObjectClass, decides
                        ' which existing group is tested.
                        If SelectedObjectClass(0, 0) = .Member(j) And SelectedObjectClass(1, 0) = .MemberObjNum(j) Then
                            GroupObjNum = GroupNumArray(c)
                            GoTo NextStep
                        End If
                    Next j
                End With
                objClass = Nothing
            End If
        Next c

        ' The first selected object belongs to none of the selected groups, so regrouping is
        ' allowed.
        If GroupObjNum = -1 Then Return True

NextStep:
        objClass = mGroupObject.colGroup(Index).Item(GroupObjNum.ToString)
        '選択されたオブジェクトがめんば情報をすべてもっているかチェック
        With objClass
            For j = 0 To .MemberNum - 1
                ObjType = .Member(j)
                ObjNum = .MemberObjNum(j)

                FlagBelong = False
                ' Linear search for the member's type-and-number pair in the target. Example:
                ' existing group {A, B, C} against target {A, B} fails on C and returns False.
                For c = 0 To TargetGroupObject.MemberNum - 1
                    If ObjType = TargetGroupObject.Member(c) And ObjNum = TargetGroupObject.MemberObjNum(c) Then
                        FlagBelong = True
                        Exit For
                    End If
                Next

                If FlagBelong = False Then
                    Return False
                End If
            Next j


        End With

        Return True
    End Function
    ''' <summary>
    ''' Restores a group from the emUnGroupObjectArray record that contains the first selected
    ''' object: the selection is replaced by that record's surviving members, the record is removed,
    ''' and Grouping builds a new group from them.
    ''' </summary>
    Private Sub ReGrouping()
        Try
            '選択されているオブジェクトが属するグループクラスのインデックス取得
            Dim iGroupIndex As Integer = GetUnGroupedObjectArrayIndex(CType(mObjectCommon.SelectedObjectClass(0, 0), mObjectCommon.EnumObjectSelect), mObjectCommon.SelectedObjectClass(1, 0))
            If iGroupIndex = -1 Then Exit Sub
            Dim objClass As cGroup
            objClass = emUnGroupObjectArray(iGroupIndex)

            Dim c As Integer
            Dim FlagGrouped As Boolean
            Dim SelectedIndex As Integer = GetSelectedIndex()
            Dim objClass1 As Object
            Dim cnt As Integer = 0
            If objClass Is Nothing Then Exit Sub
            '再グループ化が有効かチェック
            If IsReGroupingValid(SelectedIndex, objClass) = False Then
                MessageBox.Show("この状態では再グループ化はできません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                emUnGroupObjectArray(iGroupIndex) = Nothing
                cnt = cDrawPicture.GetUbound(emUnGroupObjectArray, 0)
                If cnt > 0 Then
                    ' Removal shifts later entries left one place and drops the last slot; with
                    ' three entries and iGroupIndex 1, entry 2 moves to 1 and the array shrinks to
                    ' 0..1.
                    For c = iGroupIndex To cnt - 1
                        emUnGroupObjectArray(c) = emUnGroupObjectArray(c + 1)
                    Next
                    'メンバー数再設定
                    ReDim Preserve emUnGroupObjectArray(cnt - 1)
                Else
                    emUnGroupObjectArray = Nothing
                End If
                Exit Sub
            End If
            'すべてのメンバーオブジェクトのグループフラグを解除する
            Call CommentInfo.EraseSelectedObjectClass()
            With objClass
                For c = 0 To .MemberNum - 1
                    '対象の個別オブジェクト情報を取得
                    objClass1 = mObjectCommon.GetObjectClass(SelectedIndex, .Member(c), .MemberObjNum(c))
                    ' Members deleted since the record was made are left out; cnt counts only
                    ' those that still exist and is the next selection column.
                    If Not objClass1 Is Nothing Then
                        '選択オブジェクトコレクションに登録
                        ReDim Preserve mObjectCommon.SelectedObjectClass(1, cnt)
                        mObjectCommon.SelectedObjectClass(0, cnt) = .Member(c)
                        mObjectCommon.SelectedObjectClass(1, cnt) = .MemberObjNum(c)
                        'オブジェクト格納を解除
                        objClass1 = Nothing
                        cnt = cnt + 1
                    End If
                Next c
            End With

            emUnGroupObjectArray(iGroupIndex) = Nothing
            '配列の再設定（解除したため）
            cnt = cDrawPicture.GetUbound(emUnGroupObjectArray, 0)
            If cnt > 0 Then
                For c = iGroupIndex To cnt - 1
                    emUnGroupObjectArray(c) = emUnGroupObjectArray(c + 1)
                Next
                'メンバー数再設定
                ReDim Preserve emUnGroupObjectArray(cnt - 1)
            Else
                emUnGroupObjectArray = Nothing
            End If

            ' Grouping requires at least two selected entries, so a record with fewer than two
            ' surviving members ends without a new group.
            Call Grouping()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' True when at least two members of the record at Index still exist on the selected board;
    ''' False for fewer or when the list is empty.
    ''' </summary>
    Private Function IsemUnGroupedObjectArrayMemberValid(ByVal Index As Integer) As Boolean
        Dim objClass As Object
        Dim c As Integer
        Dim cnt As Integer = 0
        If cDrawPicture.GetUbound(emUnGroupObjectArray, 0) = -1 Then Return False
        Dim objGroup As cGroup
        objGroup = emUnGroupObjectArray(Index)
        '選択されたオブジェクトがめんば情報をすべてもっているかチェック
        With objGroup
            For c = 0 To .MemberNum - 1
                objClass = mObjectCommon.GetObjectClass(GetSelectedIndex(), .Member(c), .MemberObjNum(c))

                If Not objClass Is Nothing Then
                    cnt = cnt + 1
                End If
            Next c
        End With

        If cnt >= 2 Then Return True

        Return False
    End Function
    ''' <summary>
    ''' Decides whether the current selection may be grouped: it must not contain an mm_AddLine
    ''' object and must have at least two selected entries that still resolve to objects.
    ''' </summary>
    Private Function CanGrouping() As Boolean
        Dim c As Integer
        Dim SelectedIndex As Integer = GetSelectedIndex()
        Dim objClass As Object
        Dim ObjType As mObjectCommon.EnumObjectSelect
        Dim cnt As Integer = 0
        Dim cnt0 As Integer = 0
        Dim FlagCanGroup As Boolean = False

        '追加線分オブジェクトがない。
        If mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_AddLine) Then Return False

        ' Counts how many existing groups are flagged as selected.
        For c = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
            If mGroupObject.m_FlagGroupSelected(c) = True Then
                cnt0 = cnt0 + 1
            End If
        Next c
        'すでにグループ化されているオブジェクトの数をカウント
        If cnt0 = 1 Then
            '選択されているすべてのオブジェクトがすべて１つのグループオブジェクトに属しているかをチェック
            For c = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
                ObjType = CType(mObjectCommon.SelectedObjectClass(0, c), mObjectCommon.EnumObjectSelect)
                objClass = mObjectCommon.GetSelectedObjectClass(SelectedIndex, c)
                If Not objClass Is Nothing Then

                    If objClass.FlagGrouped = False Then
                        FlagCanGroup = True
                        objClass = Nothing
                        Exit For
                    End If
                    objClass = Nothing
                End If
            Next c
            If FlagCanGroup = False Then Return False

        End If

        For c = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            ObjType = CType(mObjectCommon.SelectedObjectClass(0, c), mObjectCommon.EnumObjectSelect)
            objClass = mObjectCommon.GetSelectedObjectClass(SelectedIndex, c)
            If Not objClass Is Nothing Then
                cnt = cnt + 1
                '２個以上なら
                If cnt >= 2 Then
                    Return True
                End If
                objClass = Nothing
            End If
        Next c

        Return False
    End Function
    ''' <summary>
    ''' Enables ungrouping when any group is flagged selected and grouping when CanGrouping allows
    ''' it; both buttons are set on every call.
    ''' </summary>
    Private Sub SetGroupingButton()
        Dim c As Integer


        '既存のグループオブジェクトがあればグループ解除できるようにする
        グループ解除ToolStripButton2.Enabled = False

        For c = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
            If mGroupObject.m_FlagGroupSelected(c) = True Then
                グループ解除ToolStripButton2.Enabled = True
            End If
        Next

        '既存のグループオブジェクトが選択されていてかつ、他オブジェクトも選択されていれば、グループ化可能
        If CanGrouping() Then
            グループ化ToolStripButton2.Enabled = True
        Else
            グループ化ToolStripButton2.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Disables both grouping buttons regardless of selection.
    ''' </summary>
    Private Sub ReSetGroupingButton()
        グループ化ToolStripButton2.Enabled = False
        グループ解除ToolStripButton2.Enabled = False

    End Sub
    ''' <summary>
    ''' Turns the current selection into one new cGroup on the selected board, then repaints and
    ''' refreshes the button state.
    ''' </summary>
    Public Sub Grouping()
        Dim objClass As cGroup
        Dim GroupMemberArray(,) As Integer = Nothing
        Dim c As Integer
        Dim SelectedIndex As Integer = GetSelectedIndex()
        ' Reading the upper bound of the still-empty array starts the column counter at -1, so the
        ' first member is written to column 0.
        Dim i As Integer = cDrawPicture.GetUbound(GroupMemberArray, 1)

        Dim ObjType As mObjectCommon.EnumObjectSelect

        Dim ObjNum As Integer
        Dim objClass1 As Object

        ' An upper bound of 0 or less means fewer than two selected entries, which cannot form a
        ' group.
        If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) <= 0 Then Exit Sub
        Try
            For c = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
                ObjType = CType(mObjectCommon.SelectedObjectClass(0, c), mObjectCommon.EnumObjectSelect)
                ObjNum = mObjectCommon.SelectedObjectClass(1, c)
                objClass1 = mObjectCommon.GetSelectedObjectClass(SelectedIndex, c)
                If objClass1 IsNot Nothing Then
                    i = i + 1
                    ReDim Preserve GroupMemberArray(1, i)
                    GroupMemberArray(0, i) = ObjType
                    GroupMemberArray(1, i) = ObjNum
                End If
            Next c

            '上記に伴ってz_Order順に並べ替える
            If CommentInfo.ArrangeZorder(SelectedIndex) = False Then
                Exit Sub
            End If

            ' Selected entries that did not resolve were dropped above, so two surviving members
            ' are still required here.
            If cDrawPicture.GetUbound(GroupMemberArray, 1) >= 1 Then
                'グループ化変数インクリメント
                mGroupObject.GroupNum(SelectedIndex) = mGroupObject.GroupNum(SelectedIndex) + 1
                objClass = New cGroup
                ' The key is the new GroupNum value as a string, matching the number given to
                ' RegGroupClass.
                mGroupObject.colGroup(SelectedIndex).Add(CStr(mGroupObject.GroupNum(SelectedIndex)), objClass)

                '個別オブジェクト登録
                mObjectCommon.RegGroupClass(SelectedIndex, objClass, mGroupObject.GroupNum(SelectedIndex), GroupMemberArray)

            End If

            Call DrawAutoShape(Nothing)  'Picviewに書き込む

            Call SetGroupingButton()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' True only if every selected entry is a line or an arrow and each one that resolves is
    ''' flagged as measured; entries resolving to Nothing are skipped, and an empty selection
    ''' returns True.
    ''' </summary>
    Private Function IsAllMeasureObject(ByVal Index As Integer) As Boolean
        Dim arrayIndex As Integer
        Dim objClass As cLine
        Dim ObjType As mObjectCommon.EnumObjectSelect
        '選択されているのはすべて計測オブジェクト
        For arrayIndex = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            ObjType = CType(mObjectCommon.SelectedObjectClass(0, arrayIndex), mObjectCommon.EnumObjectSelect)
            If ObjType <> mObjectCommon.EnumObjectSelect.mm_Line And ObjType <> mObjectCommon.EnumObjectSelect.mm_Arrow Then
                Return False
            End If
            objClass = CType(mObjectCommon.GetSelectedObjectClass(Index, arrayIndex), cLine)

            If Not objClass Is Nothing Then
                If objClass.FlagMeasured = False Then
                    Return False
                End If
            End If
        Next arrayIndex
        Return True
    End Function
End Class
End Namespace
