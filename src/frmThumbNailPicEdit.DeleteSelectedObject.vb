' Deletes the selected drawing objects of one picture and keeps the form's numbering consistent
' afterwards. It also holds some form housekeeping helpers. DeleteSelectedObject walks the
' selection table and removes each object from its per-type keyed collection, sliding higher keys
' down by one. It then fixes z-order, the selection table and the ungrouped-object records, the
' last through RemoveUnGroupObjectArrayMember, and removes selected groups and measures after
' that. The per-type collections, their count arrays, the selection table and emUnGroupObjectArray
' are shared form state, so keys and counts must change together. The remaining routines close
' dialogs, rearrange controls and paint the selected area white.
Imports FreePhotomasterPro.NET.cAlbum2
Imports FreePhotomasterPro.NET.mClipBoard
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cPublicVar

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes one deleted object out of every ungrouped-object record that lists it. A record left
    ''' empty is removed from emUnGroupObjectArray, and any other record has its numbers for that
    ''' type shifted down to match the renumbered collection.
    ''' </summary>
    Private Sub RemoveUnGroupObjectArrayMember(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer)
        Dim i As Integer
        Dim UnGroupArray() As Integer = Nothing
        ' GetUnGroupedObjectArray fills UnGroupArray with the indexes into emUnGroupObjectArray of
        ' the records that hold this object.
        Call GetUnGroupedObjectArray(ObjType, ObjNum, UnGroupArray)

        ' A bound of -1 means no record refers to the object, so there is nothing to update.
        If cDrawPicture.GetUbound(UnGroupArray) = -1 Then Exit Sub

        For k As Integer = 0 To cDrawPicture.GetUbound(UnGroupArray)
            i = UnGroupArray(k)
            ' RemoveMember returning -1 is taken to mean the record has no members left, so the
            ' whole record is dropped.
            Dim ret As Integer = emUnGroupObjectArray(i).RemoveMember(ObjType, ObjNum)

            If ret = -1 Then
                emUnGroupObjectArray(i) = Nothing
                ' The record is removed by copying each later entry one slot down and shrinking
                ' the array. For example, with bounds 0..2 and i = 1, entry 2 moves to 1 and the
                ' array becomes 0..1.
                Dim UP As Integer = cDrawPicture.GetUbound(emUnGroupObjectArray)
                If UP > 0 Then
                    For j As Integer = i To UP - 1
                        emUnGroupObjectArray(j) = emUnGroupObjectArray(j + 1)
                    Next
                    ReDim Preserve emUnGroupObjectArray(UP - 1)
                Else
                    ' With a bound of 0 the array held only this record, so the whole array is
                    ' cleared instead of being resized to -1.
                    emUnGroupObjectArray = Nothing
                End If
            Else
                ' Keeps the record in step with the collection renumbering. For example, after
                ' Rect 3 is deleted, a member stored as Rect 5 becomes Rect 4, while Rect 2 is
                ' left as it is.
                For j As Integer = 0 To emUnGroupObjectArray(i).MemberNum - 1
                    If emUnGroupObjectArray(i).Member(j) = ObjType And _
                        emUnGroupObjectArray(i).MemberObjNum(j) > ObjNum Then
                        emUnGroupObjectArray(i).MemberObjNum(j) -= 1
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes every object in the selection table for picture Index, then the flagged groups and
    ''' measures. Xorg and Yorg are only used, negated, as the redraw origin. Pass FlagShow = False
    ''' to delete without redrawing, refreshing toolbars or reserving undo/redo information.
    ''' </summary>
    Public Sub DeleteSelectedObject(ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, Optional ByVal FlagShow As Boolean = True)

        ' Runtime errors inside this routine are ignored and execution continues at the next
        ' statement.
        On Error Resume Next

        Dim i, j, UP As Integer
        Dim ObjectData, tempObjectData As Object
        Dim ObjNum As Integer
        Dim ObjType As EnumObjectSelect
        Dim ret As Integer

        ' SelectedObjectClass row 0 holds the object type and row 1 its number within that type's
        ' collection.
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            'erase以外のものを消して、再描画々
            '消去したオブジェクトの下（alpha）にあるオブジェクトの番号.ZOrerを ―１
            ObjType = SelectedObjectClass(0, i)
            ObjNum = SelectedObjectClass(1, i)
            ObjectData = GetSelectedObjectClass(Index, i)
            ' Entries without object data are skipped, so they get no z-order, selection or
            ' ungroup update.
            If ObjectData Is Nothing Then Continue For
            Select Case ObjType
            Case EnumObjectSelect.mm_NonObject
            Case EnumObjectSelect.mm_YokoTextBox
                ' Each per-type collection is keyed by the 1-based object number as a string.
                ' After the removal, every item above ObjNum is taken out and re-added one key
                ' lower. For example, deleting Rect 2 of 4 moves key 3 to 2 and key 4 to 3, and
                ' RectNum drops to 3.
                colYokoTextBox(Index).Remove(ObjNum.ToString)
                UP = YokoTextBoxNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colYokoTextBox(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colYokoTextBox(Index).Remove(CStr(j))
                        'Add new member     
                        colYokoTextBox(Index).Add(CStr(j - 1), tempObjectData)
                        ' DecrementObjectNum is passed the old number j so the moved object's
                        ' references can follow its new key.
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                YokoTextBoxNum(Index) -= 1
            Case EnumObjectSelect.mm_LineBalloon
                colLineBalloon(Index).Remove(ObjNum.ToString)
                UP = LineBalloonNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colLineBalloon(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colLineBalloon(Index).Remove(CStr(j))
                        'Add new member     
                        colLineBalloon(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                LineBalloonNum(Index) -= 1
            Case EnumObjectSelect.mm_TateTextBox
                colTateTextBox(Index).Remove(ObjNum.ToString)
                UP = TateTextBoxNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colTateTextBox(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colTateTextBox(Index).Remove(CStr(j))
                        'Add new member     
                        colTateTextBox(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                TateTextBoxNum(Index) -= 1

            Case EnumObjectSelect.mm_Arrow
                colArrow(Index).Remove(ObjNum.ToString)
                UP = ArrowNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colArrow(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colArrow(Index).Remove(CStr(j))
                        'Add new member     
                        colArrow(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                ArrowNum(Index) -= 1

            Case EnumObjectSelect.mm_Ellipse
                colEllipse(Index).Remove(ObjNum.ToString)
                UP = EllipseNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colEllipse(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colEllipse(Index).Remove(CStr(j))
                        'Add new member     
                        colEllipse(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                EllipseNum(Index) -= 1

            Case EnumObjectSelect.mm_Rect
                colRect(Index).Remove(ObjNum.ToString)
                UP = RectNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colRect(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colRect(Index).Remove(CStr(j))
                        'Add new member     
                        colRect(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                RectNum(Index) -= 1
            Case EnumObjectSelect.mm_Line
                colLine(Index).Remove(ObjNum.ToString)
                UP = LineNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colLine(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colLine(Index).Remove(CStr(j))
                        'Add new member     
                        colLine(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                LineNum(Index) -= 1

            Case EnumObjectSelect.mm_Brackets
                colBrackets(Index).Remove(ObjNum.ToString)
                UP = BracketsNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colBrackets(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colBrackets(Index).Remove(CStr(j))
                        'Add new member     
                        colBrackets(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                BracketsNum(Index) -= 1

            Case EnumObjectSelect.mm_CurlyBrace
                colCurlyBrace(Index).Remove(ObjNum.ToString)
                UP = CurlyBraceNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colCurlyBrace(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colCurlyBrace(Index).Remove(CStr(j))
                        'Add new member     
                        colCurlyBrace(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                CurlyBraceNum(Index) -= 1

            Case EnumObjectSelect.mm_LeftBracket
                colLeftBracket(Index).Remove(ObjNum.ToString)
                UP = LeftBracketNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colLeftBracket(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colLeftBracket(Index).Remove(CStr(j))
                        'Add new member     
                        colLeftBracket(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                LeftBracketNum(Index) -= 1

            Case EnumObjectSelect.mm_ClipPic
                ' The handle is freed before the object leaves the collection. For an Integer,
                ' comparing with Nothing is a test against 0.
                ret = ObjectData.Handle
                If ret <> Nothing Then
                    ' Bitmaps are released with DeleteObject and every other picture type as an
                    ' enhanced metafile. The handle is then zeroed so it is not released twice.
                    If ObjectData.PicType = EnumPicType.MM_BITMAP Then
                        DeleteObject(ret)
                    Else
                        DeleteEnhMetaFile(ret)
                    End If
                    ObjectData.Handle = 0
                End If

                colClipPic(Index).Remove(ObjNum.ToString)
                UP = ClipPicNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colClipPic(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colClipPic(Index).Remove(CStr(j))
                        'Add new member     
                        colClipPic(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)

                        'bug　ClipPicNum(Index)を減じたとき、m_FlagBKBoardはオブジェクトの数をセットしないと
                        If tempObjectData.FlagBKBoard Then tempObjectData.m_cBKBoard = Nothing

                        tempObjectData = Nothing
                    End If
                Next
                ClipPicNum(Index) -= 1

            Case EnumObjectSelect.mm_Polygon
                colPolygon(Index).Remove(ObjNum.ToString)
                UP = PolygonNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colPolygon(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colPolygon(Index).Remove(CStr(j))
                        'Add new member     
                        colPolygon(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                PolygonNum(Index) -= 1

            Case EnumObjectSelect.mm_Pole
                colPole(Index).Remove(ObjNum.ToString)
                UP = PoleNum(Index)
                ' Runs after the deleted pole's key is removed but before the keys shift, so the
                ' poles above are still found under their old numbers.
                Call DecrementStartID(Index, ObjNum)
                For j = ObjNum + 1 To UP
                    tempObjectData = colPole(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colPole(Index).Remove(CStr(j))
                        'Add new member     
                        colPole(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                PoleNum(Index) -= 1

            Case EnumObjectSelect.mm_Lead
                colLead(Index).Remove(ObjNum.ToString)
                UP = LeadNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colLead(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colLead(Index).Remove(CStr(j))
                        'Add new member     
                        colLead(Index).Add(CStr(j - 1), tempObjectData)
                        DecrementObjectNum(Index, tempObjectData, j, ObjType)
                        tempObjectData = Nothing
                    End If
                Next
                LeadNum(Index) -= 1

            ' Unlike the other types, add-lines are only re-keyed here. No DecrementObjectNum call
            ' is made for them.
            Case EnumObjectSelect.mm_AddLine
                colAddLine(Index).Remove(ObjNum.ToString)
                UP = AddLineNum(Index)
                For j = ObjNum + 1 To UP
                    tempObjectData = colAddLine(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colAddLine(Index).Remove(CStr(j))
                        'Add new member     
                        colAddLine(Index).Add(CStr(j - 1), tempObjectData)
                        tempObjectData = Nothing
                    End If
                Next
                AddLineNum(Index) -= 1

            End Select
            ' These updates run once per deleted object, using its stored Zorder and its type and
            ' number.
            DecrementZorder(Index, ObjectData.Zorder)
            Call ReArrangeSelectedObjectNum(ObjType, ObjNum)
            Call RemoveUnGroupObjectArrayMember(ObjType, ObjNum)
            ' Only this local reference is cleared; the object itself was already removed from its
            ' collection above.
            ObjectData = Nothing
        Next i

        ' m_FlagGroupSelected is 0-based while group keys are 1-based, hence i + 1. Walking from
        ' the top down means removing a higher group never shifts a lower one that is still
        ' waiting. For example, with groups 1 to 3 and flags 0 and 2 set, key 3 is removed first
        ' with nothing to shift, then key 1 is removed and key 2 becomes 1.
        For i = cDrawPicture.GetUbound(m_FlagGroupSelected) To 0 Step -1
            If m_FlagGroupSelected(i) Then
                colGroup(Index).Remove((i + 1).ToString)
                UP = GroupNum(Index)
                For j = i + 2 To UP
                    tempObjectData = colGroup(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colGroup(Index).Remove(CStr(j))
                        'Add new member     
                        colGroup(Index).Add(CStr(j - 1), tempObjectData)
                        tempObjectData = Nothing
                        ' SetGroupObjNum is told the old and new group numbers after the group has
                        ' been re-keyed.
                        Call SetGroupObjNum(Index, j, j - 1)
                    End If
                Next
                GroupNum(Index) -= 1
            End If
        Next
        ' Measures follow the same top-down, 1-based re-keying as groups, and SetMeasureObjNum
        ' updates the moved measure's number.
        For i = cDrawPicture.GetUbound(m_FlagMeasureSelected) To 0 Step -1
            If m_FlagMeasureSelected(i) Then
                colMeasure(Index).Remove((i + 1).ToString)
                UP = MeasureNum(Index)
                For j = i + 2 To UP
                    tempObjectData = colMeasure(Index).Item(CStr(j))
                    If Not (tempObjectData Is Nothing) Then
                        colMeasure(Index).Remove(CStr(j))
                        'Add new member     
                        colMeasure(Index).Add(CStr(j - 1), tempObjectData)
                        tempObjectData = Nothing
                        Call SetMeasureObjNum(Index, j, j - 1)
                    End If
                Next
                MeasureNum(Index) -= 1
            End If
        Next

        ' The selection is cleared only after every deletion, because the loops above read it.
        Call EraseSelectedObjectClass()

        If FlagShow Then

            ' The redraw happens first so the toolbar state and undo information that follow
            ' reflect the picture without the deleted objects.
            Call DrawAutoShapeEx(-Xorg, -Yorg)

            ' The format buttons are refreshed on this form, or on frmBKBoardAutoShapeDraw when
            ' that form is shown.
            If IsfrmBKBoardAutoShapeDrawShown() = False Then
                ToolBarFormatButtonsEnabledChange()
            Else
                frmBKBoardAutoShapeDraw.ToolBarFormatButtonsEnabledChange()
            End If

            Call ReserveReDoUnDoCommentInfoAutoShape()

        End If
    End Sub

    ''' <summary>
    ''' Keeps pole StartID values in step with the renumbering. Each pole whose StartID is above the
    ''' deleted number gets one less; for example, 5 becomes 4 after pole 3 is deleted. Keys are
    ''' read from 1 to PoleNum, and an entry that returns Nothing, such as the key just removed, is
    ''' skipped.
    ''' </summary>
    Private Sub DecrementStartID(ByVal Index As Integer, ByVal DeletedObjNum As Integer)
        Dim i As Integer
        Dim tempPole As cPole
        Dim MaxNum As Integer = PoleNum(Index)
        For i = 1 To MaxNum
            tempPole = CType(colPole(Index).Item(i.ToString), cPole)
            If Not (tempPole Is Nothing) Then
                If tempPole.StartID > DeletedObjNum Then
                    tempPole.StartID -= 1
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Closes the dialog only when the load flag says it is open, then clears the flag so a second
    ''' call does nothing.
    ''' </summary>
    Private Sub ClosefrmLeadStringSetting()
        If m_frmLeadStringSettingLoad = True Then
            frmLeadStringSetting.Close()
            m_frmLeadStringSettingLoad = False
        End If
    End Sub
    ''' <summary>
    ''' Same guard as ClosefrmLeadStringSetting, applied to frmAngle and its load flag.
    ''' </summary>
    Private Sub ClosefrmAngle()
        If m_frmAngleLoad = True Then
            frmAngle.Close()
            m_frmAngleLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the view after a picture change. The size index and both scroll positions go back to
    ''' 0, and the scroll bars and corner panel are hidden. The controls are then rearranged for the
    ''' current client size, and the window lock is released.
    ''' </summary>
    Private Sub RenewalControlArrange(ByVal OldPicNum As Integer)

        Call ClosefrmLeadStringSetting()

        SizeIndex = 0
        HScrollValue = 0
        VScrollvalue = 0


        HScroll1.Visible = False
        VScroll1.Visible = False
        PanelCorner.Visible = False

        Dim FlagLCChange As Boolean
        Dim winHeight, winWidth As Integer

        ' GetScaleWH fills winWidth and winHeight, and ControlArrange then uses those values.
        Call GetScaleWH(winWidth, winHeight)

        Call ControlArrange(winWidth, winHeight, FlagLCChange)

        ' The lock is released only after ControlArrange has finished, and the toolbars are shown
        ' after that.
        LockWindow(0) '\\ロック解除
        Call ToolBarVisibleTrue()

    End Sub

    Private Sub ToolBarVisibleTrue()
        MenuStrip1.Visible = True
        ToolStrip1.Visible = True
        ToolStrip2.Visible = True
        ToolStrip5.Visible = True
    End Sub

    ''' <summary>
    ''' Fills the selected area with solid white and draws no border, so the area appears erased on
    ''' a white background.
    ''' </summary>
    Private Sub DeleteSelectedAreaByWhiteColor()
        Dim FillBorderOption As FillBorderOption

        '\\\選択した部分を白で塗りつぶす
        FillBorderOption.FlagDrawBorder = False
        FillBorderOption.FlagFill = True
        FillBorderOption.FillStyle = EnumFillStyle.MM_SOLID
        FillBorderOption.FillColor = FromColor(Color.White)
        Call DrawFillBorder(FillBorderOption)
    End Sub

End Class
End Namespace
