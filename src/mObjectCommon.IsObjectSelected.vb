' Hit-tests a mouse point on one picture box against each object kind this module knows and
' updates the shared selection state to match. A selected group whose handle is grabbed is checked
' first. Otherwise the Is...Selected test for each kind runs in a fixed order, and the first that
' returns True ends the search with that kind. When none does, the per-kind entries of
' SelectedObjectNumCandidate are compared by Zorder and the highest one becomes the selection;
' Shift adds it to SelectedObjectClass instead of replacing the selection. Group, measure and
' background board flags are refreshed before the normal return.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon
    ''' <summary>
    ''' ObjNum is written only on a direct hit, when a candidate wins the Zorder comparison, or on
    ''' the add line path. On the group path, or when nothing is found, it keeps the caller's value.
    ''' </summary>
    Public Function IsObjectSelected(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Index As Integer, ByVal KeyValues As System.Windows.Forms.Keys, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByRef ObjNum As Integer) As EnumObjectSelect
        '*************************************************************
        'ある点の中にオブジェクトが存在するか検索
        'パラメーター
        '　Pict:　　　　マウスが操作されたPictureBoxコントロールを指定
        '　Index:　　　（入）操作されたPictureBoxコントロールの配列インデックスまたはウィンドウ識別子
        '　KeyValues:　（入）入力時のSHIFT,CTRL,ALT　キーの状態
        '　X:　　　　　（入）マウスのx座標
        '　Y:　　　　　（入）マウスのy座標
        '　Xorg:　　　 （入）カーソルを変形する点のオリジナルx座標
        '　Yorg:　　　 （入）カーソルを変形する点のオリジナルy座標
        '　ObjNum:     （出）選択されたオブジェクト番号
        '　戻り値:     （出）選択されたオブジェクトの種類、何も選択されていない場合
        '　　　　　　　　　　　　　　　　　　　EnumObjectSelect.mm_NonObject を返す
        '    SelectedObjectClass:  （出）選択されたオブジェクトの種類配列

        Dim minZorder, i As Integer
        ' Receives the object number from whichever Is...Selected test returned True; used as the
        ' collection key for that kind.
        Dim HitObjNum As Integer
        Dim ObjC As Object = Nothing
        Dim ObjectSel As EnumObjectSelect
        ' ObjectSel2 and ObjC2 track the best Zorder candidate found so far across all kinds;
        ' ObjC2 is set whenever ObjectSel2 is set from a candidate.
        Dim ObjectSel2 As EnumObjectSelect = EnumObjectSelect.mm_NonObject
        Dim ObjC2 As Object = Nothing
        Dim FlagShapeDrawShown As Boolean

        ' Read once at the start because the later Shift branch relies on it to skip the
        ' background board restrictions.
        FlagShapeDrawShown = IsfrmBKBoardAutoShapeDrawShown()
        ' The measured line selection state is cleared on every call, before any early return.
        m_FlagSingleMeasuredLineSelected = False
        m_MeasuredLineObjNum = 0
        SelectedMeasureClass = Nothing

        Call SetFlagMeasureSelected(Index)

        ' A grabbed group handle takes priority over every individual object under the point.
        For i = 0 To GroupNum(Index) - 1
            ' Guards the index, because the flag array can be shorter than GroupNum(Index) until
            ' it is re-dimensioned below.
            If i <= GetUbound(m_FlagGroupSelected, 0) Then
                If m_FlagGroupSelected(i) = True And Not GroupRectHandlePos = mRectObject.EnumRectHandlePos.mm_None _
                                                                  And Not GroupRectHandlePos = mRectObject.EnumRectHandlePos.mm_InRect Then
                    ' Group keys are 1-based strings, so flag index i maps to key i + 1.
                    ObjC = colGroup(Index).Item(CStr(i + 1))
                    If ObjC IsNot Nothing Then
                        'グループされたオブジェクトが選択されている場合
                        'この場合選択されたオブジェクトをセットしない
                        ObjectSel = ObjC.MemberClass(0)
                        ' Returns the kind of the group's first member without changing
                        ' SelectedObjectClass or ObjNum.
                        Call SetFlagGroupSelected(Index)
                        ObjC = Nothing
                        Return ObjectSel
                    End If
                End If
            End If
        Next i
        ObjectSel2 = EnumObjectSelect.mm_NonObject
        ' Both flag arrays are rebuilt to the current group and measure counts and cleared; when a
        ' count is 0 the upper bound becomes -1 and the array is empty.
        ReDim m_FlagGroupSelected(GroupNum(Index) - 1)
        For i = 0 To GetUbound(m_FlagGroupSelected, 0)
            m_FlagGroupSelected(i) = False
        Next i
        ReDim m_FlagMeasureSelected(MeasureNum(Index) - 1)
        For i = 0 To GetUbound(m_FlagMeasureSelected, 0)
            m_FlagMeasureSelected(i) = False
        Next i

        'オブジェクトの重なりがある場合選択優先順位の最も高いオブジェクトを選択
        minZorder = 0
        ' A True result is a direct hit and ends the search at once, ahead of any Zorder
        ' comparison; the order of these tests sets the priority between kinds.
        If IsYokoTextBoxSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_YokoTextBox
            ObjC = colYokoTextBox(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            ' If the stored object is not of the expected class, NonObject is returned even though
            ' ObjNum has already been set.
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cTextBox" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            ' Each direct hit return refreshes the group and measure flags but skips the
            ' SelectedObjectClass update and the background board step at the end.
            Call SetFlagGroup_MeasureSelected(Index)

            Return ObjectSel
        End If
        ' Later code indexes this array by CInt(ObjectSel2), so each literal index used here must
        ' equal that kind's enum value for both lookups to refer to the same entry.
        If SelectedObjectNumCandidate(1) <> -1 Then
            ObjC = colYokoTextBox(Index).Item(CStr(SelectedObjectNumCandidate(1)))
            If ObjC IsNot Nothing Then
                ' minZorder actually holds the largest Zorder seen so far. The comparison is
                ' strict, so on a tie the kind tested earlier keeps the win, and a Zorder of 0 or
                ' less never wins. Example: text box Zorder 3, then ellipse 5, then rect 5 leaves
                ' the ellipse selected.
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_YokoTextBox
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(1)
                End If
                ObjC = Nothing
            End If
        End If

        If IsLineBalloonSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_LineBalloon
            ObjC = colLineBalloon(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cLineBalloon" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)
            Return ObjectSel
        End If
        ' Same candidate step for line balloons, indexed through the enum value instead of a
        ' literal.
        If SelectedObjectNumCandidate(CInt(EnumObjectSelect.mm_LineBalloon)) <> -1 Then
            ObjC = colLineBalloon(Index).Item(CStr(SelectedObjectNumCandidate(CInt(EnumObjectSelect.mm_LineBalloon))))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_LineBalloon
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(CInt(EnumObjectSelect.mm_LineBalloon))
                End If
                ObjC = Nothing
            End If
        End If
        If IsTateTextBoxSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_TateTextBox
            ObjC = colTateTextBox(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cTextBox" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)
            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(2) <> -1 Then
            ObjC = colTateTextBox(Index).Item(CStr(SelectedObjectNumCandidate(2)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_TateTextBox
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(2)
                End If
                ObjC = Nothing
            End If
        End If
        ' Arrows are stored as the line class, so the class check below compares against cLine.
        If IsArrowSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_Arrow
            ObjC = colArrow(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cLine" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)
            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(3) <> -1 Then
            ObjC = colArrow(Index).Item(CStr(SelectedObjectNumCandidate(3)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_Arrow
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(3)
                End If
                ObjC = Nothing
            End If
        End If

        ' Ellipses are tested after arrows, so an arrow hit at the same point takes priority.
        If IsEllipseSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_Ellipse
            ObjC = colEllipse(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cEllipse" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)
            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(4) <> -1 Then
            ObjC = colEllipse(Index).Item(CStr(SelectedObjectNumCandidate(4)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_Ellipse
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(4)
                End If
                ObjC = Nothing
            End If
        End If
        If IsRectSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_Rect
            ObjC = colRect(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cRect" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)
            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(5) <> -1 Then
            ObjC = colRect(Index).Item(CStr(SelectedObjectNumCandidate(5)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_Rect
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(5)
                End If
                ObjC = Nothing
            End If
        End If

        ' Brackets, curly braces and left brackets are all stored as the rect class, which is why
        ' their checks compare against cRect.
        If IsBracketsSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_Brackets
            ObjC = colBrackets(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cRect" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)

            Return ObjectSel
        End If

        ' Index 7 is used for brackets, while plain lines use index 6 further down; the order of
        ' tests does not follow the index order.
        If SelectedObjectNumCandidate(7) <> -1 Then
            ObjC = colBrackets(Index).Item(CStr(SelectedObjectNumCandidate(7)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_Brackets
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(7)
                End If
                ObjC = Nothing
            End If
        End If


        If IsCurlyBraceSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_CurlyBrace
            ObjC = colCurlyBrace(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cRect" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)

            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(8) <> -1 Then
            ObjC = colCurlyBrace(Index).Item(CStr(SelectedObjectNumCandidate(8)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_CurlyBrace
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(8)
                End If
                ObjC = Nothing
            End If
        End If
        If IsLeftBracketSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_LeftBracket
            ObjC = colLeftBracket(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cRect" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)
            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(9) <> -1 Then
            ObjC = colLeftBracket(Index).Item(CStr(SelectedObjectNumCandidate(9)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_LeftBracket
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(9)
                End If
                ObjC = Nothing
            End If
        End If

        ' Plain lines are tested after every shape and bracket kind, so a line lying under those
        ' kinds loses a direct hit to them.
        If IsLineSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_Line
            ObjC = colLine(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cLine" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)
            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(6) <> -1 Then
            ObjC = colLine(Index).Item(CStr(SelectedObjectNumCandidate(6)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_Line
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(6)
                End If
                ObjC = Nothing
            End If
        End If
        ' Clip pictures come after lines in the direct hit order.
        If IsClipBmpSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_ClipPic
            ObjC = colClipPic(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cClipPic" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)
            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(10) <> -1 Then
            ObjC = colClipPic(Index).Item(CStr(SelectedObjectNumCandidate(10)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_ClipPic
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(10)
                End If
                ObjC = Nothing
            End If
        End If
        If IsPolygonSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_Polygon
            ObjC = colPolygon(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cPolygon" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)

            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(12) <> -1 Then
            ObjC = colPolygon(Index).Item(CStr(SelectedObjectNumCandidate(12)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_Polygon
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(12)
                End If
                ObjC = Nothing
            End If
        End If
        ' Poles and leads are the last kinds tested before the add line step.
        If IsPoleSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_Pole
            ObjC = colPole(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cPole" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)

            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(13) <> -1 Then
            ObjC = colPole(Index).Item(CStr(SelectedObjectNumCandidate(13)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_Pole
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(13)
                End If
                ObjC = Nothing
            End If
        End If
        If IsLeadSelected(Pict, Index, X, Y, Xorg, Yorg, HitObjNum) Then
            ObjectSel = EnumObjectSelect.mm_Lead
            ObjC = colLead(Index).Item(CStr(HitObjNum))
            ObjNum = HitObjNum
            If ObjC IsNot Nothing AndAlso ObjC.ClassName <> "cLead" Then
                ObjectSel = EnumObjectSelect.mm_NonObject
            End If
            Call SetFlagGroup_MeasureSelected(Index)

            Return ObjectSel
        End If
        If SelectedObjectNumCandidate(14) <> -1 Then
            ObjC = colLead(Index).Item(CStr(SelectedObjectNumCandidate(14)))
            If ObjC IsNot Nothing Then
                If ObjC.Zorder > minZorder Then
                    minZorder = ObjC.Zorder
                    ObjectSel2 = EnumObjectSelect.mm_Lead
                    ObjC2 = ObjC
                    ObjNum = SelectedObjectNumCandidate(14)
                End If
                ObjC = Nothing
            End If
        End If

        ' Add line mode can override the Zorder winner.
        If m_FlagAddLineShow Then
            '付線描画モードの場合
            If Not IsAddLineSelected(Pict, Index, X, Y, Xorg, Yorg) Then
                ' When the point is not a direct add line hit but an add line candidate exists, it
                ' replaces any earlier winner regardless of Zorder, and ObjC2 is left unchanged.
                If SelectedObjectNumCandidate(15) <> -1 Then
                    ObjectSel2 = EnumObjectSelect.mm_AddLine
                    ObjNum = SelectedObjectNumCandidate(15)
                    ObjC = Nothing
                End If
            End If
            If ObjectSel2 = EnumObjectSelect.mm_AddLine Then
                ' ReDim Preserve may change only the last dimension, so this keeps the first
                ' selected column and drops the rest before overwriting it with the add line.
                ReDim Preserve SelectedObjectClass(1, 0)
                SelectedObjectClass(0, 0) = 15
                SelectedObjectClass(1, 0) = SelectedObjectNumCandidate(15)
                IsObjectSelected = EnumObjectSelect.mm_AddLine

                ' Exits without refreshing the group, measure or background board flags.
                Exit Function
            End If
        End If

        ' From here, ObjectSel2 is the Zorder winner and ObjC2 is its object.
        If ObjectSel2 <> EnumObjectSelect.mm_NonObject Then
            'オブジェクトを選択する場合
            If ((KeyValues And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift) Then
                ' With Shift held, an object already in the selection is left as it is; only a new
                ' object is appended.
                If SelectedObjectClassIncludeNum(ObjectSel2, SelectedObjectNumCandidate(CInt(ObjectSel2))) = True Then
                Else
                    ' The background board rules apply only while the auto shape draw form is not
                    ' shown.
                    If Not FlagShapeDrawShown Then
                        ' While a background board is selected, only a clip picture with no board
                        ' attached may be added; any other kind returns NonObject and the
                        ' selection stays unchanged.
                        If IsBKBoardSelected() Then
                            If ObjectSel2 <> EnumObjectSelect.mm_ClipPic Then
                                Return EnumObjectSelect.mm_NonObject
                            Else
                                ObjC = GetObjectClass(Index, ObjectSel2, SelectedObjectNumCandidate(CInt(ObjectSel2)))
                                If ObjC IsNot Nothing Then
                                    If ObjC.m_cBKBoard IsNot Nothing Then
                                        ObjC = Nothing
                                        Return EnumObjectSelect.mm_NonObject
                                    End If
                                    ObjC = Nothing
                                End If
                            End If
                        Else
                            ' With no board selected, a clip picture that belongs to a board
                            ' cannot be added to a Shift selection.
                            If ObjectSel2 = EnumObjectSelect.mm_ClipPic Then
                                ObjC = GetObjectClass(Index, ObjectSel2, SelectedObjectNumCandidate(CInt(ObjectSel2)))
                                If ObjC IsNot Nothing Then
                                    If ObjC.m_cBKBoard IsNot Nothing Then
                                        ObjC = Nothing
                                        Return EnumObjectSelect.mm_NonObject
                                    End If
                                    ObjC = Nothing
                                End If
                            End If

                        End If

                    End If

                    ' Appends a new column: row 0 holds the kind number and row 1 holds the object
                    ' number.
                    i = GetUbound(SelectedObjectClass, 1)
                    i = i + 1
                    ReDim Preserve SelectedObjectClass(1, i)
                    SelectedObjectClass(0, i) = CInt(ObjectSel2)
                    SelectedObjectClass(1, i) = SelectedObjectNumCandidate(CInt(ObjectSel2))
                End If
                ' A Shift click always puts text editing into move mode, so the Input checks below
                ' do not collapse the selection.
                TextBoxSelectedMode = SelectedMode.mm_Move
            Else
                ' Without Shift, clicking an object already in the selection keeps the whole
                ' selection; any other object replaces it with a single column.
                If SelectedObjectClassIncludeNum(ObjectSel2, SelectedObjectNumCandidate(CInt(ObjectSel2))) = True Then
                Else
                    ReDim SelectedObjectClass(1, 0)
                    SelectedObjectClass(0, 0) = CInt(ObjectSel2)
                    SelectedObjectClass(1, 0) = SelectedObjectNumCandidate(CInt(ObjectSel2))
                End If
            End If
            ObjectSel = ObjectSel2
            If ObjectSel2 = EnumObjectSelect.mm_YokoTextBox Or _
               ObjectSel2 = EnumObjectSelect.mm_TateTextBox Or _
               ObjectSel2 = EnumObjectSelect.mm_LineBalloon Then
                If (KeyValues And System.Windows.Forms.Keys.Shift) <> System.Windows.Forms.Keys.Shift Then
                    ' Without Shift, the text box mode comes from the per-kind candidate for the
                    ' winning kind.
                    TextBoxSelectedMode = TextBoxModeCandidate(CInt(ObjectSel2))
                End If
                ' Input mode allows only one selected object, so the selection is reset to the
                ' winner alone.
                If TextBoxSelectedMode = SelectedMode.mm_Input Then
                    SelectedObjectClass = Nothing
                    ReDim SelectedObjectClass(1, 0)
                    SelectedObjectClass(0, 0) = CInt(ObjectSel2)
                    SelectedObjectClass(1, 0) = SelectedObjectNumCandidate(CInt(ObjectSel2))
                End If
            ElseIf ObjectSel2 = EnumObjectSelect.mm_Brackets Or _
                   ObjectSel2 = EnumObjectSelect.mm_CurlyBrace Or _
                   ObjectSel2 = EnumObjectSelect.mm_Ellipse Or _
                   ObjectSel2 = EnumObjectSelect.mm_LeftBracket Or _
                   ObjectSel2 = EnumObjectSelect.mm_Rect Then
                ' ObjC2 cannot be Nothing here, because ObjectSel2 only takes a shape kind in the
                ' same block that assigns ObjC2.
                If ObjC2.FlagTextBoxShow Then
                    If (KeyValues And System.Windows.Forms.Keys.Shift) <> System.Windows.Forms.Keys.Shift Then
                        TextBoxSelectedMode = TextBoxModeCandidate(CInt(ObjectSel2))
                    End If
                    If TextBoxSelectedMode = SelectedMode.mm_Input Then
                        SelectedObjectClass = Nothing
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = CInt(ObjectSel2)
                        SelectedObjectClass(1, 0) = SelectedObjectNumCandidate(CInt(ObjectSel2))
                    End If
                End If
            ElseIf ObjectSel2 = EnumObjectSelect.mm_Arrow Or _
                    ObjectSel2 = EnumObjectSelect.mm_Line Then
                ' An arrow or line chosen by Zorder is marked as grabbed in its body rather than
                ' at a handle.
                ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
            End If
            ObjC2 = Nothing
        Else
            ObjectSel = EnumObjectSelect.mm_NonObject
            ' A click on empty space clears the selection unless Shift is held, so Shift clicks
            ' never lose an existing selection.
            If ((KeyValues And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift) = False Then
                SelectedObjectClass = Nothing
            End If
        End If
        ' More than one selected column forces move mode, which overrides an Input mode taken from
        ' a candidate.
        If GetUbound(SelectedObjectClass, 1) > 0 Then
            TextBoxSelectedMode = SelectedMode.mm_Move
        End If
        ' The background board selection flag is refreshed only when a board object is currently
        ' selected.
        ObjC = GetSelectedBKBoardObject()
        If ObjC IsNot Nothing Then
            Call SetFlagBKBoardSelected(ObjC)
        End If
        ' Group and measure flags are recomputed last, after SelectedObjectClass has reached its
        ' final state.
        Call SetFlagGroup_MeasureSelected(Index)
        IsObjectSelected = ObjectSel

        Exit Function
    End Function

End Module
End Namespace
