' Handles mouse presses on the ExMamezu picture control. A left press does one of three things: it
' starts drawing a new object, arms a copy-drag, or hit-tests and prepares to move or rotate the
' object under the cursor. A right press hit-tests the same way, then enables, hides and relabels
' items of the context menus and picks which menu the control shows. Results are passed through
' shared fields rather than return values: the form's move, copy and rotate flags and the fields
' of mObjectCommon, mPolygonObject, mRectObject, mYokoTextBoxObject and mLineBalloonObject. The
' selection is copied on entry, so DrawAutoShape can be skipped when neither the selection nor the
' cursor situation calls for a redraw. Small handlers set and clear a hint tooltip on lblNoMamezu,
' and a helper names the draw tools that make a press exit early.
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form



    '[2020/06/13 1861]ここから
    Private Sub ExMamezu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ExMamezu.MouseDown


        ' Modifier keys are read once from Control.ModifierKeys rather than from the event args,
        ' and every Ctrl test below uses this single snapshot.
        Dim Button As MouseButtons = e.Button
        Dim Shift As Keys = System.Windows.Forms.Control.ModifierKeys
        Dim X As Single = e.X
        Dim Y As Single = e.Y
        Dim objA As Object
        Dim Index As Integer
        Dim OldClassArray(,) As Integer = Nothing
        ' YokoText visibility is captured before IsObjectSelected runs and before an empty-area
        ' click hides it; the redraw decision for a single selection then uses the state it had
        ' before this press.
        Dim OldShowRect As Boolean = YokoText.Visible
        ' ObjectSelect2 first holds the hit-test result, then is reused for the kind of the single
        ' selected object.
        Dim ObjectSelect2 As mObjectCommon.EnumObjectSelect

        ' The current selection is copied into OldClassArray so that SelectedObjectClassChanged
        ' can later tell whether this press changed it, which decides whether a redraw is needed.
        mObjectCommon.CopySelectedObjectClass(OldClassArray)
        Try
            ' When GetSelectedIndex returns 0, the existing selection is erased and redrawn before
            ' any other handling.
            If GetSelectedIndex() = 0 Then
                '図枠オブジェクトが選択されている場合
                EraseSelectedObjectClass()
                DrawAutoShape(Nothing)
            End If

            SelectedPict = ExMamezu
            ' FlagEllipseDraw is cleared and ExMamezu recorded as the selected picture before the
            ' early exit below, so both happen even when a pole, lead or added-line tool is armed.
            FlagEllipseDraw = False
            'ポール、リード又は追加線の描画状態は終了
            If IsOnlyPicViewObject() Then Exit Sub

            'ホワイトボード上の長さ・重さ等の計測ツールが描画される前に計測ツールが描画されている場合
            cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic

            ' Any measure tool state is reset to none on every press that gets past the early
            ' exit.
            emMeasureTool = mCommentInfo.EnumMeasureTool.MM_None

            ' Any non-left press is ignored while a draw mode is armed. A left press during
            ' polygon drawing with a current vertex index (not -1) only records the press point,
            ' and only when GetSelectedIndex is 1, then leaves the rest of the handler untouched.
            If Button <> System.Windows.Forms.MouseButtons.Left Then
                'マウス右クリックの場合
                If mObjectCommon.FlagObjectDraw Then Exit Sub

            ElseIf Button = System.Windows.Forms.MouseButtons.Left AndAlso (mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon And mObjectCommon.FlagObjectDraw) AndAlso mPolygonObject.m_PolygonIndex > -1 Then
                'マウス左クリックの場合でオブジェクトが選択済みの場合

                '選択されているオブジェクトが複数のオブジェクトの内の図枠オブジェクト場合
                If 1 = GetSelectedIndex() Then

                    mObjectCommon.m_MouseDownX = X
                    mObjectCommon.m_MouseDownY = Y

                End If
                ' Leaving here keeps the polygon being drawn from going through the selection and
                ' move logic below.
                Exit Sub
            End If

            If SelectedPict Is PicView Then
                ChangeTextBoxSelectedModeToMove(True)
                EraseSelectedObjectClass()
                DrawAutoShape(Nothing)
            End If

            ' Focus moves to ExMamezu so that keyboard input after the click goes to this control.
            ExMamezu.Select()
            SelectedPict = ExMamezu
            '判定を追加 2003.10.27
            YokoText.Parent = ExMamezuPanel
            ' The pen/brush and font-colour panels are hidden, and the three colour split buttons
            ' are enabled just below for this picture.
            PanelPenBrushVisibleFalse()
            PanelFontColorVisibleFalse()

            塗りつぶしの色ToolStripSplitButton2.Enabled = True
            線の色ToolStripSplitButton2.Enabled = True
            フォントの色ToolStripSplitButton2.Enabled = True

            ' Move and copy readiness from an earlier press is cleared, so only the checks below
            ' can arm a drag for this press.
            FlagObjectMove = False
            FlagObjectMoveReady = False
            FlagObjectCopy = False
            FlagObjectCopyReady = False
            mYokoTextBoxObject.FlagCtrlMove = False


            ' Both line-balloon reversed flags start cleared for each new press.
            mLineBalloonObject.FlagLineBalloonReversed1 = False
            mLineBalloonObject.FlagLineBalloonReversed2 = False

            ' The press point is stored as the start of whatever drag follows; the drawing and
            ' polygon paths below store it again.
            mObjectCommon.m_MouseDownX = X
            mObjectCommon.m_MouseDownY = Y

            If Button = System.Windows.Forms.MouseButtons.Left Then
                'マウス左クリックの場合   

                If mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
                    ' In ellipse draw mode the bounding rectangle collapses to the click point: a
                    ' click at (40, 25) gives Left = Right = 40 and Top = Bottom = 25, and the
                    ' rectangle then has zero size.
                    mRectObject.RectLeft = X
                    mRectObject.RectTop = Y
                    mRectObject.RectRight = X
                    mRectObject.RectBottom = Y
                End If

                If mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
                    mRectObject.RectLeft = X
                    mRectObject.RectTop = Y
                    mRectObject.RectRight = X
                    mRectObject.RectBottom = Y
                End If

                ' A new object is started only when a draw mode is armed. If ExMamezu has no
                ' image, the selection is erased, the draw mode is disarmed and the press is
                ' dropped.
                If mObjectCommon.FlagObjectDraw Then
                    '新しいオブジェクト描画を行おうとした場合

                    If MamezuImage Is Nothing Then
                        'オブジェクト描画中でアルバムに図が置かれていない場合
                        EraseSelectedObjectClass()
                        mObjectCommon.FlagObjectDraw = False
                        mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_NonObject
                        mObjectCommon.NewDrawClass = Nothing
                        Exit Sub
                    End If

                    '新しいオブジェクト描画


                    mObjectCommon.InitialSettingForObjectDraw(GetSelectedIndex(), mObjectCommon.DrawObjectClass, X, Y)
                    ' After InitialSettingForObjectDraw sets up the new object, the drawing
                    ' attributes and toolbar states are refreshed before the first redraw.
                    SetDrawObjectAttri()
                    ToolbarZorderButtonEnabledChange()
                    ToolBarFormatButtonsEnabledChange()
                    DrawAutoShape(Nothing)

                    FlagObjectMoveReady = False

                    ' Non-polygon shapes record their start point in OldX2/OldY2 and draw the
                    ' first border outline. If DrawObjectBorderLine returns False, the selection
                    ' is erased and the draw mode is reset, so no half-started object remains.
                    If Not mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon Then

                        mObjectCommon.m_MouseDownX = X
                        mObjectCommon.m_MouseDownY = Y

                        OldX2 = X
                        OldY2 = Y
                        If Not mObjectDraw.DrawObjectBorderLine(ExMamezu, 1, Shift, X, Y, 0, 0) Then
                            EraseSelectedObjectClass()
                            ResetObjectDrawMode(True)

                            Exit Sub
                        End If

                    Else

                        ' A freehand polyline switches to the pen cursor. In every polygon case
                        ' the press point becomes the first point to be added.
                        If mObjectCommon.m_FreeFormType = mPolygonObject.EnumFreeFormType.mm_PolyLine AndAlso mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand Then cCustomCursor.m_PenCursor = cCustomCursor.CreatePenCursor(cCustomCursor.m_PencurPtr)
                        mPolygonObject.m_AddPolygonPoint.x = X
                        mPolygonObject.m_AddPolygonPoint.y = Y

                    End If

                    ' Drawing presses end here, so the hit-testing and selection code below never
                    ' runs while an object is being created.
                    Exit Sub
                End If


                ' GetUbound returns -1 for an empty selection, so >= 0 means at least one object
                ' is selected. This first copy check runs before hit-testing, using the cursor
                ' shape set by earlier mouse movement.
                If GetUbound(SelectedObjectClass, 1) >= 0 Then
                    '1つ以上のオブジェクトが選択されている場合

                    If mObjectCommon.SelectedObjectClassNotIncludeClass(mObjectCommon.EnumObjectSelect.mm_LineBalloon) Or GetUbound(SelectedObjectClass, 1) > 0 Then
                        '選択オブジェクトが複数であるかまたは1つでもLineBaloon以外が含まれている場合

                        If ExMamezuPanel.Cursor Is Cursors.SizeAll AndAlso (Shift And Keys.Control) <> 0 Then
                            'マウスカーソルが移動中にコピーキーを押している場合

                            ExMamezu.Cursor = cPublicVar.DragCopyCursor
                            ' Copy mode is armed: FlagCtrlMove and FlagObjectCopyReady are set,
                            ' text boxes leave input mode, and the handler exits without
                            ' hit-testing, so the existing selection is what gets copied.
                            mYokoTextBoxObject.FlagCtrlMove = True

                            FlagObjectCopyReady = True
                            ChangeTextBoxSelectedModeToMove(False)
                            DrawAutoShape(Nothing)
                            Exit Sub
                        End If

                    Else
                        '選択オブジェクトがLineBalloonのみであって1個の場合

                        If mLineBalloonObject.LineBalloonHandlePos <> mLineBalloonObject.BalloonHandlePos.mm_PolyLine AndAlso ExMamezuPanel.Cursor Is Cursors.SizeAll AndAlso (Shift And Keys.Control) <> 0 Then
                            'マウスカーソルが移動中にコピーキーを押している場合

                            ExMamezu.Cursor = cPublicVar.DragCopyCursor
                            ' A lone line balloon arms copy only when its handle position is not
                            ' the polyline; otherwise the press goes on to hit-testing.
                            mYokoTextBoxObject.FlagCtrlMove = True


                            FlagObjectCopyReady = True
                            ChangeTextBoxSelectedModeToMove(False)
                            DrawAutoShape(Nothing)
                            Exit Sub
                        End If

                    End If
                End If


                ' AddYokoTextToClass runs before hit-testing.
                AddYokoTextToClass()

                ' IsObjectSelected returns the kind of object hit at (X, Y) and returns its
                ' position through Index; it may also change SelectedObjectClass, which the code
                ' below reads again.
                ObjectSelect2 = mObjectCommon.IsObjectSelected(ExMamezu, 1, Shift, X, Y, 0, 0, Index)

                ' All three rotate flags are cleared, then at most one is set, and only when the
                ' press lands on the rotate handle of the hit object.
                FlagRotateEllipse = False
                FlagRotateRect = False
                FlagRotatePolygon = False

                If ObjectSelect2 = mObjectCommon.EnumObjectSelect.mm_Ellipse Then

                    If mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_RotateHandle Then
                        'Ellipse回転の初期設定及び座標の回転
                        SetCenterPTForRotateEllipse(1, Index)
                        ' SetCenterPTForRotateEllipse sets up the rotation centre for the object
                        ' at Index before the flag marks the rotation as started.
                        FlagRotateEllipse = True
                    End If

                ElseIf ObjectSelect2 = mObjectCommon.EnumObjectSelect.mm_Rect Then

                    If mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_RotateHandle Then
                        'Rect回転の初期設定及び座標の回転
                        SetCenterPTForRotateRect(1, Index)
                        FlagRotateRect = True
                    End If

                ElseIf ObjectSelect2 = mObjectCommon.EnumObjectSelect.mm_Polygon Then

                    ' The polygon case also checks mRectObject.RectHandlePos to detect the rotate
                    ' handle.
                    If mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_RotateHandle Then
                        'Polygon回転の初期設定及び座標の回転
                        SetCenterPTForRotatePolygon(1, Index)
                        FlagRotatePolygon = True
                    End If

                End If

                ' A press on empty space hides the YokoText box.
                If ObjectSelect2 = mObjectCommon.EnumObjectSelect.mm_NonObject Then
                    YokoText.Visible = False
                End If

                ' The polygon vertex-edit state is reset to moving all points, with no current
                ' vertex, whenever SelectedObjectClassNotIncludeClass reports True for polygons or
                ' more than one object is selected.
                If (mObjectCommon.SelectedObjectClassNotIncludeClass(mObjectCommon.EnumObjectSelect.mm_Polygon)) Or GetUbound(SelectedObjectClass, 1) > 0 Then
                    mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
                    mPolygonObject.m_PolygonIndex = -1
                End If

                SetPicButtonColor()
                ToolbarZorderButtonEnabledChange()

                ' Second copy check, after hit-testing. For several objects, or when
                ' SelectedObjectClassNotIncludeClass reports True for line balloons, Ctrl alone
                ' arms copy without the SizeAll cursor test used before hit-testing.
                If mObjectCommon.SelectedObjectClassNotIncludeClass(mObjectCommon.EnumObjectSelect.mm_LineBalloon) Or GetUbound(SelectedObjectClass, 1) > 0 Then
                    '選択オブジェクトが複数であるかまたは1つでもLineBaloon以外が含まれている場合

                    If (Shift And Keys.Control) <> 0 Then
                        'コピーキーを押している場合

                        ExMamezu.Cursor = cPublicVar.DragCopyCursor
                        mYokoTextBoxObject.FlagCtrlMove = True


                        FlagObjectCopyReady = True
                        ChangeTextBoxSelectedModeToMove(False)
                        DrawAutoShape(Nothing)
                        Exit Sub
                    End If

                Else

                    ' A lone line balloon still needs a non-polyline handle and the SizeAll
                    ' cursor, as well as Ctrl, to arm copy.
                    If mLineBalloonObject.LineBalloonHandlePos <> mLineBalloonObject.BalloonHandlePos.mm_PolyLine AndAlso ExMamezuPanel.Cursor Is Cursors.SizeAll AndAlso (Shift And Keys.Control) <> 0 Then
                        'マウスカーソルが移動中にコピーキーを押している場合

                        ExMamezu.Cursor = cPublicVar.DragCopyCursor
                        mYokoTextBoxObject.FlagCtrlMove = True
                        FlagObjectCopyReady = True
                        ChangeTextBoxSelectedModeToMove(False)
                        DrawAutoShape(Nothing)


                        Exit Sub
                    End If

                End If

                ' With nothing selected after hit-testing, the press point is kept in OldX/OldY
                ' and the view is redrawn.
                If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
                    ToolBarFormatButtonsEnabledChange()

                    OldX = X
                    OldY = Y
                    DrawAutoShape(Nothing)
                ElseIf cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = 0 Then
                    '１つのオブジェクトが選択されている場合

                    ObjectSelect2 = mObjectCommon.SelectedObjectClass(0, 0)

                    ' objA is typed Object, so members such as FlagTextBoxShow are resolved late
                    ' at run time.
                    objA = mObjectCommon.GetSelectedObjectClass(1, 0)

                    ' Each selected kind sets FlagObjectMoveReady. Text boxes and line balloons
                    ' are ready only in Move mode. Ellipses, rectangles and bracket shapes are
                    ' ready only in Move mode when their text box is shown, and otherwise always.
                    ' The remaining listed kinds are always ready, and mm_NonObject leaves the
                    ' flag False.
                    Select Case ObjectSelect2
                        Case mObjectCommon.EnumObjectSelect.mm_NonObject
                        Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                            '移動のため
                            If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                                FlagObjectMoveReady = True
                            End If

                        Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
                            '移動のため
                            If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                                FlagObjectMoveReady = True
                            End If

                        Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
                            '移動のため

                            If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                                FlagObjectMoveReady = True
                            End If

                        Case mObjectCommon.EnumObjectSelect.mm_Arrow
                            FlagObjectMoveReady = True

                        Case mObjectCommon.EnumObjectSelect.mm_Ellipse

                            If objA.FlagTextBoxShow Then
                                If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                                    FlagObjectMoveReady = True
                                End If
                            Else
                                FlagObjectMoveReady = True
                            End If

                        Case mObjectCommon.EnumObjectSelect.mm_Rect

                            If objA.FlagTextBoxShow Then
                                If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                                    FlagObjectMoveReady = True
                                End If
                            Else
                                FlagObjectMoveReady = True
                            End If

                        Case mObjectCommon.EnumObjectSelect.mm_Line
                            FlagObjectMoveReady = True

                        Case mObjectCommon.EnumObjectSelect.mm_Brackets

                            If objA.FlagTextBoxShow Then
                                If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                                    FlagObjectMoveReady = True
                                End If
                            Else
                                FlagObjectMoveReady = True
                            End If

                        Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace

                            If objA.FlagTextBoxShow Then
                                If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                                    FlagObjectMoveReady = True
                                End If
                            Else
                                FlagObjectMoveReady = True
                            End If

                        Case mObjectCommon.EnumObjectSelect.mm_LeftBracket

                            If objA.FlagTextBoxShow Then
                                If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then
                                    FlagObjectMoveReady = True
                                End If
                            Else
                                FlagObjectMoveReady = True
                            End If

                        Case mObjectCommon.EnumObjectSelect.mm_ClipPic
                            FlagObjectMoveReady = True

                        Case mObjectCommon.EnumObjectSelect.mm_Polygon
                            FlagObjectMoveReady = True

                        Case mObjectCommon.EnumObjectSelect.mm_Pole
                            FlagObjectMoveReady = True

                        Case mObjectCommon.EnumObjectSelect.mm_Lead
                            FlagObjectMoveReady = True

                    End Select

                    ' The redraw that follows is skipped only when the selection is unchanged, the
                    ' cursor is on a handle, the text frame was hidden before the press and the
                    ' selection is not a single text box in input mode.
                    objA = Nothing

                    '選択されているオブジェクトが前回のものと変わっている場合
                    If mObjectCommon.SelectedObjectClassChanged(OldClassArray) Then

                        DrawAutoShape(Nothing)
                    ElseIf Not IsCursorOnHandlePos() Then

                        DrawAutoShape(Nothing)

                    ElseIf OldShowRect Then
                        'テキストの表示枠が表示されている場合

                        DrawAutoShape(Nothing)
                    ElseIf mObjectCommon.OneSelectedObjectClassIsTextBox(1) And TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                        'テキストボックスが１つ選択されていて、ＩＮＰＵＴ状態の場合

                        DrawAutoShape(Nothing)

                    Else
                        '描画しない

                    End If
                Else
                    '複数のオブジェクトが選択されている場合

                    '選択されているオブジェクトが前回のものと変わっている場合
                    If mObjectCommon.SelectedObjectClassChanged(OldClassArray) Then

                        DrawAutoShape(Nothing)
                    ElseIf Not IsCursorOnHandlePos() Then

                        DrawAutoShape(Nothing)
                    Else
                        '描画しない
                    End If

                    ' With several objects selected, a press always prepares a move of the whole
                    ' group.
                    FlagObjectMoveReady = True
                End If

                ' Format buttons are refreshed at the end of every left-press path that reaches
                ' here.
                ToolBarFormatButtonsEnabledChange()


            ElseIf Button = System.Windows.Forms.MouseButtons.Right Then
                'マウス右クリックの場合   

                ChangeTextBoxSelectedModeToMove(True)
                ' A right press first returns text boxes to Move mode, then hit-tests exactly like
                ' a left press, so the context menu reflects the object under the cursor.
                ObjectSelect2 = mObjectCommon.IsObjectSelected(ExMamezu, 1, Shift, X, Y, 0, 0, Index)

                If ObjectSelect2 = mObjectCommon.EnumObjectSelect.mm_NonObject Then
                    YokoText.Visible = False
                End If


                ' The z-order buttons and the polygon vertex-edit reset follow the same rules as
                ' the left-press path.
                ToolbarZorderButtonEnabledChange()

                If mObjectCommon.SelectedObjectClassNotIncludeClass(mObjectCommon.EnumObjectSelect.mm_Polygon) Or GetUbound(SelectedObjectClass, 1) > 0 Then
                    mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
                    mPolygonObject.m_PolygonIndex = -1
                End If

                SetPicButtonColor()
                DrawAutoShape(Nothing)


                ' FlagMenuWhereFrom records that the menu about to open belongs to ExMamezu.
                FlagMenuWhereFrom = MenuWhereFrom.mm_FromExMamezu

                If (mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_TateTextBox) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_LineBalloon)) Then

                    ' Delete is disabled while a text-bearing selection is in input mode.
                    If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                        mnuObjectDelete.Enabled = False
                    Else
                        mnuObjectDelete.Enabled = True
                    End If

                Else
                    mnuObjectDelete.Enabled = True
                End If


                If (mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_Polygon)) And GetUbound(SelectedObjectClass, 1) = 0 Then

                    ' The vertex menu item is shown only when exactly one object is selected and
                    ' it is a polygon.
                    mnuVertex.Visible = True
                Else
                    mnuVertex.Visible = False
                End If


                If (mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_TateTextBox) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_LineBalloon)) And GetUbound(SelectedObjectClass, 1) = 0 Then
                    'テキストボックスオブジェクトを選択し右クリックした場合

                    mnuAddTextBox.Text = "テキストの編集"
                    ' A single text box or line balloon always gets the edit-text label.
                    mnuAddTextBox.Enabled = True
                    mnuAddTextBox.Visible = True
                    ToolStripMenuItem19.Visible = True
                ElseIf (mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_Brackets) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_CurlyBrace) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_Ellipse) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_LeftBracket) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_Rect)) And GetUbound(SelectedObjectClass, 1) = 0 Then


                    ' A single ellipse, rectangle or bracket shape is forced into Move mode, and
                    ' the menu label switches between edit and add according to FlagTextBoxShow.
                    mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move

                    objA = mObjectCommon.GetSelectedObjectClass(1, 0)

                    If objA.FlagTextBoxShow Then
                        mnuAddTextBox.Text = "テキストの編集"
                    Else
                        mnuAddTextBox.Text = "テキストの追加"
                    End If
                    objA = Nothing

                    mnuAddTextBox.Enabled = True
                    mnuAddTextBox.Visible = True
                    ToolStripMenuItem19.Visible = True
                Else

                    ' For any other selection the add/edit text item and ToolStripMenuItem19 are
                    ' hidden and cleared.
                    mnuAddTextBox.Text = String.Empty
                    mnuAddTextBox.Enabled = False

                    mnuAddTextBox.Visible = False

                    ToolStripMenuItem19.Visible = False


                End If

                ' On this path object paste is always disabled and object copy enabled.
                mnuObjectPaste.Enabled = False
                mnuObjectCopy.Enabled = True

                'これらの判定はMouseDownイベントの時には正確な判定が出来ない。　2003.10.27
                If GetUbound(SelectedObjectClass, 1) = -1 Then
                    'オブジェクトが選択されていない場合

                    ToolBarFormatButtonsEnabledChange()

                    ' When emMamezuShowArray is False, most mnuMamezuEdit2 items are disabled and
                    ' only items 7 and 11 stay enabled; the clipboard and position checks below
                    ' then override items 7, 8, 9 and 11.
                    If Not emMamezuShowArray Then
                        'マウスの右クリックされた所に豆図が無い場合

                        mnuMamezuEdit2(2).Enabled = False
                        mnuMamezuEdit2(4).Enabled = False
                        mnuMamezuEdit2(5).Enabled = False
                        mnuMamezuEdit2(7).Enabled = True
                        mnuMamezuEdit2(8).Enabled = False
                        mnuMamezuEdit2(11).Enabled = True
                        mnuMamezuEdit2(14).Enabled = False
                        mnuMamezuEdit2(15).Enabled = False
                        mnuMamezuEdit2(16).Enabled = False
                        mnuMamezuEdit2(17).Enabled = False
                        mnuMamezuEdit2(18).Enabled = False

                    Else
                        mnuMamezuEdit2(2).Enabled = True
                        mnuMamezuEdit2(4).Enabled = True
                        mnuMamezuEdit2(5).Enabled = True
                        mnuMamezuEdit2(7).Enabled = True
                        mnuMamezuEdit2(8).Enabled = True
                        mnuMamezuEdit2(11).Enabled = True
                        mnuMamezuEdit2(14).Enabled = True
                        mnuMamezuEdit2(15).Enabled = True
                        mnuMamezuEdit2(16).Enabled = True
                        mnuMamezuEdit2(17).Enabled = True
                        mnuMamezuEdit2(18).Enabled = True

                    End If

                    ' Item 7 finally depends only on ClipBoardDataExists, whatever the branch
                    ' above set.
                    If ClipBoardDataExists() Then
                        '貼り付け可能の場合
                        mnuMamezuEdit2(7).Enabled = True
                    Else
                        mnuMamezuEdit2(7).Enabled = False
                    End If

                    ' Item 8 finally depends only on tmMamezuCopyInfo.HasInfo.
                    If tmMamezuCopyInfo.HasInfo Then
                        mnuMamezuEdit2(8).Enabled = True
                    Else
                        mnuMamezuEdit2(8).Enabled = False
                    End If

                    ' Item 9 needs both a non-empty emMamezuPicArray and a PastedObject.
                    If emMamezuPicArray <> String.Empty Then

                        If Not PastedObject Is Nothing Then
                            'オブジェクトのコピーがある場合
                            mnuMamezuEdit2(9).Enabled = True
                        Else
                            mnuMamezuEdit2(9).Enabled = False
                        End If
                    Else
                        mnuMamezuEdit2(9).Enabled = False
                    End If

                    ' Item 11 is disabled for the first position. Otherwise it follows the
                    ' previous entry: emPicNum 3 checks MamezuShowArray(2).
                    If emPicNum = 1 Then
                        'アルバムの先頭に表示されている場合
                        mnuMamezuEdit2(11).Enabled = False
                    Else
                        If cAlbumMamezuArray.MamezuShowArray(emPicNum - 1) Then
                            mnuMamezuEdit2(11).Enabled = True
                        Else
                            mnuMamezuEdit2(11).Enabled = False
                        End If
                    End If

                    ' The background-board setting is enabled only when MamezuBKBoardExists
                    ' returns True.
                    mnuMamezuBKBoardSetting.Enabled = MamezuBKBoardExists()

                    ' The context menu is assigned during MouseDown, so the menu the control shows
                    ' for this right-click is mnuMamezu2 when nothing is selected and
                    ' mnuObjectPopUp otherwise.
                    ExMamezu.ContextMenuStrip = mnuMamezu2

                    'セレクト表示枠の右クリックメニュー
                Else
                    ExMamezu.ContextMenuStrip = mnuObjectPopUp

                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblNoMamezu_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblNoMamezu.MouseMove
        ' The hint tooltip is set again on every mouse move over the label.
        ToolTip1.SetToolTip(lblNoMamezu, "豆図の挿入/編集は、本欄上にて右クリック!")
    End Sub
    Private Sub lblNoMamezu_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNoMamezu.Leave
        ToolTip1.SetToolTip(lblNoMamezu, String.Empty)
    End Sub
    Private Sub ExMamezu_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExMamezu.MouseHover

    End Sub

    ''' <summary>
    ''' Leaving ExMamezu clears the label's tooltip.
    ''' </summary>
    Private Sub ExMamezu_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExMamezu.MouseLeave

        ToolTip1.SetToolTip(lblNoMamezu, String.Empty)

    End Sub
    ''' <summary>
    ''' Returns True only for the pole, lead and added-line draw classes. When one of these tools is
    ''' armed, an ExMamezu press exits early without selecting or drawing anything.
    ''' </summary>
    Private Function IsOnlyPicViewObject() As Boolean
        If DrawObjectClass = EnumObjectSelect.mm_Pole Or DrawObjectClass = EnumObjectSelect.mm_Lead Or DrawObjectClass = EnumObjectSelect.mm_AddLine Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
End Namespace
