' Handles the mouse on the photo picture box by testing modes in a fixed priority and leaving at
' the first one that claims the event: the point-taking tools, then the trimming frame and the
' selecting drag box, then autoshape drawing, selection, moving, rotating and copying. A press
' records the press point and sets "ready" or "draw" flags. A move reads those flags, sets the
' cursor and stores OldX/OldY (and OldX2/OldY2) before repainting the outline. A release commits
' the work and clears the flags. The point tools keep their points divided by PageScale and add
' the scroll position, divided by PageScale, only when the object is registered; the right button
' picks the context menu from the selection, and one menu handler copies the drawn dimensions to
' the clipboard as a bitmap.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ' The mouse on the photo (PicView). The autoshapes are drawn, selected, moved and copied as
    ' on the inset figure (ExMamezu_MouseDown/Move/Up) but on page 0, whose origin lies at
    ' (-HScrollValue, -VScrollvalue) in the picture box. The photo also takes the points of the
    ' measurement tools (dimension, survey pole, red-white scale, lead line, added line), the
    ' rectangle to trim and the drag box that selects autoshapes.

    ''' <summary>
    ''' A point given on the photo, kept as the picture-box position divided by the zoom
    ''' (PageScale), as the measuring code and PicView_Paint read it back through GetScaleX/Y; the
    ''' scroll position is added when the object is made.
    ''' </summary>
    Private Function PicViewPointX(ByVal X As Single) As Single
        ' The zoom is undone by dividing: at PageScale 1.5, a press at X = 300 is stored as 200.
        ' The division is in Single, so a PageScale of 0 gives Infinity instead of throwing.
        Return X / PageScale
    End Function
    ''' <summary>
    ''' Same conversion for Y; both axes use the one PageScale, so the zoom is uniform.
    ''' </summary>
    Private Function PicViewPointY(ByVal Y As Single) As Single
        Return Y / PageScale
    End Function

    ''' <summary>
    ''' True when the pointer is on a handle of the selected objects.
    ''' </summary>
    Private Function IsCursorOnHandlePos() As Boolean
        ' An upper bound of -1 on the second dimension of SelectedObjectClass means nothing is
        ' selected, so IsHandlePosNone is asked only when there is a selection.
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) < 0 Then Return False
        Return Not IsHandlePosNone()
    End Function

    ''' <summary>
    ''' Each mode block ends with Exit Sub, so the order of the blocks is the priority: an active
    ''' measuring or lead tool takes the press even when the pointer is over a selected autoshape.
    ''' Exceptions are caught and dropped, so a failure partway leaves in place whatever flags were
    ''' already set.
    ''' </summary>
    Private Sub PicView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseDown
        Dim Button As MouseButtons = e.Button
        Dim Shift As Keys = System.Windows.Forms.Control.ModifierKeys
        Dim X As Single = e.X
        Dim Y As Single = e.Y
        Dim Index As Integer
        Dim ObjectSelect2 As mObjectCommon.EnumObjectSelect
        Dim objA As Object

        Try
            PanelPenBrushVisibleFalse()
            PanelFontColorVisibleFalse()
            ' m_KeyValues keeps the modifier keys of this press; OldX/OldY start at the press
            ' point so the first repaint draws from there.
            m_KeyValues = Shift
            OldX = X
            OldY = Y

            ' Coming from the inset figure, its selection is dropped first.
            If SelectedPict Is ExMamezu Then
                ChangeTextBoxSelectedModeToMove(True)
                EraseSelectedObjectClass()
                DrawAutoShape(Nothing)
            End If
            ' SelectedPict decides, on the next press, whether the inset figure's selection must
            ' be dropped. The shared text box YokoText is moved onto the photo, and the photo
            ' takes keyboard focus.
            SelectedPict = PicView
            cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
            YokoText.Parent = PicView
            PicView.Select()
            FlagMenuWhereFrom = MenuWhereFrom.mm_FromPicView
            ' The menu is cleared on every press and only the right-button branches below set one,
            ' so a left press never leaves an earlier menu attached.
            PicView.ContextMenuStrip = Nothing

            ' ---- the points of the measurement tools ----
            If emFlagLeadStringAngleMode Then
                ' In this mode any button ends the press, but only the left one records a point;
                ' the modes below never see it.
                If Button = MouseButtons.Left Then LeadStringAnglePointDown(X, Y)
                Exit Sub
            End If
            If emFlagLeadStringPointMode Then
                If Button = MouseButtons.Left Then LeadStringPointDown(X, Y)
                Exit Sub
            End If
            ' The button is passed on because a right click ends the point list (see
            ' MeasurePointDown).
            If FlagMeasureDrawMode Then
                MeasurePointDown(Button, X, Y)
                Exit Sub
            End If
            ' The same holds for the joined scales: left adds a point, right finishes.
            If FlagPoleLinkDrawMode Then
                PoleLinkPointDown(Button, X, Y)
                Exit Sub
            End If
            ' Only the pole, lead and added line are taken on the press; every other drawing class
            ' falls through to the autoshape code below.
            If mObjectCommon.FlagObjectDraw Then
                Select Case mObjectCommon.DrawObjectClass
                    Case mObjectCommon.EnumObjectSelect.mm_Pole
                        PolePointDown(Button, X, Y)
                        Exit Sub
                    Case mObjectCommon.EnumObjectSelect.mm_Lead
                        LeadPointDown(Button, X, Y)
                        Exit Sub
                    Case mObjectCommon.EnumObjectSelect.mm_AddLine
                        AddLinePointDown(Button, X, Y)
                        Exit Sub
                End Select
            End If

            ' ---- the trimming rectangle and the selecting drag box ----
            If Button = MouseButtons.Left And Not mObjectCommon.FlagObjectDraw Then
                ' First drag of a trimming frame: the press point is the fixed corner,
                ' FlagTrimDraw lets MouseMove draw the outline, and MouseUp registers the frame.
                If FlagTrimDrawStart And Not FlagTrimShown Then
                    mObjectCommon.m_MouseDownX = X
                    mObjectCommon.m_MouseDownY = Y
                    FlagTrimDraw = True
                    Exit Sub
                End If
                ' With a frame shown, only a press inside it (mm_InRect) prepares a move; a press
                ' on its handles or outside it falls through to the select tool and the
                ' autoshapes.
                If FlagTrimShown Then
                    CursorInTrimRect(X, Y)
                    If TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_InRect Then
                        mObjectCommon.m_MouseDownX = X
                        mObjectCommon.m_MouseDownY = Y
                        FlagTrimMoveReady = True
                        Exit Sub
                    End If
                End If
                ' With the select tool on, the current selection is erased and a drag box starts
                ' at the press point; MouseMove draws it and MouseUp turns it into a selection.
                If オブジェクトを選択ToolStripButton2.Checked Then
                    mObjectCommon.m_MouseDownX = X
                    mObjectCommon.m_MouseDownY = Y
                    EraseSelectedObjectClass()
                    DrawAutoShape(Nothing)
                    FlagDragUpSelectDraw = True
                    Exit Sub
                End If
            End If

            ' ---- autoshapes ----
            FlagEllipseDraw = False
            ' Measure-tool state is cleared for every press that reaches the autoshapes.
            emMeasureTool = mCommentInfo.EnumMeasureTool.MM_None

            ' A non-left press while drawing is ignored, so the draw mode survives it.
            If Button <> MouseButtons.Left Then
                If mObjectCommon.FlagObjectDraw Then Exit Sub
            ElseIf (mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon And mObjectCommon.FlagObjectDraw) AndAlso mPolygonObject.m_PolygonIndex > -1 Then
                ' The next vertex of the polygon being drawn is taken on release.
                mObjectCommon.m_MouseDownX = X
                mObjectCommon.m_MouseDownY = Y
                Exit Sub
            End If

            ' Move and copy state from the last gesture is cleared. The press point is stored for
            ' MouseMove's 4 x 4 copy threshold.
            FlagObjectMove = False
            FlagObjectMoveReady = False
            FlagObjectCopy = False
            FlagObjectCopyReady = False
            mYokoTextBoxObject.FlagCtrlMove = False
            mLineBalloonObject.FlagLineBalloonReversed1 = False
            mLineBalloonObject.FlagLineBalloonReversed2 = False
            mObjectCommon.m_MouseDownX = X
            mObjectCommon.m_MouseDownY = Y

            If Button = MouseButtons.Left Then
                ' The ellipse rectangle collapses to the press point, so the rubber band grows
                ' from a box of zero size.
                If mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
                    mRectObject.RectLeft = X
                    mRectObject.RectTop = Y
                    mRectObject.RectRight = X
                    mRectObject.RectBottom = Y
                End If

                If mObjectCommon.FlagObjectDraw Then
                    '新しいオブジェクト描画
                    mObjectCommon.InitialSettingForObjectDraw(0, mObjectCommon.DrawObjectClass, X, Y)
                    ' A new shape gets its attributes and the toolbar states before its first
                    ' outline is drawn.
                    SetDrawObjectAttri()
                    ToolbarZorderButtonEnabledChange()
                    ToolBarFormatButtonsEnabledChange()
                    DrawAutoShape(Nothing)
                    ' Drawing is not a move, so a leftover move-ready flag is cleared.
                    FlagObjectMoveReady = False
                    ' Shapes other than polygons seed OldX2/OldY2 and draw their first outline at
                    ' once. A False result from DrawObjectBorderLine erases the selection and
                    ' leaves draw mode.
                    If Not mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                        mObjectCommon.m_MouseDownX = X
                        mObjectCommon.m_MouseDownY = Y
                        OldX2 = X
                        OldY2 = Y
                        If Not mObjectDraw.DrawObjectBorderLine(PicView, 0, Shift, X, Y, -HScrollValue, -VScrollvalue) Then
                            EraseSelectedObjectClass()
                            ResetObjectDrawMode(True)
                            Exit Sub
                        End If
                    Else
                        ' A freehand polyline gets a pen cursor, which MouseMove shows while the
                        ' button is held and MouseUp destroys.
                        If mObjectCommon.m_FreeFormType = mPolygonObject.EnumFreeFormType.mm_PolyLine AndAlso mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand Then
                            cCustomCursor.m_PenCursor = cCustomCursor.CreatePenCursor(cCustomCursor.m_PencurPtr)
                        End If
                        ' A polygon only records its first point here; vertices are counted on
                        ' release through m_PolygonIndex.
                        mPolygonObject.m_AddPolygonPoint.x = X
                        mPolygonObject.m_AddPolygonPoint.y = Y
                    End If
                    ' A drawing press exits here, so it never also hit-tests existing shapes.
                    Exit Sub
                End If

                ' Ctrl on a selection that the pointer moves makes the drag a copy.
                If GetUbound(SelectedObjectClass, 1) >= 0 AndAlso PicView.Cursor Is Cursors.SizeAll AndAlso (Shift And Keys.Control) <> 0 Then
                    ' This check runs before IsObjectSelected, so the existing selection is copied
                    ' as it stands. The SizeAll cursor, set during the last move, shows that the
                    ' pointer was over that selection.
                    PicView.Cursor = cPublicVar.DragCopyCursor
                    mYokoTextBoxObject.FlagCtrlMove = True
                    FlagObjectCopyReady = True
                    ChangeTextBoxSelectedModeToMove(False)
                    DrawAutoShape(Nothing)
                    Exit Sub
                End If

                AddYokoTextToClass()
                ' The hit test returns the class of the shape under the point, or mm_NonObject for
                ' none. The code after it reads SelectedObjectClass as the selection, and Index is
                ' handed to the rotation-centre setters.
                ObjectSelect2 = mObjectCommon.IsObjectSelected(PicView, 0, Shift, X, Y, -HScrollValue, -VScrollvalue, Index)

                ' The rotation flags are reset on every press and set only for the rotate handle
                ' of an ellipse, rectangle or polygon. MouseMove turns them into
                ' m_IncrementRotateAngle and MouseUp clears them. Any other class pressed on the
                ' rotate handle rotates nothing.
                FlagRotateEllipse = False
                FlagRotateRect = False
                FlagRotatePolygon = False
                If mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_RotateHandle Then
                    Select Case ObjectSelect2
                        Case mObjectCommon.EnumObjectSelect.mm_Ellipse
                            SetCenterPTForRotateEllipse(0, Index)
                            FlagRotateEllipse = True
                        Case mObjectCommon.EnumObjectSelect.mm_Rect
                            SetCenterPTForRotateRect(0, Index)
                            FlagRotateRect = True
                        Case mObjectCommon.EnumObjectSelect.mm_Polygon
                            SetCenterPTForRotatePolygon(0, Index)
                            FlagRotatePolygon = True
                    End Select
                End If

                ' A press on empty photo hides the shared text box.
                If ObjectSelect2 = mObjectCommon.EnumObjectSelect.mm_NonObject Then
                    YokoText.Visible = False
                End If
                ' Only a single selected polygon keeps its vertex-editing state. Any other
                ' selection returns the polygon move mode to all points, with no current vertex
                ' (-1).
                If (mObjectCommon.SelectedObjectClassNotIncludeClass(mObjectCommon.EnumObjectSelect.mm_Polygon)) Or GetUbound(SelectedObjectClass, 1) > 0 Then
                    mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
                    mPolygonObject.m_PolygonIndex = -1
                End If

                SetPicButtonColor()
                ToolbarZorderButtonEnabledChange()

                ' A Ctrl press that selected something also readies a copy; unlike the check
                ' above, this one comes after the hit test.
                If GetUbound(SelectedObjectClass, 1) >= 0 AndAlso (Shift And Keys.Control) <> 0 Then
                    PicView.Cursor = cPublicVar.DragCopyCursor
                    mYokoTextBoxObject.FlagCtrlMove = True
                    FlagObjectCopyReady = True
                    ChangeTextBoxSelectedModeToMove(False)
                    DrawAutoShape(Nothing)
                    Exit Sub
                End If

                If GetUbound(SelectedObjectClass, 1) = 0 Then
                    ' One object: text holders move only while their text is not being typed.
                    objA = mObjectCommon.GetSelectedObjectClass(0, 0)
                    ' The class code in SelectedObjectClass(0, 0) picks the rule. No object does
                    ' nothing. Text holders, and shapes that show text, become movable only in
                    ' move mode. Every other class is always movable.
                    Select Case CType(SelectedObjectClass(0, 0), mObjectCommon.EnumObjectSelect)
                        Case mObjectCommon.EnumObjectSelect.mm_NonObject
                        Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox, mObjectCommon.EnumObjectSelect.mm_TateTextBox, _
                             mObjectCommon.EnumObjectSelect.mm_LineBalloon
                            If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then FlagObjectMoveReady = True
                        Case mObjectCommon.EnumObjectSelect.mm_Ellipse, mObjectCommon.EnumObjectSelect.mm_Rect, _
                             mObjectCommon.EnumObjectSelect.mm_Brackets, mObjectCommon.EnumObjectSelect.mm_CurlyBrace, _
                             mObjectCommon.EnumObjectSelect.mm_LeftBracket
                            ' objA is late-bound and FlagTextBoxShow is read only when objA
                            ' exists, so a missing object makes the shape movable.
                            If objA IsNot Nothing AndAlso objA.FlagTextBoxShow Then
                                If TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move Then FlagObjectMoveReady = True
                            Else
                                FlagObjectMoveReady = True
                            End If
                        Case Else
                            FlagObjectMoveReady = True
                    End Select
                    objA = Nothing
                ElseIf GetUbound(SelectedObjectClass, 1) > 0 Then
                    ' Two or more objects always move together, and the typing state is not
                    ' checked.
                    FlagObjectMoveReady = True
                End If
                DrawAutoShape(Nothing)
                ToolBarFormatButtonsEnabledChange()

            ElseIf Button = MouseButtons.Right Then
                ChangeTextBoxSelectedModeToMove(True)

                ' Inside a trimming frame the frame's menu opens.
                If FlagTrimShown Then
                    ' CursorInTrimRect sets TrimRectHandlePos. A right click inside the frame or
                    ' on any of its handles opens the frame's menu.
                    CursorInTrimRect(X, Y)
                    If TrimRectHandlePos <> mRectObject.EnumRectHandlePos.mm_None Then
                        PicView.ContextMenuStrip = mnuTrimPopup
                        Exit Sub
                    End If
                End If
                ' A polygon or lasso trimming outline takes every right click, wherever the
                ' pointer is.
                If FlagTrimPolygonShown Or FlagTrimLassoShown Then
                    PicView.ContextMenuStrip = mnuTrimPolygonPopUp
                    Exit Sub
                End If

                ' A right click also hit-tests under the pointer, so the menu chosen below fits
                ' the object clicked.
                ObjectSelect2 = mObjectCommon.IsObjectSelected(PicView, 0, Shift, X, Y, -HScrollValue, -VScrollvalue, Index)
                If ObjectSelect2 = mObjectCommon.EnumObjectSelect.mm_NonObject Then
                    YokoText.Visible = False
                End If
                ToolbarZorderButtonEnabledChange()
                If mObjectCommon.SelectedObjectClassNotIncludeClass(mObjectCommon.EnumObjectSelect.mm_Polygon) Or GetUbound(SelectedObjectClass, 1) > 0 Then
                    mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
                    mPolygonObject.m_PolygonIndex = -1
                End If
                SetPicButtonColor()
                DrawAutoShape(Nothing)

                If GetUbound(SelectedObjectClass, 1) = -1 Then
                    ' Nothing under the pointer: the photo's own menu.
                    ToolBarFormatButtonsEnabledChange()
                    ' The menu title drops the first five characters of the picture entry, so
                    ' "abcdeIMG1.jpg" gives "IMG1.jpg". An entry of five characters or fewer gets
                    ' the fixed label. So does Nothing, which Visual Basic treats as equal to
                    ' String.Empty; AndAlso then skips reading its Length.
                    If cPublicVar.PicArray(emPicNum) <> String.Empty AndAlso cPublicVar.PicArray(emPicNum).Length > 5 Then
                        mnuFileName.Text = cPublicVar.PicArray(emPicNum).Substring(5)
                    Else
                        mnuFileName.Text = "写真名"
                    End If
                    ' The paste entries follow the clipboard and the held PastedObject.
                    mnuPicturePaste.Enabled = cAlbum1.ClipBoardDataExists()
                    mnuPicObjectPaste.Enabled = (PastedObject IsNot Nothing)
                    PicView.ContextMenuStrip = mnuPicEditShortCut
                ElseIf mObjectCommon.IsBKBoardSelected() Then
                    ' The background board has its own menu, ahead of every other selection; a
                    ' lone added line gets the added-line menu.
                    PicView.ContextMenuStrip = mnuBKBoard
                ElseIf GetUbound(SelectedObjectClass, 1) = 0 AndAlso mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_AddLine) Then
                    PicView.ContextMenuStrip = mnuAddLine
                Else
                    ' Delete is off while a selected text holder is in input mode, so the menu
                    ' cannot delete a box that is being typed in.
                    If (mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_TateTextBox) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_LineBalloon)) _
                        AndAlso TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                        mnuObjectDelete.Enabled = False
                    Else
                        mnuObjectDelete.Enabled = True
                    End If
                    ' Vertex editing is offered only when exactly one polygon is selected.
                    mnuVertex.Visible = mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_Polygon) And GetUbound(SelectedObjectClass, 1) = 0
                    ' With one text holder alone, the text entry edits its text.
                    If (mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_TateTextBox) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_LineBalloon)) And GetUbound(SelectedObjectClass, 1) = 0 Then
                        mnuAddTextBox.Text = "テキストの編集"
                        mnuAddTextBox.Enabled = True
                        mnuAddTextBox.Visible = True
                        ToolStripMenuItem19.Visible = True
                    ElseIf (mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_Brackets) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_CurlyBrace) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_Ellipse) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_LeftBracket) Or mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_Rect)) And GetUbound(SelectedObjectClass, 1) = 0 Then
                        ' With one shape that can carry text, the text box is forced into move
                        ' mode, and the entry reads "edit" or "add" according to FlagTextBoxShow.
                        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                        objA = mObjectCommon.GetSelectedObjectClass(0, 0)
                        If objA IsNot Nothing AndAlso objA.FlagTextBoxShow Then
                            mnuAddTextBox.Text = "テキストの編集"
                        Else
                            mnuAddTextBox.Text = "テキストの追加"
                        End If
                        objA = Nothing
                        mnuAddTextBox.Enabled = True
                        mnuAddTextBox.Visible = True
                        ToolStripMenuItem19.Visible = True
                    Else
                        ' Any other selection, including several objects, hides the text entry and
                        ' ToolStripMenuItem19.
                        mnuAddTextBox.Text = String.Empty
                        mnuAddTextBox.Enabled = False
                        mnuAddTextBox.Visible = False
                        ToolStripMenuItem19.Visible = False
                    End If
                    ' Only a selection made of dimensions can be copied as a dimension picture.
                    mnuMeasureCopy.Visible = IsAllMeasureObject(0)
                    ' In the object menu, object paste is always off and copy is always on.
                    mnuObjectPaste.Enabled = False
                    mnuObjectCopy.Enabled = True
                    PicView.ContextMenuStrip = mnuObjectPopUp
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks the modes in the same order as MouseDown and exits at the first that applies. The
    ''' OldX/OldY written here are the positions PicView_Paint draws from.
    ''' </summary>
    Private Sub PicView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseMove
        Dim X As Single = e.X
        Dim Y As Single = e.Y
        Dim Button As MouseButtons = e.Button
        Dim KeyCode As Keys = System.Windows.Forms.Control.ModifierKeys
        Dim RetC As cAPIFunctions.RECTEx

        Try
            ' m_KeyValues follows the keys during the drag, not only at the press.
            m_KeyValues = KeyCode

            ' The point-taking tools show a crosshair and their points (PicView_Paint).
            If emFlagLeadStringAngleMode Or emFlagLeadStringPointMode Or FlagMeasureDrawMode Or FlagPoleLinkDrawMode _
                Or (mObjectCommon.FlagObjectDraw And (mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Lead Or _
                     mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_AddLine)) Then
                ' Lead, added line and the point tools need only the pointer position: OldX/OldY
                ' are stored and the whole box is repainted on each move.
                PicView.Cursor = Cursors.Cross
                OldX = X
                OldY = Y
                PicView.Refresh()
                Exit Sub
            End If
            If mObjectCommon.FlagObjectDraw And mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Pole Then
                PicView.Cursor = Cursors.Cross
                OldX = X
                OldY = Y
                ' After the first pole point, DrawObjectBorderLine draws the rubber line to the
                ' pointer; before that point, a plain repaint is done.
                If mPoleObject.m_FlagPole1 Then
                    mObjectDraw.DrawObjectBorderLine(PicView, 0, KeyCode, X, Y, -HScrollValue, -VScrollvalue)
                Else
                    PicView.Refresh()
                End If
                Exit Sub
            End If

            ' ---- trimming rectangle and selecting drag box ----
            If FlagTrimDraw Then
                ' The trimming outline follows only a held left button; any other move in this
                ' mode does nothing.
                If Button = MouseButtons.Left Then DrawTrimBorderLine(KeyCode, X, Y)
                Exit Sub
            End If
            If FlagTrimMoveReady Then
                If Button = MouseButtons.Left Then
                    ' The first left drag turns move-ready into a move. A press and release
                    ' without movement therefore leaves FlagTrimMove False, and MouseUp does not
                    ' shift the frame.
                    FlagTrimMove = True
                    TrimDrawMoveLine(KeyCode, X, Y)
                End If
                Exit Sub
            End If
            If FlagDragUpSelectDraw Then
                If Button = MouseButtons.Left Then DrawDragUpBorderLine(KeyCode, X, Y)
                Exit Sub
            End If
            ' When hovering over a shown frame with no button held, CursorInTrimRect updates the
            ' handle position. While the pointer is on the frame, the autoshape cursor logic below
            ' is skipped.
            If FlagTrimShown And Button = MouseButtons.None And Not mObjectCommon.FlagObjectDraw Then
                CursorInTrimRect(X, Y)
                If TrimRectHandlePos <> mRectObject.EnumRectHandlePos.mm_None Then Exit Sub
            End If
            ' Until the first frame is drawn, the photo shows a crosshair.
            If FlagTrimDrawStart And Not FlagTrimShown Then
                PicView.Cursor = Cursors.Cross
                Exit Sub
            End If

            ' ---- autoshapes ----
            If GetSelectedIndex() = 1 Then
                ' A GetSelectedIndex() of 1 means the inset figure is the active surface (index 0
                ' is the photo, as in mnuMeasureCopy_Click), so the photo only sets its cursor.
                PicView.Cursor = If(mObjectCommon.FlagObjectDraw AndAlso mObjectCommon.DrawObjectClass <> mObjectCommon.EnumObjectSelect.mm_NonObject, Cursors.Cross, Cursors.Default)
                Exit Sub
            End If

            ' Hover hit-testing of the selection runs only when nothing is being drawn, readied or
            ' moved and no Ctrl drag is pending. It sets the cursor that the next press reads,
            ' such as SizeAll before a Ctrl copy.
            If FlagObjectMoveReady = False And mObjectCommon.FlagObjectDraw = False And FlagObjectMove = False Then
                If mYokoTextBoxObject.FlagCtrlMove = False Then
                    mObjectCommon.CursorInSelectedObject(PicView, 0, KeyCode, X, Y, -HScrollValue, -VScrollvalue)
                End If
            End If

            If Button = MouseButtons.Left Then
                If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                    ' During a Ctrl drag the key is read on every move. Holding Ctrl readies a
                    ' copy; letting it go switches to a move with the SizeAll cursor.
                    If mYokoTextBoxObject.FlagCtrlMove = True Then
                        If (KeyCode And Keys.Control) <> 0 Then
                            PicView.Cursor = cPublicVar.DragCopyCursor
                            FlagObjectCopyReady = True
                        Else
                            PicView.Cursor = Cursors.SizeAll
                            FlagObjectMoveReady = True
                        End If
                    End If
                End If
                ' A copy starts once the pointer leaves a 4 x 4 box around the press point.
                cAPIFunctions.SetRect(RetC, m_MouseDownX - 2, m_MouseDownY - 2, m_MouseDownX + 2, m_MouseDownY + 2)
                ' Example: with a press at (100, 50), the box runs from (98, 48) to (102, 52). At
                ' (105, 50) PtInRect returns 0 and the copy begins, with OldX/OldY giving where
                ' PicView_Paint draws it.
                If FlagObjectCopyReady = True Then
                    If cAPIFunctions.PtInRect(RetC, X, Y) = 0 AndAlso cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                        FlagObjectCopy = True
                        OldX = X
                        OldY = Y
                        PicView.Refresh()
                        Exit Sub
                    End If
                End If
                ' A move starts on the first left drag of a readied selection. When no handle is
                ' under the pointer, the handle is looked up again first.
                If FlagObjectMoveReady = True AndAlso cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                    If IsHandlePosNone() Then
                        mObjectCommon.CursorInSelectedObject(PicView, 0, KeyCode, X, Y, -HScrollValue, -VScrollvalue)
                    End If
                    FlagObjectMove = True
                    If FlagRotateEllipse = True Then
                        ' The rotation is kept as the change from the press-time angle: if the
                        ' press-time rotation is 30 and GetRotateAngle now returns 75, the
                        ' increment is 45.
                        m_IncrementRotateAngle = mEllipseObject.GetRotateAngle(X, Y, EllipseCenterPT, KeyCode) - OldEllipseRotation
                    ElseIf FlagRotateRect = True Then
                        m_IncrementRotateAngle = mEllipseObject.GetRotateAngle(X, Y, RectCenterPT, KeyCode) - OldRectRotation
                    ElseIf FlagRotatePolygon = True Then
                        m_IncrementRotateAngle = mEllipseObject.GetRotateAngle(X, Y, PolygonCenterPT, KeyCode) - OldPolygonRotation
                    End If
                    ' PicView_Paint draws the moved outline at OldX, OldY.
                    OldX = X
                    OldY = Y
                    PicView.Refresh()
                    Exit Sub
                End If
            End If

            ' While drawing, the cursor is a cross, or the pen cursor for a held freehand
            ' polyline. It is the default when no class is chosen.
            If mObjectCommon.FlagObjectDraw = True Then
                If mObjectCommon.DrawObjectClass <> mObjectCommon.EnumObjectSelect.mm_NonObject Then
                    If mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon AndAlso _
                        mObjectCommon.m_FreeFormType <> mPolygonObject.EnumFreeFormType.mm_Polygon AndAlso _
                        mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand Then
                        If Button = MouseButtons.Left AndAlso cCustomCursor.m_PenCursor IsNot Nothing Then
                            PicView.Cursor = cCustomCursor.m_PenCursor
                        Else
                            PicView.Cursor = Cursors.Cross
                        End If
                    Else
                        PicView.Cursor = Cursors.Cross
                    End If
                Else
                    PicView.Cursor = Cursors.Default
                End If

                If mObjectCommon.DrawObjectClass <> mObjectCommon.EnumObjectSelect.mm_Polygon Then
                    If Button = MouseButtons.Left Then
                        ' For shapes other than polygons, the rubber band follows only a held left
                        ' button. Both Old pairs take the pointer, and FlagEllipseDraw marks an
                        ' ellipse outline in progress.
                        OldX = X
                        OldY = Y
                        OldX2 = X
                        OldY2 = Y
                        If mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Ellipse Then FlagEllipseDraw = True
                        mObjectDraw.DrawObjectBorderLine(PicView, 0, KeyCode, X, Y, -HScrollValue, -VScrollvalue)
                    End If
                Else
                    ' Between polygon clicks (no button held), the segment from the last vertex is
                    ' previewed. The result, kept in FlagAddPointToPolygon, decides at release
                    ' whether the click adds a vertex.
                    If Button = MouseButtons.None Then
                        If mPolygonObject.m_PolygonIndex >= 0 Then
                            FlagAddPointToPolygon = mObjectDraw.DrawObjectBorderLine(PicView, 0, KeyCode, X, Y, -HScrollValue, -VScrollvalue)
                        End If
                    ElseIf Button = MouseButtons.Left Then
                        If mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand Then
                            ' A held left button on a freehand polyline traces the line with the
                            ' lasso routine, at the current zoom and scroll.
                            TrimDrawLassoBorderLine(PicView, X, Y, -HScrollValue, -VScrollvalue, PageScale)
                        End If
                    End If
                End If
            ElseIf cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
                ' With nothing selected and nothing being drawn, the cursor returns to the
                ' default.
                PicView.Cursor = Cursors.Default
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Commits what the press and the moves prepared, in the same order of modes. Every release
    ''' that gets past those modes then clears the move, copy and draw flags at the end.
    ''' </summary>
    Private Sub PicView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseUp
        Dim Button As MouseButtons = e.Button
        Dim KeyCode As Keys = System.Windows.Forms.Control.ModifierKeys
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        Try
            ReleasepHDC()
            ' FlagEllipseDraw ends with every release.
            FlagEllipseDraw = False

            ' The point-taking tools act on the press.
            If emFlagLeadStringAngleMode Or emFlagLeadStringPointMode Or FlagMeasureDrawMode Or FlagPoleLinkDrawMode Then Exit Sub
            If mObjectCommon.FlagObjectDraw AndAlso (mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Pole Or _
                mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Lead Or _
                mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_AddLine) Then Exit Sub

            ' ---- trimming rectangle and selecting drag box ----
            If FlagTrimDraw Then
                ' The flag ends for any button, but a frame is registered only on a left release.
                ' The scroll position is added to both corners: pressed at (10, 20) and released
                ' at (110, 80) with HScrollValue 50 and VScrollvalue 0, the corners become (60,
                ' 20) and (160, 80). FlagTrimShown is set only when IsRectEmpty reports 0.
                FlagTrimDraw = False
                If Button = MouseButtons.Left Then
                    RegTrimRect(m_MouseDownX + HScrollValue, m_MouseDownY + VScrollvalue, X + HScrollValue, Y + VScrollvalue)
                    FlagTrimShown = (cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) = 0)
                    PicView.Refresh()
                    TrimDrawSelectedLine()
                End If
                Exit Sub
            End If
            If FlagTrimMoveReady Then
                FlagTrimMoveReady = False
                If FlagTrimMove Then
                    FlagTrimMove = False
                    ' The frame moves by the drag, turned into picture pixels.
                    Dim bW, bH As Integer
                    GetPicSizeLong(bW, bH)
                    If bW > 0 Then
                        ' rX is the displayed picture width over its pixel width. An 800-pixel
                        ' picture shown 400 wide gives rX = 0.5, so a drag of 30 by -10 moves the
                        ' frame 60 by -20 pixels. The same ratio serves both axes, and the bW and
                        ' rX checks keep both divisions away from zero.
                        Dim rX As Single = CSng(cPublicVar.m_PicRect.intRight - cPublicVar.m_PicRect.intLeft) / bW
                        If rX > 0 Then
                            cAPIFunctions.OffsetRect(cPublicVar.m_TrimRect, CInt((X - m_MouseDownX) / rX), CInt((Y - m_MouseDownY) / rX))
                        End If
                    End If
                End If
                ' The frame is redrawn whether or not it moved.
                PicView.Refresh()
                TrimDrawSelectedLine()
                Exit Sub
            End If
            If FlagDragUpSelectDraw Then
                FlagDragUpSelectDraw = False
                ' The release point closes the drag box, and the autoshapes are selected from it.
                SetDragUpRect(X, Y)
                DragUpSelectAutoShape()
                DrawAutoShape(Nothing)
                ToolbarZorderButtonEnabledChange()
                ToolBarFormatButtonsEnabledChange()
                Exit Sub
            End If

            ' ---- autoshapes ----
            If Button <> MouseButtons.Left Then
                ' A non-left release while drawing keeps the draw mode; only the grouping button
                ' is refreshed.
                If mObjectCommon.FlagObjectDraw = True Then
                    SetGroupingButton()
                    Exit Sub
                End If
            End If

            If Button = MouseButtons.Left Then
                mYokoTextBoxObject.FlagCtrlMove = False
                ' If Ctrl is still held when a copy drag is released, the copy is made at the
                ' release point. If Ctrl was let go, the drag ends as a move of the original.
                If FlagObjectCopy = True Then
                    If (KeyCode And Keys.Control) <> 0 Then
                        FlagObjectCopy = False
                        FlagObjectCopyReady = False
                        mObjectCommon.FlagObjectDraw = False
                        FlagObjectMoveReady = False
                        FlagObjectMove = False
                        PicView.Cursor = Cursors.Default
                        CopyDrawClass(PicView, 0, PageScale, -HScrollValue, -VScrollvalue, X, Y)
                        SetGroupingButton()
                        Exit Sub
                    Else
                        FlagObjectMove = True
                    End If
                End If
            End If

            If mObjectCommon.FlagObjectDraw = True Then
                ' Polygon drawing does not end here. In click modes each release counts a vertex.
                ' The first one (index 0) is always registered, and later ones only when the last
                ' preview accepted the point. FlagObjectDraw stays True, so the next click
                ' continues the shape.
                If mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                    If mObjectCommon.m_FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Or _
                        mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypePolyLine Or _
                        mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeCurve Then
                        mPolygonObject.m_PolygonIndex = mPolygonObject.m_PolygonIndex + 1
                        If mPolygonObject.m_PolygonIndex = 0 Or FlagAddPointToPolygon = True Then
                            mObjectCommon.RegPolygonClass(PicView, 0, HScrollValue, VScrollvalue)
                        End If
                        If mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeCurve Then FlagVerifyPolyLineCurve = True
                        SetGroupingButton()
                        Exit Sub
                    ElseIf mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand Then
                        ' A freehand line ends with its single drag: the pen cursor is destroyed
                        ' and the traced points are handed to TrimLassoEnd.
                        PicView.Cursor = Cursors.Default
                        cCustomCursor.DestroyCursor(cCustomCursor.m_PencurPtr, cCustomCursor.m_PenCursor)
                        TrimLassoEnd()
                        SetGroupingButton()
                        Exit Sub
                    End If
                Else
                    ' For an ellipse, draw mode is turned off and the box repainted before
                    ' registration, so the rubber band is gone when the shape is stored.
                    If mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
                        mObjectCommon.FlagObjectDraw = False
                        PicView.Refresh()
                    End If
                    ' RegObjectClass receives the scroll offsets and stores the shape on page 0.
                    mObjectCommon.RegObjectClass(PicView, 0, HScrollValue, VScrollvalue)
                    lblKUHAKUVisibleFalse()
                    ToolbarZorderButtonEnabledChange()
                End If
                ToolBarFormatButtonsEnabledChange()
            ElseIf mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                ' A release outside draw mode, with the text box in input mode, redraws the object
                ' around its text box.
                ReDrawObjectWithTextBox(True)
            End If
            ' Every release that was not claimed above ends draw mode and move readiness here.
            mObjectCommon.FlagObjectDraw = False
            FlagObjectMoveReady = False
            ' A finished move is committed. A single selected polygon uses the polygon routines,
            ' moving all points or only the current vertex as m_PolygonMove says. Anything else is
            ' moved by RenewalClass with the release point. The rotation state ends with the move.
            If FlagObjectMove = True Then
                FlagObjectMove = False
                If Not (cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 And mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_Polygon)) Then
                    mObjectCommon.RenewalClass(PicView, 0, X, Y, HScrollValue, VScrollvalue)
                ElseIf mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
                    mObjectCommon.RenewalAllPointPolygonClass(PicView, 0, HScrollValue, VScrollvalue)
                Else
                    mObjectCommon.RenewalOnePointPolygonClass(PicView, 0, HScrollValue, VScrollvalue)
                End If
                m_IncrementRotateAngle = 0
                FlagRotateEllipse = False
                FlagRotateRect = False
                FlagRotatePolygon = False
            End If
            FlagObjectMove = False
            ' DrawObjectClass returns to none, so each drawing tool makes one shape per press and
            ' release, unless polygon drawing kept it above.
            mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_NonObject
            FlagObjectCopy = False
            FlagObjectCopyReady = False
            SetGroupingButton()
        Catch ex As Exception
        End Try
    End Sub

#Region "寸法・ポール・引き出し線・補助線の点指示"
    ''' <summary>
    ''' Dimension: left clicks give the measured points; a right click (or Esc) ends them, and
    ''' the next left click gives the position of the dimension line, which makes the dimension.
    ''' </summary>
    Private Sub MeasurePointDown(ByVal Button As MouseButtons, ByVal X As Single, ByVal Y As Single)
        ' While the point list is open, left clicks add points and a right click closes the list;
        ' either way, the branch exits.
        If FlagMeasurePointFCompleted = False Then
            If Button = MouseButtons.Left Then
                ' A negative count (a reset list) starts from zero. Each left click grows the
                ' array by one, so the third click gives MeasurePointNum 3 and fills
                ' MeasurePointF(2).
                If MeasurePointNum < 0 Then MeasurePointNum = 0
                MeasurePointNum = MeasurePointNum + 1
                ReDim Preserve MeasurePointF(MeasurePointNum - 1)
                MeasurePointF(MeasurePointNum - 1) = New PointF(PicViewPointX(X), PicViewPointY(Y))
                PicView.Refresh()
            ElseIf Button = MouseButtons.Right Then
                PicView.Cursor = Cursors.Default
                ' Two points are the minimum; with fewer, a right click drops the dimension
                ' instead of completing it.
                If MeasurePointNum >= 2 Then
                    FlagMeasurePointFCompleted = True
                    MeasurePointFSort()
                    ShowStatusMeasureMsg()
                Else
                    ResetMeasureDraw()
                End If
                PicView.Refresh()
            End If
            Exit Sub
        End If
        ' Once the points are complete, only a left click (the position of the dimension line)
        ' continues.
        If Button <> MouseButtons.Left Then Exit Sub

        MeasureHeightF = New PointF(PicViewPointX(X), PicViewPointY(Y))
        ' FlagValue is read before MakeMeasureGroup and ResetMeasureDraw run, so it reflects the
        ' class the dimension was drawn with.
        Dim FlagValue As Boolean = (mObjectCommon.NewMeasureClass IsNot Nothing AndAlso mObjectCommon.NewMeasureClass.FlagDrawMeasure)
        MakeMeasureGroup()
        ResetMeasureDraw()
        ResetSubLineAngle(False)
        DrawAutoShape(Nothing)
        StatusBarPicInfoShow()
        ReserveReDoUnDoCommentInfoAutoShape()

        ' The values of the new dimension are asked for at once when it shows them.
        If FlagValue AndAlso mMeasureObject.MeasureNum(0) > 0 Then
            ' The newest dimension is looked up with its count as a string key: MeasureNum(0) = 3
            ' gives the key "3".
            mObjectCommon.SelectedMeasureClass = mMeasureObject.colMeasure(0)(CStr(mMeasureObject.MeasureNum(0)))
            If mObjectCommon.SelectedMeasureClass IsNot Nothing Then
                frmMeasureValue.ShowDialog(Me)
                ' A redraw follows only when the value dialog returns OK.
                If m_ReturnDialog = DialogResult.OK Then DrawAutoShape(Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Joined red-white scales: left clicks give the points, a right click ends them and asks for
    ''' the scale's settings, which then make the scales.
    ''' </summary>
    Private Sub PoleLinkPointDown(ByVal Button As MouseButtons, ByVal X As Single, ByVal Y As Single)
        ' After completion, further clicks are ignored until ResetPoleLinkDraw reopens the list.
        If FlagPoleLinkPointFCompleted Then Exit Sub
        If Button = MouseButtons.Left Then
            ' The count grows by one per left click, and the array is resized to match while
            ' keeping the earlier points.
            PoleLinkPointNum = PoleLinkPointNum + 1
            ReDim Preserve PoleLinkPointF(PoleLinkPointNum - 1)
            PoleLinkPointF(PoleLinkPointNum - 1) = New PointF(PicViewPointX(X), PicViewPointY(Y))
            PicView.Refresh()
        ElseIf Button = MouseButtons.Right Then
            ' Two points are needed; with fewer, the scales are abandoned.
            If PoleLinkPointNum >= 2 Then
                FlagPoleLinkPointFCompleted = True
                PicView.Refresh()
                ' The scales are made in album units: the scroll position is added to the points.
                For i As Integer = 0 To PoleLinkPointNum - 1
                    ' Example: X = 100 with HScrollValue 60 at PageScale 2 becomes 100 + 30 = 130.
                    PoleLinkPointF(i) = New PointF(PoleLinkPointF(i).X + HScrollValue / PageScale, PoleLinkPointF(i).Y + VScrollvalue / PageScale)
                Next
                mPoleObject.TargetPoleClass = mPoleObject.EnumTargetPoleClass.MM_NewPoleClass
                frmPoleLinkSetting.ShowDialog(Me)
                ' DoEvents lets pending messages, such as the repaint after the dialog closes, run
                ' before the reset.
                Application.DoEvents()
                ' The points are reset whatever the dialog returned; only OK adds the scales to
                ' the undo history.
                ResetPoleLinkDraw()
                If m_ReturnDialog = DialogResult.OK Then
                    lblKUHAKUVisibleFalse()
                    DrawAutoShape(Nothing)
                    ReserveReDoUnDoCommentInfoAutoShape()
                Else
                    PicView.Refresh()
                End If
            Else
                ResetPoleLinkDraw()
                PicView.Refresh()
            End If
            ' The status bar is refreshed after every right click.
            StatusBarPicInfoShow()
        End If
    End Sub

    ''' <summary>
    ''' Survey pole or red-white scale between two clicks.
    ''' </summary>
    Private Sub PolePointDown(ByVal Button As MouseButtons, ByVal X As Single, ByVal Y As Single)
        ' A right click cancels the pole being placed.
        If Button = MouseButtons.Right Then
            ResetPoleDraw()
            PicView.Refresh()
            StatusBarPicInfoShow()
            Exit Sub
        End If
        If Button <> MouseButtons.Left Then Exit Sub
        ' On the first click, drawing is set up at the press point. NewDrawClass comes from the
        ' saved settings; the argument says whether the chosen kind is the survey pole. The point
        ' is stored, and m_FlagPole1 makes MouseMove draw the rubber line.
        If Not mPoleObject.m_FlagPole1 Then
            mObjectCommon.InitialSettingForObjectDraw(0, mObjectCommon.EnumObjectSelect.mm_Pole, X, Y)
            mObjectCommon.NewDrawClass = DlgNewPoleFromSettings(cPublicVar.m_PoleKind = cPublicVar.EnumPoleKind.MM_MeasurePole)
            mPoleObject.m_PoleX1 = PicViewPointX(X)
            mPoleObject.m_PoleY1 = PicViewPointY(Y)
            mPoleObject.m_FlagPole1 = True
            PicView.Refresh()
        Else
            ' The second click closes the pole.
            mPoleObject.m_PoleX2 = PicViewPointX(X)
            mPoleObject.m_PoleY2 = PicViewPointY(Y)
            mPoleObject.m_FlagPole2 = True
            ' RegObjectClass takes a pole's ends from the arrow fields, in album units.
            mArrowObject.ArrowSnX = mPoleObject.m_PoleX1 + HScrollValue / PageScale
            mArrowObject.ArrowSnY = mPoleObject.m_PoleY1 + VScrollvalue / PageScale
            mArrowObject.ArrowEnX = mPoleObject.m_PoleX2 + HScrollValue / PageScale
            mArrowObject.ArrowEnY = mPoleObject.m_PoleY2 + VScrollvalue / PageScale
            mObjectCommon.RegObjectClass(PicView, 0, HScrollValue, VScrollvalue)
            ' After registration the pole state is reset, so the next pair of clicks starts a new
            ' pole.
            ResetPoleDraw()
            lblKUHAKUVisibleFalse()
            DrawAutoShape(Nothing)
            StatusBarPicInfoShow()
        End If
    End Sub

    ''' <summary>
    ''' Lead line in three clicks: the tip, the start of the text and the direction of the text.
    ''' </summary>
    Private Sub LeadPointDown(ByVal Button As MouseButtons, ByVal X As Single, ByVal Y As Single)
        ' A right click abandons the lead line.
        If Button = MouseButtons.Right Then
            ResetLeadDraw()
            PicView.Refresh()
            StatusBarPicInfoShow()
            Exit Sub
        End If
        If Button <> MouseButtons.Left Then Exit Sub
        ' Without a prepared NewDrawClass, the clicks are ignored.
        If mObjectCommon.NewDrawClass Is Nothing Then Exit Sub
        ' The flags record how many points are in: the first and second clicks only store a point,
        ' and the third stores one and registers the line.
        If Not mLeadObject.m_FlagLead1 Then
            mLeadObject.m_LeadX1 = PicViewPointX(X)
            mLeadObject.m_LeadY1 = PicViewPointY(Y)
            mLeadObject.m_FlagLead1 = True
        ElseIf Not mLeadObject.m_FlagLead2 Then
            mLeadObject.m_LeadX2 = PicViewPointX(X)
            mLeadObject.m_LeadY2 = PicViewPointY(Y)
            mLeadObject.m_FlagLead2 = True
        Else
            mLeadObject.m_LeadX3 = PicViewPointX(X)
            mLeadObject.m_LeadY3 = PicViewPointY(Y)
            mLeadObject.m_FlagLead3 = True
            ' RegLead(True) takes the text angle from the second point to the third.
            RegLead(True)
            Exit Sub
        End If
        ShowStatusLeadMsg()
        PicView.Refresh()
    End Sub

    ''' <summary>
    ''' The two clicks that give the angle of a slanting text.
    ''' </summary>
    Private Sub LeadStringAnglePointDown(ByVal X As Single, ByVal Y As Single)
        ' The first click of the pair fills the second lead point, and the next click fills the
        ' third.
        If Not mLeadObject.m_FlagLead2 Then
            mLeadObject.m_LeadX2 = PicViewPointX(X)
            mLeadObject.m_LeadY2 = PicViewPointY(Y)
            mLeadObject.m_FlagLead2 = True
            ShowStatusLeadStringMsg()
            PicView.Refresh()
            Exit Sub
        End If
        mLeadObject.m_LeadX3 = PicViewPointX(X)
        mLeadObject.m_LeadY3 = PicViewPointY(Y)
        ' The angle runs from the first click to the second and is stored on the object being
        ' prepared. The flags and the mode are then cleared, so the next press goes to the modes
        ' after this one in MouseDown.
        If mObjectCommon.NewDrawClass IsNot Nothing Then
            mObjectCommon.NewDrawClass.Angle = CSng(mObjectCommon.GetLeadAngle(mLeadObject.m_LeadX2, mLeadObject.m_LeadY2, mLeadObject.m_LeadX3, mLeadObject.m_LeadY3))
        End If
        mLeadObject.m_FlagLead2 = False
        mLeadObject.m_FlagLead3 = False
        emFlagLeadStringAngleMode = False
        ShowStatusLeadStringMsg()
        PicView.Refresh()
    End Sub

    ''' <summary>
    ''' A slanting text without a line is placed by one click.
    ''' </summary>
    Private Sub LeadStringPointDown(ByVal X As Single, ByVal Y As Single)
        ' Without a prepared NewDrawClass, the click is ignored.
        If mObjectCommon.NewDrawClass Is Nothing Then Exit Sub
        mLeadObject.m_LeadX1 = PicViewPointX(X)
        mLeadObject.m_LeadY1 = PicViewPointY(Y)
        ' Both ends take the one click, giving a line of zero length that only places the text.
        mLeadObject.m_LeadX2 = mLeadObject.m_LeadX1
        mLeadObject.m_LeadY2 = mLeadObject.m_LeadY1
        emFlagLeadStringPointMode = False
        ' RegLead(False) leaves ArrowAngle untouched; the angle from the angle mode is held on
        ' NewDrawClass.
        RegLead(False)
    End Sub

    ''' <summary>
    ''' Registration goes through the arrow fields and DrawObjectClass, which are set here because
    ''' LeadStringPointDown reaches this routine from its own mode rather than through the lead
    ''' tool. Afterwards the drawing state, the prepared object and the three point flags are
    ''' cleared.
    ''' </summary>
    Private Sub RegLead(ByVal FlagUseAngle As Boolean)
        ' RegObjectClass takes a lead's ends from the arrow fields, in album units.
        mArrowObject.ArrowSnX = mLeadObject.m_LeadX1 + HScrollValue / PageScale
        mArrowObject.ArrowSnY = mLeadObject.m_LeadY1 + VScrollvalue / PageScale
        mArrowObject.ArrowEnX = mLeadObject.m_LeadX2 + HScrollValue / PageScale
        mArrowObject.ArrowEnY = mLeadObject.m_LeadY2 + VScrollvalue / PageScale
        If FlagUseAngle Then
            ' The angle runs from the second point to the third.
            mArrowObject.ArrowAngle = CSng(mObjectCommon.GetLeadAngle(mLeadObject.m_LeadX2, mLeadObject.m_LeadY2, mLeadObject.m_LeadX3, mLeadObject.m_LeadY3))
        End If
        mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Lead
        mObjectCommon.RegObjectClass(PicView, 0, HScrollValue, VScrollvalue)
        mObjectCommon.FlagObjectDraw = False
        mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_NonObject
        mObjectCommon.NewDrawClass = Nothing
        mLeadObject.m_FlagLead1 = False
        mLeadObject.m_FlagLead2 = False
        mLeadObject.m_FlagLead3 = False
        lblKUHAKUVisibleFalse()
        DrawAutoShape(Nothing)
        StatusBarPicInfoShow()
    End Sub

    ''' <summary>
    ''' Added line through the click, horizontal or vertical (FlagAddLineDirection); the tool stays
    ''' on for the next line until a right click or Esc.
    ''' </summary>
    Private Sub AddLinePointDown(ByVal Button As MouseButtons, ByVal X As Single, ByVal Y As Single)
        ' A right click ends the tool and drops the prepared line.
        If Button = MouseButtons.Right Then
            mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_NonObject
            mObjectCommon.FlagObjectDraw = False
            mObjectCommon.NewDrawClass = Nothing
            ShowStatusAddLineMsg()
            PicView.Refresh()
            Exit Sub
        End If
        If Button <> MouseButtons.Left Then Exit Sub
        ' The line object is prepared on demand, and SetNewAddLine at the end prepares the next
        ' one, which keeps the tool on.
        If mObjectCommon.NewDrawClass Is Nothing Then SetNewAddLine()
        ' Both ends get the same point: the fixed m_AddLineVal on one axis and the click on the
        ' other. True fixes X; False fixes Y.
        If FlagAddLineDirection Then
            mArrowObject.ArrowSnX = mAddLineObject.m_AddLineVal
            mArrowObject.ArrowEnX = mAddLineObject.m_AddLineVal
            mArrowObject.ArrowSnY = Y
            mArrowObject.ArrowEnY = Y
        Else
            mArrowObject.ArrowSnX = X
            mArrowObject.ArrowEnX = X
            mArrowObject.ArrowSnY = mAddLineObject.m_AddLineVal
            mArrowObject.ArrowEnY = mAddLineObject.m_AddLineVal
        End If
        mObjectCommon.RegObjectClass(PicView, 0, HScrollValue, VScrollvalue)
        EraseSelectedObjectClass()
        DrawAutoShape(Nothing)
        SetNewAddLine()
    End Sub
#End Region

    ''' <summary>
    ''' A right click on the "no inset figure" label acts as on the inset figure itself.
    ''' </summary>
    Private Sub lblNoMamezu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblNoMamezu.MouseDown
        ' The label's point passes through screen coordinates into ExMamezu's client coordinates,
        ' so the inset figure's handler sees the position it would have had.
        Dim pt As Point = ExMamezu.PointToClient(lblNoMamezu.PointToScreen(e.Location))
        ExMamezu_MouseDown(ExMamezu, New MouseEventArgs(e.Button, e.Clicks, pt.X, pt.Y, e.Delta))
        ' The menu is shown by code because the right click landed on the label and not on
        ' ExMamezu.
        If e.Button = MouseButtons.Right AndAlso ExMamezu.ContextMenuStrip IsNot Nothing Then
            ExMamezu.ContextMenuStrip.Show(ExMamezu, pt)
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected dimensions, as they are drawn on the photo, to the clipboard as a
    ''' picture.
    ''' </summary>
    Private Sub mnuMeasureCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMeasureCopy.Click
        ' DoEvents lets the menu close and the box repaint before the capture.
        Application.DoEvents()
        Dim Index As Integer = GetSelectedIndex()
        ' Index 0 is the photo, which is scrolled; any other index is the inset figure, which is
        ' not.
        Dim Pict As PictureBox = If(Index = 0, PicView, ExMamezu)
        Dim scale As Single = GetPageScale(Pict)
        Dim Xorg As Single = If(Index = 0, -HScrollValue, 0)
        Dim Yorg As Single = If(Index = 0, -VScrollvalue, 0)
        Dim rc As RectangleF = mObjectCommon.GetGroupRectF(Index, SelectedObjectClass)
        ' An empty group box means there is nothing to copy; the same test is repeated after
        ' clipping.
        If rc.Width <= 0 Or rc.Height <= 0 Then Exit Sub
        ' The texts of a dimension stand beside its lines, so a margin is kept around them.
        Dim margin As Single = 20
        ' Example: rc.Left 100 and width 200 at scale 0.5 with Xorg -40 give a left of 50 - 40 -
        ' 20 = -10 and a width of 140. Intersect then clips the area to start at 0 with a width of
        ' 130.
        Dim r As Rectangle = Rectangle.Round(New RectangleF(Xorg + rc.Left * scale - margin, Yorg + rc.Top * scale - margin, _
                                                            rc.Width * scale + margin * 2, rc.Height * scale + margin * 2))
        r.Intersect(New Rectangle(0, 0, Pict.ClientSize.Width, Pict.ClientSize.Height))
        If r.Width <= 0 Or r.Height <= 0 Then Exit Sub
        ' The selection handles are not part of the picture.
        Dim OldClassArray(,) As Integer = Nothing
        ' The selection is saved and erased so its handles are not drawn. The Finally block
        ' restores and redraws it even when the copy fails.
        mObjectCommon.CopySelectedObjectClass(OldClassArray)
        EraseSelectedObjectClass()
        Try
            ' The whole client area is rendered, and the dimension area is cut out of it with the
            ' same pixel format.
            Using whole As New Bitmap(Pict.ClientSize.Width, Pict.ClientSize.Height)
                Pict.DrawToBitmap(whole, New Rectangle(0, 0, whole.Width, whole.Height))
                Using part As Bitmap = whole.Clone(r, whole.PixelFormat)
                    My.Computer.Clipboard.Clear()
                    My.Computer.Clipboard.SetImage(part)
                End Using
            End Using
            MessageBox.Show("クリップボードにコピーしました。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("クリップボードのコピーに失敗しました。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            mObjectCommon.SelectedObjectClass = OldClassArray
            DrawAutoShape(Nothing)
        End Try
    End Sub

End Class
End Namespace
