' Handles several editing commands on the comment form: pen-style hover highlighting, the fill,
' line and font colour buttons, z-order reordering of selected and pasted shapes, scrollbars,
' registered-word insertion and splitter resizing. Each colour command runs the same path:
' GetDrawStyle picks a DrawStyle record by the kind of object selected, GetDrawStyleValue reads
' the requested index from it, SetFormatInfo applies it to the selection, then DrawAutoShape and
' ReDrawObjectWithTextBox redraw. Each of the four z-order commands first switches text editing to
' move mode and sorts SelectedObjectClass by ascending Zorder. It then moves each entry in a fixed
' direction, redraws, and reserves an undo point. Zorder values are used as 1-based positions, so
' arrays built from them are indexed at Zorder - 1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form


    '物件及び用紙リサイズ用、縦横分割スクロールバー使用時、TRUEの時処理中
   

    Private Sub PenStyle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim tmpPenStyle As cPenStyle
        Dim i As Integer
        Dim X As Single
        Dim Y As Single
        Dim Index As Integer

        ' The Tag of the sending PictureBox holds its position in the PenStyle control array,
        ' which the loop below treats as 0 to 3.
        Index = CInt(CType(sender, System.Windows.Forms.PictureBox).Tag)

        ' Acts only when exactly one object is selected: an upper bound of -1 means nothing is
        ' selected, and one above 0 means several are.
        If GetUbound(SelectedObjectClass, 1) = -1 Or GetUbound(SelectedObjectClass, 1) > 0 Then Exit Sub

        Dim objGraph As Object

        objGraph = GetSelectedObjectClass(GetSelectedIndex, 0)

        If objGraph Is Nothing Then
            Exit Sub
        Else
            tmpPenStyle = objGraph.PenStyle
        End If

        Dim SelectedPenStyleIndex As Integer

        SelectedPenStyleIndex = GetSelectedPenStyleIndex(tmpPenStyle)

        ' Only the boxes other than the object's current style are repainted, so the current style
        ' keeps its own marking. For example, with current style 1 and the mouse over box 2, box 2
        ' gets the hover colour, boxes 0 and 3 reset to Control, and box 1 is untouched.
        For i = 0 To 3
            If i <> SelectedPenStyleIndex Then
                If i = Index Then
                    PenStyle(i).BackColor = cAlbum2.ToColor(PenMouseMoveColor)
                Else
                    PenStyle(i).BackColor = System.Drawing.SystemColors.Control
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Leaves text-input mode for a single selected object so that later commands act on the shape
    ''' rather than on its text.
    ''' </summary>
    Private Sub TextBoxSelectedModeChangeToMove()

        ' Unlike the pen-style handler, an empty selection (upper bound -1) does not exit here;
        ' the class checks below decide.
        If GetUbound(SelectedObjectClass, 1) > 0 Then Exit Sub

        ' Horizontal and vertical text boxes and line balloons always carry text, so the mode
        ' switches without further checks.
        If SelectedObjectClassIncludeClass(EnumObjectSelect.mm_YokoTextBox) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_TateTextBox) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LineBalloon) Then
            If TextBoxSelectedMode = SelectedMode.mm_Input Then
                TextBoxSelectedMode = SelectedMode.mm_Move

                ' A redraw is needed so that the change from input to move mode becomes visible.
                Call DrawAutoShape(Nothing)
            End If

        ElseIf SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Brackets) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_CurlyBrace) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Ellipse) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LeftBracket) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Rect) Then
            Dim objGraph As Object

            objGraph = GetSelectedObjectClass(GetSelectedIndex, 0)

            If objGraph Is Nothing Then Exit Sub
            ' Brackets, braces, ellipses and rectangles take part only while their attached text
            ' box is shown.
            If objGraph.FlagTextBoxShow Then

                If TextBoxSelectedMode = SelectedMode.mm_Input Then
                    TextBoxSelectedMode = SelectedMode.mm_Move
                    Call DrawAutoShape(Nothing)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The brush, font and line buttons each come in two handlers that call the same Do routine;
    ''' the ...3 handlers carry no Handles clause.
    ''' </summary>
    Private Sub PanelBrushButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicBrushButton2.Click

        Call DoBrushColor()


    End Sub

    Private Sub PanelBrushButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Call DoBrushColor()


    End Sub

    Private Sub PicFontButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicFontButton2.Click

        Call DoFontColor()

    End Sub

    Private Sub PicFontButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Call DoFontColor()

    End Sub

    Private Sub PicLineButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicLineButton2.Click

        Call DoLineColor()

    End Sub

    Private Sub PicLineButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Call DoLineColor()

    End Sub


    
    ''' <summary>
    ''' Chooses which per-kind DrawStyle record supplies the value by testing the selection in a
    ''' fixed priority: line, bracket, rect, polygon, then text box. The first match wins, so a
    ''' mixed selection that includes a line reads LineDrawStyle.
    ''' </summary>
    Private Function GetDrawStyle(ByVal tmpDrawStyleType As EnumDrawStyle) As Integer

        If SelectedObjectClassIncludeLine() Then
            GetDrawStyle = GetDrawStyleValue(LineDrawStyle, tmpDrawStyleType)
            Exit Function
        End If

        If SelectedObjectClassIncludeBracket() Then
            GetDrawStyle = GetDrawStyleValue(BracketDrawStyle, tmpDrawStyleType)
            Exit Function
        End If

        If SelectedObjectClassIncludeRect() Then
            GetDrawStyle = GetDrawStyleValue(RectDrawStyle, tmpDrawStyleType)
            Exit Function
        End If


        If SelectedObjectClassIncludePolygon() Then
            GetDrawStyle = GetDrawStyleValue(PolygonDrawStyle, tmpDrawStyleType)
            Exit Function
        End If

        If SelectedObjectClassIncludeTextBox() Then
            GetDrawStyle = GetDrawStyleValue(TextBoxDrawStyle, tmpDrawStyleType)
            Exit Function
        End If

        ' When no kind matches, TextBoxDrawStyle is used, the same record as in the text box case.
        GetDrawStyle = GetDrawStyleValue(TextBoxDrawStyle, tmpDrawStyleType)

    End Function


    ''' <summary>
    ''' Maps the requested kind to the matching field of the record. An enum value not listed leaves
    ''' the result at 0, the default of an Integer function result.
    ''' </summary>
    Private Function GetDrawStyleValue(ByVal tmpDrawStyle As DrawStyle, ByVal tmpDrawStyleType As EnumDrawStyle) As Integer

        Select Case tmpDrawStyleType
            Case EnumDrawStyle.MM_BrushColor

                GetDrawStyleValue = tmpDrawStyle.PanelBrushColorIndex
            Case EnumDrawStyle.MM_LineColor
                GetDrawStyleValue = tmpDrawStyle.PicLineColorIndex
            Case EnumDrawStyle.MM_LineStyle
                ' The line style is stored as its own type and is converted to Integer so it can
                ' share this function's return type.
                GetDrawStyleValue = CInt(tmpDrawStyle.PicLineStyle)
            Case EnumDrawStyle.MM_LineWeight
                GetDrawStyleValue = tmpDrawStyle.PicLineWeightIndex
            Case EnumDrawStyle.MM_FontColor
                GetDrawStyleValue = tmpDrawStyle.PicFontColorIndex
        End Select


    End Function

    Private Sub SetPicButtonColor()

        Dim ColorIndex As Integer

        '何も描いていない場合
        If GetUbound(SelectedObjectClass, 0) = -1 Then Exit Sub

        ' A colour index of -1 means no colour; the button is then shown as an empty
        ' Control-coloured box with a border instead of a colour swatch.
        ColorIndex = GetDrawStyle(EnumDrawStyle.MM_BrushColor)

        If ColorIndex <> -1 Then
            PicBrushButton2.BackColor = cAlbum2.ToColor(retColor(ColorIndex))
            PicBrushButton2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Else
            PicBrushButton2.BackColor = System.Drawing.SystemColors.Control
            PicBrushButton2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End If

        ColorIndex = GetDrawStyle(EnumDrawStyle.MM_LineColor)

        If ColorIndex <> -1 Then
            PicLineButton2.BackColor = cAlbum2.ToColor(retColor(ColorIndex))
            PicLineButton2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Else
            PicLineButton2.BackColor = System.Drawing.SystemColors.Control
            PicLineButton2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End If

        ' The font colour has no -1 branch, so its index goes straight into retColor.
        ColorIndex = GetDrawStyle(EnumDrawStyle.MM_FontColor)
        PicFontButton2.BackColor = cAlbum2.ToColor(retColor(ColorIndex))

        ' Refresh repaints the three buttons at once rather than waiting for the next paint cycle.
        PicLineButton2.Refresh()
        PicBrushButton2.Refresh()
        PicFontButton2.Refresh()
    End Sub


    Private Sub DoBrushColor()

        Call PanelPenBrushVisibleFalse()

        Dim tmpFormatInfo As FormatInfo

        ' FormatInfo is used as a value type here. Only BackColorIndex is filled in, and the other
        ' fields keep their defaults; the fill-colour label is passed to SetFormatInfo together
        ' with it.
        tmpFormatInfo.BackColorIndex = GetDrawStyle(EnumDrawStyle.MM_BrushColor)

        Call SetFormatInfo(GetSelectedIndex, "塗りつぶしの色", tmpFormatInfo)
        Call DrawAutoShape(Nothing)
        ' The shape layer is drawn first, then the objects are redrawn together with their text
        ' boxes.
        Call ReDrawObjectWithTextBox(True)


    End Sub


    Private Sub DoLineColor()

        Dim LineColorIndex As Integer

        Call PanelPenBrushVisibleFalse()

        LineColorIndex = GetDrawStyle(EnumDrawStyle.MM_LineColor)

        Dim tmpFormatInfo As FormatInfo

        ' A line colour index of -1 means no line, so instead of setting a colour the pen style is
        ' set to mm_PS_NULL under the line-style label.
        If LineColorIndex <> -1 Then
            tmpFormatInfo.LineColorIndex = LineColorIndex
            Call SetFormatInfo(GetSelectedIndex, "線の色", tmpFormatInfo)
        Else
            tmpFormatInfo.PenStyle = cPenStyle.mm_PS_NULL
            Call SetFormatInfo(GetSelectedIndex, "線のスタイル", tmpFormatInfo)
        End If

        Call DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)

    End Sub


    Private Sub DoFontColor()

        Call PanelPenBrushVisibleFalse()

        Dim tmpFormatInfo As FormatInfo

        ' Only RectFontColorIndex is set; it is taken from the same priority choice of DrawStyle
        ' record that GetDrawStyle applies to the other colours.
        tmpFormatInfo.RectFontColorIndex = GetDrawStyle(EnumDrawStyle.MM_FontColor)

        '色の設定
        Call SetFormatInfo(GetSelectedIndex, "フォントの色", tmpFormatInfo)
        Call DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)

    End Sub


    ''' <summary>
    ''' Reorders PastedObject and PastedObjectType together into ascending Zorder using buckets. The
    ''' largest Zorder sets the bucket count, each object goes into bucket Zorder - 1, and filled
    ''' buckets are then copied back to the front. For example, Zorders 3 and 1 at positions 0 and 1
    ''' give MaxZorderNum 3 and buckets [pos1, empty, pos0]. The result is PastedObject = [pos1,
    ''' pos0, Nothing, ...].
    ''' </summary>
    Public Sub ReArrangePastedObjectByZorder()

        Dim i As Integer
        Dim Index As Integer
        Dim MaxZorderNum As Integer
        Dim tmpobjNum As Integer
        Dim objClass As Object
        Dim SelectedIndex() As EnumObjectSelect
        Dim objPaste() As Object

        SelectedIndex = Nothing
        objPaste = Nothing

        Index = GetSelectedIndex()

        MaxZorderNum = 0
        ' A Zorder of 0 or less never raises the maximum. If no object has a positive Zorder, the
        ' buckets are empty and the final loop clears every entry.
        For i = 0 To cDrawPicture.GetUbound(PastedObject, 0)
            objClass = PastedObject(i)
            If objClass IsNot Nothing Then
                If MaxZorderNum < objClass.Zorder Then
                    MaxZorderNum = objClass.Zorder
                End If
            End If
        Next i
        ReDim SelectedIndex(MaxZorderNum - 1)
        ReDim objPaste(MaxZorderNum - 1)

        ' mm_NonObject marks an empty bucket; the compaction loop below skips those buckets.
        For i = 0 To GetUbound(SelectedIndex, 0)
            SelectedIndex(i) = EnumObjectSelect.mm_NonObject
        Next

        For i = 0 To cDrawPicture.GetUbound(PastedObject, 0)
            objClass = PastedObject(i)
            If objClass IsNot Nothing Then
                tmpobjNum = objClass.Zorder
                ' Objects whose Zorder falls outside 1..MaxZorderNum are left out of the buckets.
                ' When two objects share a Zorder, the later one overwrites the earlier, which
                ' then drops out of both arrays.
                If tmpobjNum - 1 >= 0 And tmpobjNum - 1 <= GetUbound(SelectedIndex, 0) Then
                    SelectedIndex(tmpobjNum - 1) = PastedObjectType(i)
                    objPaste(tmpobjNum - 1) = PastedObject(i)

                End If
                objClass = Nothing
            End If

        Next i
        Dim n As Integer

        n = 0
        For i = 0 To cDrawPicture.GetUbound(SelectedIndex, 0)
            If SelectedIndex(i) <> EnumObjectSelect.mm_NonObject Then
                PastedObjectType(n) = SelectedIndex(i)
                PastedObject(n) = objPaste(i)
                n = n + 1
            End If
        Next i
        ' Entries past the compacted ones are cleared so that no stale object stays behind at the
        ' tail.
        For i = n To cDrawPicture.GetUbound(PastedObjectType, 0)
            PastedObjectType(i) = EnumObjectSelect.mm_NonObject
            PastedObject(i) = Nothing
        Next i

    End Sub

    ''' <summary>
    ''' Sorts the two-row SelectedObjectClass by Zorder with the same bucket method. Rows 0 and 1
    ''' together identify one selected object and are moved as a pair. There are MaxZorder(Index)
    ''' buckets, one per z position of the picture.
    ''' </summary>
    Public Sub ReArrangeSelectedObjectClassByZorder(ByVal Index As Integer)

        Dim i As Integer
        Dim m As Integer
        Dim ObjZorder As Integer
        Dim objPaste() As Object
        Dim objClass As Object
        Dim SelectedObject(,) As Integer

        SelectedObject = Nothing
        ReDim SelectedObject(1, MaxZorder(Index) - 1)

        For i = 0 To cDrawPicture.GetUbound(SelectedObject, 1)
            ' Only row 0 is cleared, because the compaction loop tests row 0 alone to tell an
            ' empty bucket from a filled one. An entry whose row 0 is 0 would therefore be treated
            ' as empty.
            SelectedObject(0, i) = 0
        Next

        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)

            objClass = GetSelectedObjectClass(Index, i)

            If objClass IsNot Nothing Then

                ObjZorder = objClass.Zorder
                ' Objects with a Zorder outside 1..MaxZorder(Index) are not placed in a bucket and
                ' so are not copied back.
                If ObjZorder - 1 >= 0 And ObjZorder - 1 <= cDrawPicture.GetUbound(SelectedObject, 1) Then
                    SelectedObject(0, ObjZorder - 1) = SelectedObjectClass(0, i)
                    SelectedObject(1, ObjZorder - 1) = SelectedObjectClass(1, i)

                End If

                objClass = Nothing
            End If
        Next i

        m = 0
        For i = 0 To cDrawPicture.GetUbound(SelectedObject, 1)
            If SelectedObject(0, i) <> 0 Then
                ' Entries are written back from position 0 in ascending Zorder. Positions past m
                ' are not touched, so the sort keeps every entry only when each selected object
                ' has a distinct in-range Zorder.
                SelectedObjectClass(0, m) = SelectedObject(0, i)
                SelectedObjectClass(1, m) = SelectedObject(1, i)
                m = m + 1
            End If
        Next

    End Sub

    
    Public Sub MoveToMostBottom()

        '文字列選択中なら、文字列選択モードをMoveに変更する
        Call ChangeTextBoxSelectedModeToMove(True)

        Call ReArrangeSelectedObjectClassByZorder(GetSelectedIndex)

        ' After the ascending sort, walking from the highest entry down means the last object
        ' handled is the lowest one. If each call places its object beneath all others, the
        ' selection keeps its relative order at the bottom.
        For i As Integer = cDrawPicture.GetUbound(SelectedObjectClass, 1) To 0 Step -1
            Call MoveToBottomMostZorder(GetSelectedIndex, i)
        Next

        DrawAutoShape(Nothing)
        ' The undo point is reserved after redrawing, so it records the state after the move.
        Call ReserveReDoUnDoCommentInfoAutoShape()
    End Sub

    Private Sub mnuMoveToBottomMostZorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveToBottomMostZorder.Click
        Call MoveToMostBottom()
    End Sub

    
    Public Sub MoveToBottom()

        Dim Index As Integer
        Dim i As Integer
        Dim j As Integer
        Dim objClass As Object
        Dim FlagGroupMoved() As Boolean

        Index = GetSelectedIndex()

        ' FlagGroupMoved holds one flag per group, indexed by GroupObjNum - 1, so a group with
        ' several selected members moves down only once.
        ReDim FlagGroupMoved(GroupNum(Index) - 1)

        For j = 0 To cDrawPicture.GetUbound(FlagGroupMoved, 0)
            FlagGroupMoved(j) = False
        Next

        '文字列選択中なら、文字列選択モードをMoveに変更する
        Call ChangeTextBoxSelectedModeToMove(True)

        Call ReArrangeSelectedObjectClassByZorder(GetSelectedIndex)

        ' The selection is processed from the lowest Zorder upward. Ungrouped objects move one
        ' step, while grouped ones move as a whole group.
        For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            objClass = GetSelectedObjectClass(Index, j)

            If objClass IsNot Nothing Then
                If objClass.FlagGrouped = False Then
                    Call MoveToBottomZorder(GetSelectedIndex, j)

                Else
                    Call GroupObjectMoveToLowerZorder(Index, objClass, FlagGroupMoved)
                End If

                objClass = Nothing

            End If

        Next j


        DrawAutoShape(Nothing)
        Call ReserveReDoUnDoCommentInfoAutoShape()
    End Sub


    ''' <summary>
    ''' Moves a whole group below the item directly beneath it. This assumes the members occupy one
    ''' contiguous Zorder run from the group minimum to the maximum, since MemberZorder is indexed
    ''' by Zorder minus the minimum.
    ''' </summary>
    Private Sub GroupObjectMoveToLowerZorder(ByVal Index As Integer, ByVal objClass As Object, ByRef FlagGroupMoved() As Boolean)

        Dim i As Integer
        Dim k As Integer
        Dim j As Integer
        Dim ZorderObj As Object
        Dim objGroup As cGroup
        Dim GroupObjNum As Integer
        Dim MemberZorder() As Object
        Dim MemberMaxZorder As Integer
        Dim ZorderObjMinZorder As Integer
        Dim MoveZorderNum As Integer


        GroupObjNum = objClass.GroupObjNum

        ' A group already handled in this command is skipped. The flag is set only after the group
        ' is found, so a missing group is not marked.
        If FlagGroupMoved(GroupObjNum - 1) Then Exit Sub

        objGroup = colGroup(Index).Item(GroupObjNum.ToString)

        If objGroup Is Nothing Then Exit Sub

        FlagGroupMoved(GroupObjNum - 1) = True

        ReDim MemberZorder(objGroup.MemberNum - 1)

        MemberMaxZorder = GetGroupedObjectMaxZorder(Index, objGroup)
        ZorderObjMinZorder = GetGroupedObjectMinZorder(Index, objGroup)

        ' A group whose lowest member is already at Zorder 1 has nothing below it.
        If ZorderObjMinZorder = 1 Then Exit Sub

        For j = 0 To cDrawPicture.GetUbound(MemberZorder, 0)
            ZorderObj = GetObjectClass(Index, objGroup.MemberObjIndex(j), objGroup.MemberObjNum(j))
            If ZorderObj IsNot Nothing Then
                ' Members whose offset from the minimum exceeds the array bound are not recorded,
                ' and their Zorder is not shifted below.
                If ZorderObj.Zorder - ZorderObjMinZorder <= cDrawPicture.GetUbound(MemberZorder, 0) Then
                    MemberZorder(ZorderObj.Zorder - ZorderObjMinZorder) = ZorderObj
                End If
            End If
        Next

        ' The neighbour just below the group decides the step size: another group moves as a block
        ' of its MemberNum positions, and a single object moves one position.
        ZorderObj = GetIndicatedZorderObject(Index, ZorderObjMinZorder - 1)

        If ZorderObj IsNot Nothing Then
            If ZorderObj.FlagGrouped = True Then
                GroupObjNum = ZorderObj.GroupObjNum
                objGroup = colGroup(Index).Item(GroupObjNum.ToString)
                If objGroup IsNot Nothing Then
                    MoveZorderNum = objGroup.MemberNum
                Else
                    MoveZorderNum = 1
                End If
            Else
                MoveZorderNum = 1
            End If
        Else
            MoveZorderNum = 1
        End If

        ' Pairs positions min-1-k with max-k. For members at 4..6 and a single object at 3, this
        ' exchanges 3 and 6. For a neighbour group at 2..3, it exchanges 3 with 6 and 2 with 5.
        For k = 0 To MoveZorderNum - 1
            Call ExchangeZorder(Index, ZorderObjMinZorder - 1 - k, MemberMaxZorder - k)
        Next

        ' The members' own Zorder values are lowered afterwards through the references collected
        ' before the exchanges. In the first example, members 4..6 become 3..5.
        For i = 0 To cDrawPicture.GetUbound(MemberZorder, 0)
            If MemberZorder(i) IsNot Nothing Then
                MemberZorder(i).Zorder = MemberZorder(i).Zorder - MoveZorderNum
            End If
        Next i

    End Sub

    Private Sub mnuMoveToBottomZorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveToBottomZorder.Click
        Call MoveToBottom()
    End Sub

    


    ''' <summary>
    ''' After the ascending sort, walking upward means the highest object is handled last. If each
    ''' call places its object above all others, the selection keeps its relative order at the top.
    ''' </summary>
    Public Sub MoveToMostTop()

        '文字列選択中なら、文字列選択モードをMoveに変更する
        Call ChangeTextBoxSelectedModeToMove(True)

        Call ReArrangeSelectedObjectClassByZorder(GetSelectedIndex)

        For i As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            Call MoveToTopMostZorder(GetSelectedIndex, i)
        Next

        DrawAutoShape(Nothing)
        Call ReserveReDoUnDoCommentInfoAutoShape()
    End Sub

    
    Private Sub mnuMoveToTopMostZorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveToTopMostZorder.Click

        Call MoveToMostTop()

    End Sub

    
    Public Sub MoveToTop()

        Dim j As Integer
        Dim objClass As Object
        Dim Index As Integer
        Dim FlagGroupMoved() As Boolean

        Index = GetSelectedIndex()

        ' Same per-group flags as in MoveToBottom: one per group, so a group moves up only once
        ' per command.
        ReDim FlagGroupMoved(GroupNum(Index) - 1)

        For j = 0 To cDrawPicture.GetUbound(FlagGroupMoved, 0)
            FlagGroupMoved(j) = False
        Next

        '文字列選択中なら、文字列選択モードをMoveに変更する
        Call ChangeTextBoxSelectedModeToMove(True)

        Call ReArrangeSelectedObjectClassByZorder(GetSelectedIndex)

        ' Processed from the highest Zorder down, the mirror of MoveToBottom's order.
        For j = cDrawPicture.GetUbound(SelectedObjectClass, 1) To 0 Step -1
            objClass = GetSelectedObjectClass(Index, j)
            If objClass IsNot Nothing Then
                If objClass.FlagGrouped = False Then
                    Call MoveToTopZorder(Index, j)
                Else
                    Call GroupObjectMoveToUpperZorder(Index, objClass, FlagGroupMoved)
                End If

            End If
            objClass = Nothing
        Next j

        DrawAutoShape(Nothing)
        Call ReserveReDoUnDoCommentInfoAutoShape()
    End Sub

    ''' <summary>
    ''' Mirror of GroupObjectMoveToLowerZorder: it moves a contiguous group above the item directly
    ''' over it, by that item's size.
    ''' </summary>
    Private Sub GroupObjectMoveToUpperZorder(ByVal Index As Integer, ByVal objClass As Object, ByRef FlagGroupMoved() As Boolean)

        Dim i As Integer
        Dim k As Integer
        Dim j As Integer
        Dim ZorderObj As Object
        Dim objGroup As cGroup
        Dim GroupObjNum As Integer
        Dim MemberZorder() As Object
        Dim MemberMaxZorder As Integer
        Dim ZorderObjMinZorder As Integer
        Dim MoveZorderNum As Integer

        GroupObjNum = objClass.GroupObjNum
        If FlagGroupMoved(GroupObjNum - 1) Then Exit Sub

        objGroup = colGroup(Index).Item(GroupObjNum.ToString)

        If objGroup Is Nothing Then Exit Sub

        FlagGroupMoved(GroupObjNum - 1) = True


        ReDim MemberZorder(objGroup.MemberNum - 1)

        MemberMaxZorder = GetGroupedObjectMaxZorder(Index, objGroup)
        ZorderObjMinZorder = GetGroupedObjectMinZorder(Index, objGroup)



        ' A group whose top member already has the picture's largest Zorder cannot move up.
        If MemberMaxZorder >= MaxZorder(Index) Then Exit Sub

        For j = 0 To cDrawPicture.GetUbound(MemberZorder, 0)
            ZorderObj = GetObjectClass(Index, objGroup.MemberObjIndex(j), objGroup.MemberObjNum(j))

            If ZorderObj IsNot Nothing Then
                If ZorderObj.Zorder - ZorderObjMinZorder <= cDrawPicture.GetUbound(MemberZorder, 0) Then
                    MemberZorder(ZorderObj.Zorder - ZorderObjMinZorder) = ZorderObj
                End If
            End If
        Next


        ' The neighbour just above the group decides the step: a group's MemberNum, otherwise 1.
        ZorderObj = GetIndicatedZorderObject(Index, MemberMaxZorder + 1)

        If ZorderObj IsNot Nothing Then
            If ZorderObj.FlagGrouped = True Then
                GroupObjNum = ZorderObj.GroupObjNum
                objGroup = colGroup(Index).Item(GroupObjNum.ToString)
                If objGroup IsNot Nothing Then
                    MoveZorderNum = objGroup.MemberNum
                Else
                    MoveZorderNum = 1
                End If
            Else
                MoveZorderNum = 1
            End If

        Else

            MoveZorderNum = 1
        End If

        For k = 0 To MoveZorderNum - 1

            ' Pairs positions max+1+k with min+k. For members at 2..3 and a single object at 4,
            ' this exchanges 4 and 2. For a neighbour group at 4..5, it exchanges 4 with 2 and 5
            ' with 3.
            Call ExchangeZorder(Index, MemberMaxZorder + 1 + k, ZorderObjMinZorder + k)

        Next

        ' Members are raised by the step afterwards, so in the first example 2..3 become 3..4.
        For i = 0 To cDrawPicture.GetUbound(MemberZorder, 0)
            If MemberZorder(i) IsNot Nothing Then
                MemberZorder(i).Zorder = MemberZorder(i).Zorder + MoveZorderNum
            End If
        Next

    End Sub

    Private Sub mnuMoveToTopZorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveToTopZorder.Click

        Call MoveToTop()

    End Sub

    Private Sub HScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll

        ' A thumb drag calls the scroll routine on every move. EndScroll, which closes every kind
        ' of scroll, calls the change routine once with the final value.
        Select Case e.Type

            Case ScrollEventType.ThumbTrack

                Call HScroll1_Scroll_Renamed(e.NewValue)
            Case ScrollEventType.EndScroll

                Call HScroll1_Change(e.NewValue)
        End Select

    End Sub

    Private Sub VScrollComment_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollComment.ValueChanged
        ' The comment text box is shifted by the negative scroll value, so the text slides inside
        ' its container as the bar moves.
        TextComment.Top = -VScrollComment.Value
    End Sub

    Private Sub HScrollComment_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollComment.ValueChanged

        TextComment.Left = -HScrollComment.Value

    End Sub

    ''' <summary>
    ''' The Scroll and ValueChanged handlers of each bar apply the same offset, so both events keep
    ''' the text box in step.
    ''' </summary>
    Private Sub HScrollComment_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollComment.Scroll

        TextComment.Left = -HScrollComment.Value

    End Sub


    Private Sub VScrollComment_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollComment.Scroll

        TextComment.Top = -VScrollComment.Value

    End Sub

    Private Sub VScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll

        Select Case e.Type

            Case ScrollEventType.ThumbTrack
                Call VScroll1_Scroll_Renamed(e.NewValue)
            Case ScrollEventType.EndScroll
                Call VScroll1_Change(e.NewValue)
        End Select

    End Sub
    
    Private Sub mnuRegWord_Click(ByVal sender As System.Object, ByVal e As EventArgs)

        Dim tmpIndex As Integer

        ' The menu item's Tag gives the word's position; row tmpIndex + 1 of RegWordArray is read
        ' from the column given by m_RegWordTabTC.
        tmpIndex = CInt(CType(sender, System.Windows.Forms.ToolStripItem).Tag)

        If FlagCTSelected = TextBoxType.TitleType Then

            With TextTitle
                ' The saved selection is restored before replacing it. emSelectedEnd is used as a
                ' length, not an end position.
                .SelectionStart = emSelectedStart
                .SelectionLength = emSelectedEnd
                .Select()
                .SelectedText = RegWordArray(tmpIndex + 1, m_RegWordTabTC)
                ' The caret is placed at the start of the inserted word. emSelectedEnd is reset so
                ' that a later insertion with no new selection replaces nothing.
                .SelectionStart = emSelectedStart
                .SelectionLength = 0
                emSelectedEnd = 0
                .Focus()
            End With
        ElseIf FlagCTSelected = TextBoxType.CommentType Then

            With TextComment
                .SelectionStart = emSelectedStart
                .SelectionLength = emSelectedEnd
                .Select()
                .SelectedText = RegWordArray(tmpIndex + 1, m_RegWordTabTC)
                .SelectionStart = emSelectedStart
                .SelectionLength = 0
                emSelectedEnd = 0
                .Focus()
            End With
        End If


    End Sub

    Private Sub Split1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split1.MouseDown

        ' Pressing on the splitter closes the pen/brush and font colour panels.
        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()

    End Sub
    Private Sub Split1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Split1.SplitterMoved

        Dim NewImageWidth As Integer
        Dim NewImageHeight As Integer
        Dim ex As Exception

        ' Splitter events that fire while the form is still loading, or while FlagSplitter is set,
        ' are ignored so that layout is not rebuilt during those times.
        If FlagFormShown = False Then
            Exit Sub
        End If

        If FlagSplitter Then Exit Sub

        Try

            ' The size index and both scroll offsets are reset and the scrollbars hidden, because
            ' the picture layout is recomputed from scratch below.
            SizeIndex = 0
            HScrollValue = 0
            VScrollvalue = 0
            HScroll1.Visible = False
            VScroll1.Visible = False
            PanelCorner.Visible = False

            ' The tab area takes the width to the right of the splitter. For example, a client
            ' width of 1000 with the splitter at 700 gives 300.
            SSTabWidth = Split1.ClientRectangle.Width - Split1.SplitterDistance

            Me.Refresh()

            ' The sizes obtained from GetScaleWH feed both the tab width check and ControlArrange,
            ' so these calls must stay in this order.
            Call GetScaleWH(NewImageWidth, NewImageHeight)
            Call IsSSTabWidthValid(NewImageHeight)
            Call ControlArrange(NewImageWidth, NewImageHeight, True)
            Call CommentInfoAllPictureShow()

            SSTab1.Visible = True

            PicView.Select()

        Catch ex
            ' Any failure during re-layout is shown in a message box titled with the application
            ' name instead of propagating out of the event.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

End Class
End Namespace
