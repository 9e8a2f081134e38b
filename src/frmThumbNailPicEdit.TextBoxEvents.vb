' Handles the form's editing text box, the font name and size combo boxes and the bulk delete of
' drawn shapes, and draws a curved polyline onto a raw device context. The text box events share
' form flags: Enter clears FlagYoKoTextChanged, TextChanged sets it, and LostFocus reads it to
' record one undo step. Ctrl plus a left click sets up a move or copy of the selected object, and
' MouseMove starts the drag once the pointer leaves a small square around the press point. The
' combo handlers walk every selected object and apply the new font to each one according to its
' shape kind.
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

#Region " 変数定義 "
#End Region

    ''' <summary>
    ''' Acts only while a polygon is being drawn and NewDrawClass is a polyline of curve type. It
    ''' borrows the Graphics object's device context, saves the current raster mode and sets mode 6,
    ''' and selects a new one-pixel black pen. It then copies NewDrawClass's points into a local
    ''' array and passes them to DrawBezier with the given origin and page scale. Cleanup runs in
    ''' reverse: the old pen is selected back before the new pen is deleted, the raster mode is
    ''' restored, and the context is released. ReleaseHdc must pair with GetHdc, or the Graphics
    ''' object stays locked.
    ''' </summary>
    Private Sub VerifyPolyLineCurve(ByVal g As System.Drawing.Graphics, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim lPen As Integer
        Dim lPenOld As Integer
        Dim lRop2Old As Integer
        Dim pDC As Integer
        Dim cnt As Integer

        If FlagObjectDraw = True Then
            If DrawObjectClass = EnumObjectSelect.mm_Polygon Then
                If NewDrawClass Is Nothing = False Then
                    If NewDrawClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_PolyLine And NewDrawClass.PolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeCurve Then
                        pDC = g.GetHdc
                        lRop2Old = cAPIFunctions.GetROP2(pDC)
                        cAPIFunctions.SetROP2(pDC, 6)

                        lPen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(Color.Black))
                        lPenOld = cAPIFunctions.SelectObject(pDC, lPen)
                        ' The array has NumPoint slots, and indexes 0 to NumPoint-1 mirror
                        ' Point(). With NumPoint 0 it is declared with upper bound -1, so it is
                        ' empty.
                        Dim cnt1(NewDrawClass.NumPoint - 1) As mPolygonObject.Vector2f
                        For cnt = 0 To cDrawPicture.GetUbound(cnt1, 0)
                            cnt1(cnt) = NewDrawClass.Point(cnt)
                        Next
                        Call mPolygonObject.DrawBezier(pDC, mObjectCommon.cPenStyle.mm_PS_SOLID, cnt1, Xorg, Yorg, tmpPageScale, False)
                        cAPIFunctions.SelectObject(pDC, lPenOld)
                        cAPIFunctions.DeleteObject(lPen)
                        cAPIFunctions.SetROP2(pDC, lRop2Old)
                        g.ReleaseHdc(pDC)
                    End If
                End If
            End If
        End If
    End Sub

#Region " テキストボックスのイベント処理関数群 "
    ''' <summary>
    ''' Clears the dirty flag each time the box is entered, so LostFocus records an undo step only
    ''' for edits made during this focus session.
    ''' </summary>
    Private Sub YokoText_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.Enter
        Me.FlagYoKoTextChanged = False
    End Sub
    Private Sub YokoText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.GotFocus
        Me.FlagTextBoxFocused = True
        ' Object deletion is turned off while the caret is in the text box; the right-click
        ' handlers also keep it off when they build the popup menu.
        Me.mnuObjectDelete.Enabled = False
    End Sub
    Private Sub YokoText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YokoText.KeyDown
        Dim KeyCode As Keys
        Dim Shift As Keys
        KeyCode = e.KeyCode
        Shift = Control.ModifierKeys

        ' Holding Ctrl changes the I-beam to the four-way cursor, which signals move mode. Any
        ' other key sets the I-beam again.
        If KeyCode = Keys.ControlKey Then
            If Me.YokoText.Cursor Is Cursors.IBeam Then Me.YokoText.Cursor = Cursors.SizeAll
            If Me.PicView.Cursor Is Cursors.SizeAll Then Me.PicView.Cursor = Cursors.SizeAll
        Else
            Me.YokoText.Cursor = Cursors.IBeam
        End If
    End Sub
    Private Sub YokoText_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YokoText.KeyUp
        Dim KeyCode As Integer
        Dim Shift As Integer
        KeyCode = e.KeyCode
        Shift = e.KeyData \ &H10000
        ' After any key is released, a drag-copy cursor left from MouseMove is reset: the I-beam
        ' on the text box and the four-way arrow on PicView.
        If Me.YokoText.Cursor Is cPublicVar.DragCopyCursor Then Me.YokoText.Cursor = Cursors.IBeam
        If Me.PicView.Cursor Is cPublicVar.DragCopyCursor Then Me.PicView.Cursor = Cursors.SizeAll
    End Sub
    ''' <summary>
    ''' Pairs with Enter and TextChanged: if the text changed while the box had focus, one undo/redo
    ''' entry is reserved here, and the flag is cleared so the next focus loss does not record the
    ''' same edit again.
    ''' </summary>
    Private Sub YokoText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.LostFocus
        Me.FlagTextBoxFocused = False

        If Me.FlagYoKoTextChanged = True Then
            Call Me.ReserveReDoUnDoCommentInfoAutoShape()
            Me.FlagYoKoTextChanged = False
        End If
    End Sub
    Private Sub YokoText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YokoText.MouseDown
        Dim Button As Windows.Forms.MouseButtons
        Dim Shift As Windows.Forms.Keys
        Dim x As Single
        Dim Y As Single

        Button = e.Button
        Shift = Control.ModifierKeys
        x = e.X
        Y = e.Y

        If Button = Windows.Forms.MouseButtons.Left Then
            FlagCtrlMove = False
            ' Ctrl plus a left click switches the box from text input to object move mode. It
            ' hides both floating panels, clears every move and copy flag, records the press
            ' point, registers the text box as the selected object and refreshes the toolbars.
            ' FlagObjectCopyReady is set last, so MouseMove can start a drag from a clean state.
            If (Shift And Windows.Forms.Keys.Control) <> 0 Then
                Call Me.ChangeTextBoxSelectedModeToMove(True)
                Call Me.PanelPenBrushVisibleFalse()
                Call Me.PanelFontColorVisibleFalse()
                Me.FlagObjectMove = False
                Me.FlagObjectMoveReady = False
                Me.FlagObjectCopy = False
                Me.FlagObjectCopyReady = False
                FlagCtrlMove = True
                ' The press point is turned from text box coordinates into PicView coordinates by
                ' adding the box's Left and Top; MouseMove compares its own converted points
                ' against it.
                m_MouseDownX = Me.YokoText.Left + x
                m_MouseDownY = Me.YokoText.Top + Y
                Call Me.AddYokoTextToClass()
                Call Me.ToolbarZorderButtonEnabledChange()
                Call Me.ToolBarFormatButtonsEnabledChange()
                Me.FlagObjectCopyReady = True
            End If
        ElseIf Button = Windows.Forms.MouseButtons.Right Then
            Me.FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText
            With Me.YokoText
                ' emSelectedEnd receives SelectionLength, not an end index. Together with
                ' SelectionStart it is written back at the end of this block, so the user's
                ' selection survives the focus and Enabled round trip in between.
                Me.emSelectedStart = .SelectionStart
                Me.emSelectedEnd = .SelectionLength
                .Focus()
                ' The box is disabled while focus passes to PicView and the menu items are set up,
                ' and then it is enabled and focused again.
                .Enabled = False
                Me.PicView.Focus()
                If My.Computer.Clipboard.ContainsText = True Then
                    Me.mnuObjectPaste.Enabled = True
                Else
                    Me.mnuObjectPaste.Enabled = False
                End If
                Me.mnuAddTextBox.Text = "テキスト編集の終了"
                Me.mnuObjectDelete.Enabled = False
                ' Cut and Copy are enabled only when some text is selected. Paste depends only on
                ' whether the clipboard holds text.
                If .SelectedText = String.Empty Then
                    Me.mnuObjectCut.Enabled = False
                    Me.mnuObjectCopy.Enabled = False
                Else
                    Me.mnuObjectCut.Enabled = True
                    Me.mnuObjectCopy.Enabled = True
                End If
                Me.mnuMeasureCopy.Visible = False
                Me.mnuVertex.Visible = False
                .Enabled = True
                .Focus()
                Me.YokoText.ContextMenuStrip = Me.mnuObjectPopUp
                .SelectionStart = Me.emSelectedStart
                .SelectionLength = Me.emSelectedEnd
            End With
        End If
    End Sub
    Private Sub YokoText_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YokoText.MouseMove
        Dim Button As Windows.Forms.MouseButtons
        Dim Shift As Windows.Forms.Keys
        Dim x As Single
        Dim Y As Single

        Button = e.Button
        Shift = Control.ModifierKeys
        x = e.X
        Y = e.Y

        ' Only a drag with the left button can move or copy. If a move or copy is already under
        ' way and objects are selected, Ctrl arms copy mode with the four-way cursor; without
        ' Ctrl, move mode is armed with the drag-copy cursor.
        If Button = Windows.Forms.MouseButtons.Left Then
            If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                If Me.FlagObjectCopy = True Or Me.FlagObjectMove = True Then
                    If (Shift And Windows.Forms.Keys.Control) <> 0 Then
                        Me.YokoText.Cursor = Cursors.SizeAll
                        Me.FlagObjectCopyReady = True
                    Else
                        Me.YokoText.Cursor = cPublicVar.DragCopyCursor
                        Me.FlagObjectMoveReady = True
                    End If
                End If
            End If
            Dim r_rc As cAPIFunctions.RECTEx
            ' Builds a dead zone from 2 pixels left/up to 2 pixels right/down of the press point.
            ' For example, a press at (100,50) gives the rectangle (98,48)-(102,52). A move to
            ' (101,51) stays inside and no drag starts; a move to (105,50) is outside, so PtInRect
            ' returns 0 and the drag begins.
            Call cAPIFunctions.SetRect(r_rc, CInt(mObjectCommon.m_MouseDownX - 2), _
                                             CInt(mObjectCommon.m_MouseDownY - 2), _
                                             CInt(mObjectCommon.m_MouseDownX + 2), _
                                             CInt(mObjectCommon.m_MouseDownY + 2))
            Dim xx As Single
            Dim yy As Single
            xx = Me.YokoText.Left + x
            yy = Me.YokoText.Top + Y
            ' The copy check runs before the move check, so copy wins if both flags are armed.
            ' Each branch exits early, which skips the cursor reset at the end of the method.
            If Me.FlagObjectCopyReady = True Then
                If cAPIFunctions.PtInRect(r_rc, xx, yy) = 0 Then
                    If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                        Call GetpHDC()
                        Me.FlagObjectCopy = True
                        ' Scroll values are passed negated, as the drawing origin. This call
                        ' differs from the move call only in its ninth argument (False here, True
                        ' there), which selects copy over move.
                        Call DrawObjectMoveLine(PicView, g_pHDC, 0, Shift, xx, yy, -HScrollValue, -VScrollvalue, False, True)
                        Exit Sub
                    End If
                End If
            End If
            If Me.FlagObjectMoveReady = True Then
                If cAPIFunctions.PtInRect(r_rc, xx, yy) = 0 Then
                    If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                        Call GetpHDC()
                        Me.FlagObjectMove = True
                        Call DrawObjectMoveLine(PicView, g_pHDC, 0, Shift, xx, yy, -HScrollValue, -VScrollvalue, True, True)
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' Reached when no drag started. The cursor then shows the Ctrl state: four-way while Ctrl
        ' is held, the I-beam otherwise.
        If (Shift And Windows.Forms.Keys.Control) <> 0 Then
            Me.YokoText.Cursor = Cursors.SizeAll
        Else
            Me.YokoText.Cursor = Cursors.IBeam
        End If
    End Sub
    Private Sub YokoText_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YokoText.MouseUp
        Dim Button As Windows.Forms.MouseButtons
        Dim Shift As Windows.Forms.Keys
        Dim x As Single
        Dim Y As Single

        Button = e.Button
        Shift = Control.ModifierKeys
        x = e.X
        Y = e.Y

        ' The same Ctrl-click and right-click setup as MouseDown, repeated on release. Here the
        ' flag and the press point are written through their module names.
        If Button = Windows.Forms.MouseButtons.Left Then
            mYokoTextBoxObject.FlagCtrlMove = False
            If (Shift And Windows.Forms.Keys.Control) <> 0 Then
                Call Me.ChangeTextBoxSelectedModeToMove(True)
                Call Me.PanelPenBrushVisibleFalse()
                Call Me.PanelFontColorVisibleFalse()
                Me.FlagObjectMove = False
                Me.FlagObjectMoveReady = False
                Me.FlagObjectCopy = False
                Me.FlagObjectCopyReady = False
                mYokoTextBoxObject.FlagCtrlMove = True
                mObjectCommon.m_MouseDownX = Me.YokoText.Left + x
                mObjectCommon.m_MouseDownY = Me.YokoText.Top + Y
                Call Me.AddYokoTextToClass()
                Call Me.ToolbarZorderButtonEnabledChange()
                Call Me.ToolBarFormatButtonsEnabledChange()
                Me.FlagObjectCopyReady = True
            End If
        ElseIf Button = Windows.Forms.MouseButtons.Right Then
            Me.FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText
            With Me.YokoText
                Me.emSelectedStart = .SelectionStart
                Me.emSelectedEnd = .SelectionLength
                .Focus()
                .Enabled = False
                Me.PicView.Focus()
                If My.Computer.Clipboard.ContainsText = True Then
                    Me.mnuObjectPaste.Enabled = True
                Else
                    Me.mnuObjectPaste.Enabled = False
                End If
                Me.mnuAddTextBox.Text = "テキスト編集の終了"
                Me.mnuObjectDelete.Enabled = False
                If .SelectedText = String.Empty Then
                    Me.mnuObjectCut.Enabled = False
                    Me.mnuObjectCopy.Enabled = False
                Else
                    Me.mnuObjectCut.Enabled = True
                    Me.mnuObjectCopy.Enabled = True
                End If
                Me.mnuMeasureCopy.Visible = False
                Me.mnuVertex.Visible = False
                .Enabled = True
                .Focus()
                Me.YokoText.ContextMenuStrip = Me.mnuObjectPopUp
                .SelectionStart = Me.emSelectedStart
                .SelectionLength = Me.emSelectedEnd
            End With
        End If
    End Sub
    Private Sub YokoText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.TextChanged
        '複数オブジェクトの場合(1個でもオブジェクトの場合も含む)
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Or cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 1 Then
            Exit Sub
        End If
        ' When either FlagText or cAlbum1.m_FlagText is set, the change is ignored: it is not
        ' marked dirty and not copied to the object.
        If FlagText = True Then
            Exit Sub
        End If
        If cAlbum1.m_FlagText = True Then
            Exit Sub
        End If

        Me.FlagYoKoTextChanged = True

        'テキストが変更された時点で文字列をcYokoTextBoxObject.Classのstr_Textにもセット
        Dim cVal As Object
        ' cVal is late-bound, so AutoSize, strText and RectAlignV are resolved at run time on
        ' whatever object is selected.
        cVal = GetSelectedObjectClass(0, 0)
        ' For an auto-sized box, strText is updated first, and then the box is resized and the
        ' shapes redrawn. For a fixed-size box, only the vertical alignment of the text inside the
        ' box is updated.
        If cVal.AutoSize Then
            cVal.strText = YokoText.Text
            Call mYokoTextBoxDraw.AdjustTextBoxSize(PicView)
            Call Me.DrawAutoShape(Nothing)
        Else
            Call YokoTextBoxVerticalAlignment(YokoText.Text, Me.YokoText, cVal.RectAlignV)
            cVal.strText = YokoText.Text
        End If
    End Sub
#End Region
    'フォント名変更
    Private Sub ComboFontName2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFontName2.SelectedIndexChanged
        Dim lngWhereFrom As Integer
        Dim cValm As Object
        Dim msoAutoShape As EnumObjectSelect
        Dim selectcnt As Integer

        lngWhereFrom = 0

        ' FlagMeasure holds one slot per measure number, from 0 to MeasureNum(0), so that each
        ' measure group's font is set at most once. If two selected arrows both belong to measure
        ' 3, the first sets the measure's font and FlagMeasure(3); the second skips the measure
        ' but still sets its own font. If MeasureNum(0) is negative, the array stays Nothing.
        Dim FlagMeasure() As Boolean = Nothing
        If mMeasureObject.MeasureNum(0) >= 0 Then
            ReDim FlagMeasure(mMeasureObject.MeasureNum(0))
        End If
        For i As Integer = 0 To cDrawPicture.GetUbound(FlagMeasure)
            FlagMeasure(i) = False
        Next
        ' While FlagCombo is set, the selection change is not applied, and the floating panels are
        ' left as they are.
        If Me.FlagCombo = True Then Exit Sub
        Call Me.PanelPenBrushVisibleFalse()
        Call Me.PanelFontColorVisibleFalse()

        If Me.FlagCombo = True Then Exit Sub
        ' The chosen font is stored as the current draw style first, so objects drawn later use
        ' it. The loop below then applies it to each selected object.
        Call SetDrawStyle(Me.ComboFontName2.SelectedIndex, cPublicVar.EnumDrawStyle.MM_FontName)

        For selectcnt = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            msoAutoShape = SelectedObjectClass(0, selectcnt)
            cValm = GetSelectedObjectClass(lngWhereFrom, selectcnt)
            With cValm
                ' Text boxes and line balloons always take the font index. In move mode the shape
                ' is redrawn. In input mode the live text box gets a font with the new family but
                ' its current size and style, and its text is vertically realigned.
                If msoAutoShape = EnumObjectSelect.mm_YokoTextBox Or msoAutoShape = EnumObjectSelect.mm_TateTextBox Or msoAutoShape = EnumObjectSelect.mm_LineBalloon Then
                    'オートシェイプオブジェクト
                    .RectFontName = Me.ComboFontName2.SelectedIndex
                    If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                        Call Me.DrawAutoShape(Nothing)
                    ElseIf mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                        Me.YokoText.Font = New Font(GetFontNameArray(Me.ComboFontName2.SelectedIndex), Me.YokoText.Font.Size, Me.YokoText.Font.Style)
                        Call YokoTextBoxVerticalAlignment(.strText, Me.YokoText, .RectAlignV)
                    End If
                ElseIf msoAutoShape = EnumObjectSelect.mm_Lead Then
                    .RectFontName = Me.ComboFontName2.SelectedIndex
                    Call Me.DrawAutoShape(Nothing)
                ElseIf msoAutoShape = EnumObjectSelect.mm_Arrow Then
                    ' Arrows are changed only when FlagMeasured is set. The parent measure is
                    ' updated only when IsAllMeasureMemberGrouped confirms its members are
                    ' grouped. The arrow itself always takes the new font.
                    If cValm.FlagMeasured Then
                        Dim c As cMeasure = colMeasure(0)(cValm.MeasureObjNum.ToString)
                        If c Is Nothing = False Then
                            If FlagMeasure(cValm.MeasureObjNum) = False Then
                                If IsAllMeasureMemberGrouped(0, c) = True Then
                                    c.RectFontName = Me.ComboFontName2.SelectedIndex
                                    FlagMeasure(cValm.MeasureObjNum) = True
                                End If
                            End If
                            c = Nothing
                        End If
                        .RectFontName = Me.ComboFontName2.SelectedIndex
                        Call Me.DrawAutoShape(Nothing)
                    End If
                ElseIf msoAutoShape = EnumObjectSelect.mm_Rect Or msoAutoShape = EnumObjectSelect.mm_Ellipse Or _
                    msoAutoShape = EnumObjectSelect.mm_Brackets Or _
                    msoAutoShape = EnumObjectSelect.mm_CurlyBrace Or msoAutoShape = EnumObjectSelect.mm_LeftBracket Then
                    ' Rectangles, ellipses and the bracket kinds take the font only when their
                    ' embedded text box is shown. Shapes without visible text are left unchanged.
                    If .FlagTextBoxShow Then
                        .RectFontName = Me.ComboFontName2.SelectedIndex
                        If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                            Call Me.DrawAutoShape(Nothing)
                        ElseIf mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                            Me.YokoText.Font = New Font(GetFontNameArray(Me.ComboFontName2.SelectedIndex), Me.YokoText.Font.Size, Me.YokoText.Font.Style)
                            Call YokoTextBoxVerticalAlignment(.strText, Me.YokoText, .RectAlignV)
                        End If
                    End If
                End If
            End With
            cValm = Nothing
        Next
        ' Focus moves to the OK button, away from the combo box.
        Me.btnOK.Select()
    End Sub
    Private Sub ComboFontSize2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFontSize2.SelectedIndexChanged
        Dim lngWhereFrom As Integer
        Dim cValm As Object
        Dim msoAutoShape As EnumObjectSelect
        Dim selectcnt As Integer
        Dim lngFontSize As Integer

        ' The combo index is turned into a font size through retFontSize. That size, not the
        ' index, is stored in the draw style and in each object.
        lngFontSize = cDrawPicture.retFontSize(Me.ComboFontSize2.SelectedIndex)
        lngWhereFrom = 0

        Dim FlagMeasure() As Boolean = Nothing
        If mMeasureObject.MeasureNum(0) >= 0 Then
            ReDim FlagMeasure(mMeasureObject.MeasureNum(0))
        End If
        For i As Integer = 0 To cDrawPicture.GetUbound(FlagMeasure)
            FlagMeasure(i) = False
        Next
        ' Unlike the font name handler, this one hides the panels before it checks FlagCombo.
        Call Me.PanelPenBrushVisibleFalse()
        Call Me.PanelFontColorVisibleFalse()

        If Me.FlagCombo = True Then Exit Sub
        Call SetDrawStyle(lngFontSize, cPublicVar.EnumDrawStyle.MM_FontSize)

        For selectcnt = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            msoAutoShape = SelectedObjectClass(0, selectcnt)
            cValm = GetSelectedObjectClass(lngWhereFrom, selectcnt)
            With cValm
                If msoAutoShape = EnumObjectSelect.mm_YokoTextBox Or msoAutoShape = EnumObjectSelect.mm_TateTextBox Or msoAutoShape = EnumObjectSelect.mm_LineBalloon Then
                    'オートシェイプオブジェクト
                    .RectFontSize = lngFontSize
                    ' An auto-sized box is resized to the new font size before the redraw; a
                    ' fixed-size box is only redrawn. This handler does not change the live text
                    ' box's font in input mode.
                    If .AutoSize = False Then
                        Call Me.DrawAutoShape(Nothing)
                    Else
                        Call mYokoTextBoxDraw.AdjustTextBoxSize(PicView)
                        Call Me.DrawAutoShape(Nothing)
                    End If
                ElseIf msoAutoShape = EnumObjectSelect.mm_Lead Then
                    .RectFontSize = lngFontSize
                    Call Me.DrawAutoShape(Nothing)
                ElseIf msoAutoShape = EnumObjectSelect.mm_Arrow Then
                    If .FlagMeasured Then
                        Dim c As cMeasure = colMeasure(0)(.MeasureObjNum.ToString)
                        If c Is Nothing = False Then
                            If FlagMeasure(cValm.MeasureObjNum) = False Then
                                If IsAllMeasureMemberGrouped(0, c) = True Then
                                    c.RectFontSize = lngFontSize
                                    FlagMeasure(cValm.MeasureObjNum) = True
                                End If
                            End If
                            c = Nothing
                        End If
                        .RectFontSize = lngFontSize
                        Call Me.DrawAutoShape(Nothing)
                    End If
                ElseIf msoAutoShape = EnumObjectSelect.mm_Rect Or msoAutoShape = EnumObjectSelect.mm_Ellipse Or _
                    msoAutoShape = EnumObjectSelect.mm_Brackets Or _
                    msoAutoShape = EnumObjectSelect.mm_CurlyBrace Or msoAutoShape = EnumObjectSelect.mm_LeftBracket Then
                    If .FlagTextBoxShow Then
                        .RectFontSize = lngFontSize
                        If .AutoSize = False Then
                            Call Me.DrawAutoShape(Nothing)
                        Else
                            Call mYokoTextBoxDraw.AdjustTextBoxSize(PicView)
                            Call Me.DrawAutoShape(Nothing)
                        End If
                    End If
                End If
            End With
            cValm = Nothing
        Next
        Me.btnOK.Select()
    End Sub
    ''' <summary>
    ''' A click on the background panel or the status strip hides the panels and also resets the
    ''' drawing mode. The toolbar, menu bar and lower panel handlers only hide the panels.
    ''' </summary>
    Private Sub BackPanel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BackPanel.MouseDown
        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()
        Call ResetObjectDrawMode(True)
    End Sub
    Private Sub ToolStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseDown
        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()
    End Sub
    Private Sub StatusStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusStrip1.MouseDown
        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()
        Call ResetObjectDrawMode(True)
    End Sub
    Private Sub MenuStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuStrip1.MouseDown
        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()
    End Sub
    ''' <summary>
    ''' Adds the per-type counters at index 0 for seventeen shape kinds, from text boxes to added
    ''' lines. The delete button treats a sum of 0 as nothing to delete.
    ''' </summary>
    Private Function GetAutoShapeTotalKosu() As Integer
        Dim lngWhereFrom As Integer
        Dim lngSum As Integer

        lngWhereFrom = 0
        lngSum = mYokoTextBoxObject.YokoTextBoxNum(lngWhereFrom) + _
                 mTateTextBoxObject.TateTextBoxNum(lngWhereFrom) + _
                 mArrowObject.ArrowNum(lngWhereFrom) + _
                 mEllipseObject.EllipseNum(lngWhereFrom) + _
                 mRectObject.RectNum(lngWhereFrom) + _
                 mLineObject.LineNum(lngWhereFrom) + _
                 mBracketsObject.BracketsNum(lngWhereFrom) + _
                 mCurlyBraceObject.CurlyBraceNum(lngWhereFrom) + _
                 mLeftBracketObject.LeftBracketNum(lngWhereFrom) + _
                 mClipPicObject.ClipPicNum(lngWhereFrom) + _
                 mLineBalloonObject.LineBalloonNum(lngWhereFrom) + _
                 mPolygonObject.PolygonNum(lngWhereFrom) + _
                 mPoleObject.PoleNum(lngWhereFrom) + _
                 mGroupObject.GroupNum(lngWhereFrom) + _
                 mMeasureObject.MeasureNum(lngWhereFrom) + _
                 mLeadObject.LeadNum(lngWhereFrom) + _
                 mAddLineObject.AddLineNum(lngWhereFrom)
        Return lngSum
    End Function
    Private Sub btnDeleteAutoShape_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAutoShape.Click
        Dim ret As DialogResult
        Dim cntsum As Integer

        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()

        ' The panels are hidden and Preset runs before the count is checked. So these steps happen
        ' even when nothing is deleted or the user cancels.
        Call Preset(True)

        cntsum = GetAutoShapeTotalKosu()
        If cntsum = 0 Then Exit Sub

        ret = MessageBox.Show("すべてのオートシェイプを削除します。よろしいですか？", "フリー版フォトマスターII Pro", _
                              MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        ' Pending window messages are processed so the screen can repaint after the dialog closes
        ' and before the deletion work starts.
        Application.DoEvents()
        If ret = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' The editing text box is hidden first, so it does not stay on screen over a shape that
        ' has just been removed.
        Me.YokoText.Visible = False

        'Picture上に表示されているクリップボード以外の画像を削除
        Call DeleteClipPic(0)
        Call InitialObjectReset(0, True)
        Call CommentInfoPictureShow()
        ' The undo/redo entry is reserved after the reset and the redisplay, as LostFocus does
        ' after an edit, so it follows the change.
        Call ReserveReDoUnDoCommentInfoAutoShape()
    End Sub
    Private Sub PanelUnder_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelUnder.MouseDown
        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()
    End Sub
End Class
End Namespace
