' Handles presses on the board canvas (PicView), the switching in and out of drawing modes, and
' the transfer of typed text into shapes. A press goes first to measure-point picking, then to
' drag selection. Otherwise a left press starts a new shape or prepares a Ctrl-copy, a rotation or
' a move, and a right press builds the context menu. Freeform and freehand shapes are added to the
' selected board's polygon collection while they are drawn, then kept as the sole selection by
' PolygonEnd or TrimLassoEnd, or removed again with the count and Z-order stepped back. The shared
' SelectedObjectClass array holds the object kind in row 0 and its number in row 1.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.mPolygonObject
Imports FreePhotomasterPro.NET.mYokoTextBoxObject

Namespace FreePhotomasterPro.NET
''' <summary>
''' 黒板のオートシェイプ編集画面の残りの部品: 画面（PicView）のマウス押下、色の一覧の有効・無効、
''' 描画モードの解除、フリーフォーム・フリーハンドの描き終わり、寸法の部品への線の属性の反映、
''' テキストの取り込み。図形は選んでいる黒板（GetSelectedIndex）の一覧に入り、画面の原点は
''' (0, 0)、倍率は PageScale。
''' </summary>
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

#Region "マウス押下"
    Private Sub PicView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseDown
        Dim Button As MouseButtons = e.Button
        ' MouseEventArgs carries no modifier keys, so Shift/Ctrl are read from the control state
        ' at the moment of the press and also stored in cPublicVar.m_KeyValues.
        Dim Shift As Keys = System.Windows.Forms.Control.ModifierKeys
        Dim X As Single = e.X
        Dim Y As Single = e.Y
        Dim Idx As Integer = GetSelectedIndex()
        Dim Index As Integer
        Dim ObjectSelect2 As EnumObjectSelect
        Dim objA As Object

        Try
            ' Any press on the canvas first closes the pen/brush and font colour pop-up panels.
            PanelPenBrushVisibleFalse()
            PanelFontColorVisibleFalse()
            cPublicVar.m_KeyValues = Shift
            OldX = X
            OldY = Y
            YokoText.Parent = PicView
            PicView.Select()
            FlagMenuWhereFrom = MenuWhereFrom.mm_FromPicView
            ' The context menu is cleared on every press; only the right-button branch below
            ' assigns one again, so a left press never opens a menu left over from an earlier
            ' right press.
            PicView.ContextMenuStrip = Nothing

            ' ---- 寸法の点の指示 ----
            If FlagMeasureDrawMode Then
                ' In measure mode every button goes to MeasurePointDown and nothing below runs, so
                ' no selection or shape drawing happens while points are being picked.
                Call MeasurePointDown(Button, X, Y)
                Exit Sub
            End If
            If emFlagMeasureSubLineAngleMode Then Exit Sub

            ' ---- ドラッグで囲んで選ぶ ----
            If Button = MouseButtons.Left And Not FlagObjectDraw Then
                ' With the select tool on and no shape being drawn, a left press only clears the
                ' selection and records the corner of a rubber-band rectangle; the rest of the
                ' selection is done by the drag flags.
                If オブジェクトを選択ToolStripButton2.Checked Then
                    m_MouseDownX = X
                    m_MouseDownY = Y
                    CommentInfo.EraseSelectedObjectClass()
                    DrawAutoShape(Nothing)
                    FlagDragUpSelectDrawStart = True
                    FlagDragUpSelectDraw = True
                    Exit Sub
                End If
            End If

            FlagEllipseDraw = False
            emMeasureTool = EnumMeasureTool.MM_None

            ' While a shape is being drawn, non-left presses are ignored so a stray right click
            ' cannot interrupt it; a left press on a polygon that already has vertices only
            ' records the position, because the vertex is added on release.
            If Button <> MouseButtons.Left Then
                If FlagObjectDraw Then Exit Sub
            ElseIf (DrawObjectClass = EnumObjectSelect.mm_Polygon And FlagObjectDraw) AndAlso m_PolygonIndex > -1 Then
                ' 描いている多角形の次の頂点は、ボタンを放した所で登録する
                m_MouseDownX = X
                m_MouseDownY = Y
                Exit Sub
            End If

            ' Move and copy flags are cleared before the press decides afresh whether this drag
            ' moves, copies or rotates.
            FlagObjectMove = False
            FlagObjectMoveReady = False
            FlagObjectCopy = False
            FlagObjectCopyReady = False
            FlagCtrlMove = False
            mLineBalloonObject.FlagLineBalloonReversed1 = False
            mLineBalloonObject.FlagLineBalloonReversed2 = False
            m_MouseDownX = X
            m_MouseDownY = Y

            If Button = MouseButtons.Left Then
                If DrawObjectClass = EnumObjectSelect.mm_Ellipse Then
                    ' An ellipse starts as a zero-size rectangle at the press point; dragging then
                    ' moves only the right and bottom edges.
                    mRectObject.RectLeft = X
                    mRectObject.RectTop = Y
                    mRectObject.RectRight = X
                    mRectObject.RectBottom = Y
                End If

                ' Drawing mode: the press creates the new shape at (X, Y) and leaves move/copy
                ' off, so the following drag sizes the shape instead of moving it.
                If FlagObjectDraw Then
                    ' 新しい図形を描き始める
                    If IsObjectKosuLimits(PicView, Idx, DrawObjectClass) Then
                        ' When the board already holds as many objects of this kind as
                        ' IsObjectKosuLimits allows, drawing mode is cancelled and nothing is
                        ' created.
                        ResetObjectDrawMode(True)
                        Exit Sub
                    End If
                    InitialSettingForObjectDraw(Idx, DrawObjectClass, X, Y)
                    SetDrawObjectAttri()
                    ToolbarZorderButtonEnabledChange()
                    ToolBarFormatButtonsEnabledChange()
                    DrawAutoShape(Nothing)
                    FlagObjectMoveReady = False
                    If DrawObjectClass <> EnumObjectSelect.mm_Polygon Then
                        ' Non-polygon shapes draw their outline at once; if that fails, the
                        ' selection is erased and drawing mode ends so no half-made shape stays
                        ' active.
                        If Not mObjectDraw.DrawObjectBorderLine(PicView, Idx, Shift, X, Y, 0, 0) Then
                            CommentInfo.EraseSelectedObjectClass()
                            ResetObjectDrawMode(True)
                            Exit Sub
                        End If
                    Else
                        ' Freehand polylines get a pen cursor; any earlier pen cursor is disposed
                        ' before a new one takes its place.
                        If m_FreeFormType = EnumFreeFormType.mm_PolyLine AndAlso m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
                            If PenCursor IsNot Nothing Then PenCursor.Dispose()
                            PenCursor = cCustomCursor.CreatePenCursor(curPtr)
                            If PenCursor IsNot Nothing Then PicView.Cursor = PenCursor
                        End If
                        ' For freeforms the press point is kept in m_AddPolygonPoint as the first
                        ' vertex candidate.
                        m_AddPolygonPoint.x = X
                        m_AddPolygonPoint.y = Y
                    End If
                    Exit Sub
                End If

                ' Ctrl を押して選んだ図形をドラッグすると写しになる
                If GetUbound(SelectedObjectClass, 1) >= 0 AndAlso PicView.Cursor Is Cursors.SizeAll AndAlso (Shift And Keys.Control) <> 0 Then
                    ' Ctrl pressed over a selection that already shows the move cursor turns the
                    ' drag into a copy before any hit test, so the current selection is kept and
                    ' copied as a whole.
                    PicView.Cursor = cPublicVar.DragCopyCursor
                    FlagCtrlMove = True
                    FlagObjectCopyReady = True
                    ChangeTextBoxSelectedModeToMove(False)
                    DrawAutoShape(Nothing)
                    Exit Sub
                End If

                ' Text still being typed is committed to the selected object before the hit test
                ' can change the selection and lose it.
                AddYokoTextToClass()
                ' IsObjectSelected returns the kind of object under the point, and Index then
                ' gives its number in that kind's collection for the selected board.
                ObjectSelect2 = IsObjectSelected(PicView, Idx, Shift, X, Y, 0, 0, Index)

                FlagRotateEllipse = False
                FlagRotateRect = False
                FlagRotatePolygon = False
                ' On a rotation handle, the shape's centre in screen coordinates and the starting
                ' angle of the press around it are recorded, and the running increment is reset,
                ' so later moves rotate relative to this press.
                If mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_RotateHandle Then
                    Select Case ObjectSelect2
                        Case EnumObjectSelect.mm_Ellipse
                            Dim o As Object = mEllipseObject.colEllipse(Idx)(CStr(Index))
                            If o IsNot Nothing Then
                                EllipseCenterPT = GetBoxCenterPT(o)
                                OldEllipseRotation = mEllipseObject.GetRotateAngle(m_MouseDownX, m_MouseDownY, EllipseCenterPT, Keys.None)
                                m_IncrementRotateAngle = 0
                                FlagRotateEllipse = True
                            End If
                        Case EnumObjectSelect.mm_Rect
                            Dim o As Object = mRectObject.colRect(Idx)(CStr(Index))
                            If o IsNot Nothing Then
                                RectCenterPT = GetBoxCenterPT(o)
                                OldRectRotation = mEllipseObject.GetRotateAngle(m_MouseDownX, m_MouseDownY, RectCenterPT, Keys.None)
                                m_IncrementRotateAngle = 0
                                FlagRotateRect = True
                            End If
                        Case EnumObjectSelect.mm_Polygon
                            Dim o As Object = colPolygon(Idx)(CStr(Index))
                            If o IsNot Nothing Then
                                ' A polygon rotates about its stored CenterX/CenterY rather than
                                ' the middle of its bounding box.
                                PolygonCenterPT = New PointF(o.CenterX * PageScale, o.CenterY * PageScale)
                                OldPolygonRotation = mEllipseObject.GetRotateAngle(m_MouseDownX, m_MouseDownY, PolygonCenterPT, Keys.None)
                                m_IncrementRotateAngle = 0
                                FlagRotatePolygon = True
                            End If
                    End Select
                End If

                If ObjectSelect2 = EnumObjectSelect.mm_NonObject Then
                    YokoText.Visible = False
                End If
                ' When no polygon is selected, or more than one object is, vertex editing falls
                ' back to moving all points and no vertex stays picked.
                If SelectedObjectClassNotIncludeClass(EnumObjectSelect.mm_Polygon) Or GetUbound(SelectedObjectClass, 1) > 0 Then
                    m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
                    m_PolygonIndex = -1
                End If
                ToolbarZorderButtonEnabledChange()

                ' Ctrl after the hit test also makes the drag a copy; the text box is switched to
                ' move mode without a redraw, and one redraw follows.
                If GetUbound(SelectedObjectClass, 1) >= 0 AndAlso (Shift And Keys.Control) <> 0 Then
                    PicView.Cursor = cPublicVar.DragCopyCursor
                    FlagCtrlMove = True
                    FlagObjectCopyReady = True
                    ChangeTextBoxSelectedModeToMove(False)
                    DrawAutoShape(Nothing)
                    Exit Sub
                End If

                ' With exactly one object selected, text objects, and shapes showing a text box,
                ' are only made movable in move mode, so a press while typing leaves the caret in
                ' the text; other single objects are always movable.
                If GetUbound(SelectedObjectClass, 1) = 0 Then
                    ' 文字を入力している最中のテキストは動かさない
                    objA = GetSelectedObjectClass(Idx, 0)
                    Select Case CType(SelectedObjectClass(0, 0), EnumObjectSelect)
                        Case EnumObjectSelect.mm_NonObject
                        Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon
                            If TextBoxSelectedMode = SelectedMode.mm_Move Then FlagObjectMoveReady = True
                        Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, _
                             EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
                            If objA IsNot Nothing AndAlso objA.FlagTextBoxShow Then
                                If TextBoxSelectedMode = SelectedMode.mm_Move Then FlagObjectMoveReady = True
                            Else
                                FlagObjectMoveReady = True
                            End If
                        Case Else
                            FlagObjectMoveReady = True
                    End Select
                    objA = Nothing
                ElseIf GetUbound(SelectedObjectClass, 1) > 0 Then
                    ' Several selected objects are always movable together, whatever their text
                    ' mode.
                    FlagObjectMoveReady = True
                End If
                DrawAutoShape(Nothing)
                ToolBarFormatButtonsEnabledChange()
                SetGroupingButton()

            ElseIf Button = MouseButtons.Right Then
                ' A right press first commits any typing and switches to move mode, so menu
                ' commands act on the finished text.
                ChangeTextBoxSelectedModeToMove(True)
                ObjectSelect2 = IsObjectSelected(PicView, Idx, Shift, X, Y, 0, 0, Index)
                If ObjectSelect2 = EnumObjectSelect.mm_NonObject Then
                    YokoText.Visible = False
                End If
                ToolbarZorderButtonEnabledChange()
                If SelectedObjectClassNotIncludeClass(EnumObjectSelect.mm_Polygon) Or GetUbound(SelectedObjectClass, 1) > 0 Then
                    m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
                    m_PolygonIndex = -1
                End If
                DrawAutoShape(Nothing)
                SetGroupingButton()

                ' A right press on empty space gives the board menu; picture paste depends on
                ' clipboard data, and object paste on an object held in PastedObject.
                If GetUbound(SelectedObjectClass, 1) = -1 Then
                    ' 何も無い所: 黒板のメニュー（画像の貼り付け）
                    ToolBarFormatButtonsEnabledChange()
                    mnuPicturePaste.Enabled = cAlbum1.ClipBoardDataExists()
                    mnuPicObjectPaste.Enabled = (PastedObject IsNot Nothing)
                    PicView.ContextMenuStrip = mnuBKBoard
                Else
                    ' inText is true when the selection contains a horizontal or vertical text box
                    ' or a line balloon.
                    Dim inText As Boolean = (SelectedObjectClassIncludeClass(EnumObjectSelect.mm_YokoTextBox) Or _
                                             SelectedObjectClassIncludeClass(EnumObjectSelect.mm_TateTextBox) Or _
                                             SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LineBalloon))
                    ' Delete is disabled only while such text is in input mode.
                    mnuObjectDelete.Enabled = Not (inText AndAlso TextBoxSelectedMode = SelectedMode.mm_Input)
                    mnuObjectCut.Enabled = True
                    ' The vertex menu appears only when exactly one object is selected and it is a
                    ' polygon.
                    mnuVertex.Visible = SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Polygon) And GetUbound(SelectedObjectClass, 1) = 0
                    If inText And GetUbound(SelectedObjectClass, 1) = 0 Then
                        mnuAddTextBox.Text = "テキストの編集"
                        mnuAddTextBox.Enabled = True
                        mnuAddTextBox.Visible = True
                        ToolStripMenuItem19.Visible = True
                    ElseIf (SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Brackets) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_CurlyBrace) Or _
                            SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Ellipse) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LeftBracket) Or _
                            SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Rect)) And GetUbound(SelectedObjectClass, 1) = 0 Then
                        ' A single shape that can carry text is forced into move mode; the menu
                        ' caption offers editing when its text box is already shown, otherwise
                        ' adding one.
                        TextBoxSelectedMode = SelectedMode.mm_Move
                        objA = GetSelectedObjectClass(Idx, 0)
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
                        ' For any other selection, the text item and the item beside it are
                        ' hidden.
                        mnuAddTextBox.Text = String.Empty
                        mnuAddTextBox.Enabled = False
                        mnuAddTextBox.Visible = False
                        ToolStripMenuItem19.Visible = False
                    End If
                    ' 寸法だけを選んでいる時は、寸法を絵として写せる
                    mnuMeasureCopy.Visible = IsAllMeasureObject(Idx)
                    ' Paste stays off in the object menu; copy and cut are always offered for a
                    ' selection.
                    mnuObjectPaste.Enabled = False
                    mnuObjectCopy.Enabled = True
                    PicView.ContextMenuStrip = mnuObjectPopUp
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Late-bound (Option Strict Off), so any object with PX1..PY2 works; the midpoint in stored
    ''' units times PageScale is the screen point, e.g. PX1 = 10, PX2 = 30 at PageScale 2 gives X =
    ''' 40.
    ''' </summary>
    Private Function GetBoxCenterPT(ByVal objClass As Object) As PointF
        Return New PointF((objClass.PX1 + objClass.PX2) / 2 * PageScale, (objClass.PY1 + objClass.PY2) / 2 * PageScale)
    End Function

    ''' <summary>
    ''' 寸法: 左クリックで測る点、右クリックで点の指示を終え、次の左クリックで寸法線の位置を決めて
    ''' 寸法を作る。点は画面の位置を PageScale で割って持つ（GetScaleX/Y で戻す）。
    ''' </summary>
    Private Sub MeasurePointDown(ByVal Button As MouseButtons, ByVal X As Single, ByVal Y As Single)
        ' Until the points are complete, each left press adds one point and each right press
        ' finishes the list; the press that places the dimension line needs a completed list.
        If Not FlagMeasurePointFCompleted Then
            If Button = MouseButtons.Left Then
                ' The count may come in negative after a reset; it is clamped to 0 first, so the
                ' first point gives MeasurePointNum = 1 and an array of one element.
                If MeasurePointNum < 0 Then MeasurePointNum = 0
                MeasurePointNum += 1
                ReDim Preserve MeasurePointF(MeasurePointNum - 1)
                MeasurePointF(MeasurePointNum - 1) = New PointF(GetX(X), GetY(Y))
                PicView.Refresh()
            ElseIf Button = MouseButtons.Right Then
                PicView.Cursor = Cursors.Default
                ' A dimension needs at least two points; with fewer, the right press abandons the
                ' measurement entirely.
                If MeasurePointNum >= 2 Then
                    FlagMeasurePointFCompleted = True
                    Call MeasurePointFSort()
                    Call ShowStatusMeasureMsg()
                Else
                    Call ResetMeasureDraw()
                End If
                PicView.Refresh()
            End If
            Exit Sub
        End If
        ' After completion only a left press matters, and it fixes the height position of the
        ' dimension line.
        If Button <> MouseButtons.Left Then Exit Sub

        Dim Idx As Integer = GetSelectedIndex()
        MeasureHeightF = New PointF(GetX(X), GetY(Y))
        ' Whether the new measure writes a value is read before MakeMeasureGroup and the resets
        ' run, so it reflects the measure that was being built.
        Dim FlagValue As Boolean = (NewMeasureClass IsNot Nothing AndAlso NewMeasureClass.FlagDrawMeasure)
        Call MakeMeasureGroup()
        Call ResetMeasureDraw()
        Call ResetSubLineAngle(False)
        DrawAutoShape(Nothing)
        frmBKBoardSetting.FlagDirty = True

        ' 値を書く寸法は、作ったその場で値を聞く
        If FlagValue AndAlso mMeasureObject.MeasureNum(Idx) > 0 Then
            ' The newest measure is looked up under the key equal to the board's current
            ' MeasureNum, and the value dialog opens for it right away; the board is redrawn only
            ' when the dialog returns OK.
            SelectedMeasureClass = mMeasureObject.colMeasure(Idx)(CStr(mMeasureObject.MeasureNum(Idx)))
            If SelectedMeasureClass IsNot Nothing Then
                frmMeasureValue.ShowDialog(Me)
                If cDrawPicture.m_ReturnDialog = DialogResult.OK Then DrawAutoShape(Nothing)
            End If
        End If
    End Sub
#End Region

#Region "描画モード"
    ''' <summary>
    ''' 図形を描くモードをやめる（選択は外す）。CP = False なら書式のボタンは更新しない。
    ''' 多角形を描いている最中はやめない（PolygonEnd で終える）。
    ''' </summary>
    Private Sub ResetObjectDrawMode(Optional ByVal CP As Boolean = True)
        ' A freeform with vertices already placed is never cancelled here; it must be finished
        ' through PolygonEnd.
        If FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Polygon And m_PolygonIndex > -1 Then Exit Sub
        オブジェクトを選択ToolStripButton2.Checked = False
        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False
        PicView.Cursor = Cursors.Default
        ChangeTextBoxSelectedModeToMove(True)
        CommentInfo.EraseSelectedObjectClass()
        Call ToolbarZorderButtonEnabledChange()
        ' CP = False skips only the format-button refresh; everything else is reset the same way.
        If CP Then ToolBarFormatButtonsEnabledChange()
        DrawObjectClass = EnumObjectSelect.mm_NonObject
        FlagObjectDraw = False
        m_FlagPolyLineType = EnumPolyLineType.mm_None
        DrawAutoShape(Nothing)
    End Sub

    ''' <summary>
    ''' 描いているフリーフォームを終える: 点が足りなければ捨て、足りれば選んだ図形にする。
    ''' </summary>
    Private Sub PolygonEnd()
        If NewDrawClass Is Nothing Then Exit Sub
        Dim Idx As Integer = GetSelectedIndex()
        Try
            Dim offValue As Integer = 0
            ' Closed polygons and curves need one more point than straight polylines: with
            ' m_PolygonIndex = 1, a straight polyline is kept while a polygon or curve is
            ' discarded.
            If NewDrawClass.FreeFormType = EnumFreeFormType.mm_Polygon Or NewDrawClass.PolyLineType = EnumPolyLineType.mm_LineTypeCurve Then offValue = 1
            FlagObjectDraw = False
            FlagVerifyPolyLineCurve = False
            If m_PolygonIndex <= offValue Then
                ' Discarding undoes the earlier insert: the shape is removed under the key equal
                ' to PolygonNum, and both PolygonNum and MaxZorder are stepped back.
                colPolygon(Idx).Remove(PolygonNum(Idx).ToString)
                PolygonNum(Idx) -= 1
                MaxZorder(Idx) -= 1
                PicView.Cursor = Cursors.Default
                NewDrawClass = Nothing
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                DrawAutoShape(Nothing)
                Exit Sub
            End If
            ' Closing is checked before the bounding box is computed, so a curve end point that
            ' gets removed is not counted in the box; only polygons get a centre.
            Call ConnectStartAndEnd(NewDrawClass)
            If NewDrawClass.FreeFormType = EnumFreeFormType.mm_Polygon Then CalcCenter(NewDrawClass)
            CalcBoundingBox(NewDrawClass)
            m_PolygonIndex = -1
            m_DrawingPolygonNum = 0
            ' The finished shape becomes the sole selection: one column, with the kind in row 0
            ' and its number in row 1.
            ReDim SelectedObjectClass(1, 0)
            SelectedObjectClass(1, 0) = PolygonNum(Idx)
            SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Polygon
            NewDrawClass = Nothing
            DrawObjectClass = EnumObjectSelect.mm_NonObject
            PicView.Cursor = Cursors.Default
            DrawAutoShape(Nothing)
            ToolBarFormatButtonsEnabledChange()
            SetGroupingButton()
            frmBKBoardSetting.FlagDirty = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 曲線・フリーハンドは始点と終点が近ければ閉じた線にする（曲線は最後の点を捨てる）。
    ''' </summary>
    Private Sub ConnectStartAndEnd(ByVal objClass As cPolygon)
        ' Both ends are converted to screen coordinates, so the closing distance is measured in
        ' screen pixels at the current scale.
        If objClass Is Nothing OrElse objClass.NumPoint < 2 Then Exit Sub
        Dim n As Integer = objClass.NumPoint
        Dim xa As Single = GetScaleX(objClass.Point(0).x)
        Dim ya As Single = GetScaleY(objClass.Point(0).y)
        Dim xe As Single = GetScaleX(objClass.Point(n - 1).x)
        Dim ye As Single = GetScaleY(objClass.Point(n - 1).y)
        Dim length As Single = CSng(Math.Sqrt((xa - xe) * (xa - xe) + (ya - ye) * (ya - ye)))
        If objClass.PolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
            ' Example: start (0, 0) and end (12, 16) give a length of 20, so a curve stays open
            ' (needs < 20) while freehand would close (< 30); a closing curve also drops its last
            ' point.
            If length < 20 Then
                objClass.FlagClosedCurve = True
                objClass.RemoveAtPoint(n - 1)
            End If
        ElseIf objClass.PolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
            If length < 30 Then objClass.FlagClosedCurve = True
        End If
    End Sub

    ''' <summary>
    ''' フリーハンド: ボタンを押したまま動かした点を足してゆき、点線で見せる（前の点から画面で
    ''' 3 ピクセル未満の点は捨てる）。最初の点で図形を黒板の一覧に入れる。
    ''' </summary>
    Private Sub TrimDrawLassoBorderLine(ByVal Pict As PictureBox, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        If NewDrawClass Is Nothing Then Exit Sub
        If NewDrawClass.ClassName <> "cPolygon" Then Exit Sub
        ' A zero scale would divide by zero below, so such calls are ignored.
        If tmpPageScale = 0 Then Exit Sub
        Dim Idx As Integer = GetSelectedIndex()
        Dim poly As cPolygon = NewDrawClass
        Dim last As Integer = poly.NumPoint - 1
        ' Screen point to stored units: with Xorg = 0 and PageScale 2, X = 40 gives X1 = 20.
        Dim X1 As Single = (X - Xorg) / tmpPageScale
        Dim Y1 As Single = (Y - Yorg) / tmpPageScale
        If last >= 0 Then
            Dim fx As Single = poly.PX(last)
            Dim fy As Single = poly.PY(last)
            ' The squared distance is compared in stored units, so at PageScale 2 the threshold is
            ' 6 screen pixels; e.g. last (10, 10) and new (12, 12) give 8 < 9 and the point is
            ' skipped.
            If (X1 - fx) * (X1 - fx) + (Y1 - fy) * (Y1 - fy) < 9 Then Exit Sub
        End If
        If Not CanAddPolygonVertex(poly, X1, Y1) Then Exit Sub
        ' On the first accepted point, the screen buffer is reset, the shape is marked freehand,
        ' and it is added to the collection unless it already sits under the current top key, with
        ' Z-order and count incremented; TrimLassoEnd undoes this when the drag yields one point.
        If last = -1 Then
            Erase BorderLinelppt
            poly.PolyLineType = EnumPolyLineType.mm_LineTypeFreeHand
            If colPolygon(Idx)(CStr(PolygonNum(Idx))) IsNot poly Then
                MaxZorder(Idx) += 1
                poly.Zorder = MaxZorder(Idx)
                PolygonNum(Idx) += 1
                colPolygon(Idx).Add(PolygonNum(Idx).ToString, poly)
            End If
        End If
        Dim pt As Vector2f
        pt.x = X1
        pt.y = Y1
        ' The vertex goes one past the last index, and BorderLinelppt keeps the matching screen
        ' point at the same index for the GDI Polyline call.
        poly.Point(last + 1) = pt
        ReDim Preserve BorderLinelppt(last + 1)
        BorderLinelppt(last + 1) = New Point(CInt(X), CInt(Y))
        If poly.NumPoint < 2 Then Exit Sub
        ' The whole dotted path is redrawn on each accepted point; the pen is selected, restored
        ' and deleted, and the HDC released, in that order.
        Using g As Graphics = Pict.CreateGraphics()
            Dim hdc As Integer = CInt(g.GetHdc())
            Dim newPen As Integer = cAPIFunctions.CreatePen(cPenStyle.mm_PS_DOT, 1, RGB(0, 0, 0))
            Dim oldPen As Integer = cAPIFunctions.SelectObject(hdc, newPen)
            mPolygonObject.Polyline(hdc, BorderLinelppt(0), poly.NumPoint)
            cAPIFunctions.SelectObject(hdc, oldPen)
            cAPIFunctions.DeleteObject(newPen)
            g.ReleaseHdc(hdc)
        End Using
    End Sub

    ''' <summary>フリーハンドを描き終える（ボタンを放した時）。点が2つ未満なら捨てる。</summary>
    Private Sub TrimLassoEnd()
        ' The screen buffer is dropped on every release, even when no freehand was being drawn.
        BorderLinelppt = Nothing
        If NewDrawClass Is Nothing Then Exit Sub
        If Not (FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Polygon) Then Exit Sub
        Dim Idx As Integer = GetSelectedIndex()
        Try
            Dim n As Integer = NewDrawClass.NumPoint
            FlagObjectDraw = False
            If n < 2 Then
                ' With one point, the shape had already been added on its first point, so it is
                ' removed and the counters are stepped back; with zero points it was never added.
                If n = 1 Then
                    colPolygon(Idx).Remove(PolygonNum(Idx).ToString)
                    PolygonNum(Idx) -= 1
                    MaxZorder(Idx) -= 1
                End If
                PicView.Cursor = Cursors.Default
                NewDrawClass = Nothing
                CommentInfo.EraseSelectedObjectClass()
                DrawAutoShape(Nothing)
                Exit Sub
            End If
            Call ConnectStartAndEnd(NewDrawClass)
            CalcBoundingBox(NewDrawClass)
            ' A kept freehand becomes the sole selection, as in PolygonEnd.
            ReDim SelectedObjectClass(1, 0)
            SelectedObjectClass(1, 0) = PolygonNum(Idx)
            SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Polygon
            NewDrawClass = Nothing
            DrawObjectClass = EnumObjectSelect.mm_NonObject
            DrawAutoShape(Nothing)
            ToolBarFormatButtonsEnabledChange()
            frmBKBoardSetting.FlagDirty = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>曲線を描いている間、今の点から作る曲線を反転色で見せる。</summary>
    Private Sub VerifyPolyLineCurve(ByVal g As System.Drawing.Graphics, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        If Not FlagObjectDraw Or DrawObjectClass <> EnumObjectSelect.mm_Polygon Then Exit Sub
        If NewDrawClass Is Nothing Then Exit Sub
        If NewDrawClass.FreeFormType <> EnumFreeFormType.mm_PolyLine Or NewDrawClass.PolyLineType <> EnumPolyLineType.mm_LineTypeCurve Then Exit Sub
        If NewDrawClass.NumPoint < 2 Then Exit Sub
        ' The points are copied into a plain array because DrawBezier takes an array, not the
        ' shape.
        Dim pts(NewDrawClass.NumPoint - 1) As Vector2f
        Dim i As Integer
        For i = 0 To pts.Length - 1
            pts(i) = NewDrawClass.Point(i)
        Next
        Dim pDC As Integer = CInt(g.GetHdc())
        Try
            Dim rop2Old As Integer = cAPIFunctions.GetROP2(pDC)
            ' R2_NOT inverts the pixels under the curve, so drawing the same curve a second time
            ' restores the canvas; the old mix mode and pen are restored before the HDC is
            ' released in Finally.
            cAPIFunctions.SetROP2(pDC, cAPIFunctions.R2_NOT)
            Dim lPen As Integer = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
            Dim lPenOld As Integer = cAPIFunctions.SelectObject(pDC, lPen)
            mPolygonObject.DrawBezier(pDC, cPenStyle.mm_PS_SOLID, pts, Xorg, Yorg, tmpPageScale, False)
            cAPIFunctions.SelectObject(pDC, lPenOld)
            cAPIFunctions.DeleteObject(lPen)
            cAPIFunctions.SetROP2(pDC, rop2Old)
        Finally
            g.ReleaseHdc(pDC)
        End Try
    End Sub
#End Region

#Region "テキスト・寸法・色"
    ''' <summary>
    ''' 文字を入力しているテキスト（と文字を持つ図形）を、動かすモードに変える（選んでいるのが
    ''' 一つの時だけ）。CP = False なら描き直さない。
    ''' </summary>
    Private Sub ChangeTextBoxSelectedModeToMove(Optional ByVal CP As Boolean = True)
        ' Only a single selection is ever in input mode, so any other count is left alone.
        If GetUbound(SelectedObjectClass, 1) <> 0 Then Exit Sub
        Select Case CType(SelectedObjectClass(0, 0), EnumObjectSelect)
            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon
                If TextBoxSelectedMode = SelectedMode.mm_Input Then
                    AddYokoTextToClass()
                    TextBoxSelectedMode = SelectedMode.mm_Move
                    If CP Then DrawAutoShape(Nothing)
                End If
            Case EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_Ellipse, _
                 EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_LeftBracket
                Dim objClass As Object = GetSelectedObjectClass(GetSelectedIndex(), 0)
                If objClass Is Nothing Then Exit Sub
                ' A shape's text is only in input mode when its text box is shown; otherwise the
                ' mode is left unchanged.
                If objClass.FlagTextBoxShow AndAlso TextBoxSelectedMode = SelectedMode.mm_Input Then
                    AddYokoTextToClass()
                    TextBoxSelectedMode = SelectedMode.mm_Move
                    If CP Then DrawAutoShape(Nothing)
                End If
        End Select
    End Sub

    ''' <summary>テキストボックス（YokoText）に打った文字を、選んでいる図形に入れる。</summary>
    Public Sub AddYokoTextToClass()
        ' Text is committed only for exactly one selected object that exists and is in input mode.
        If GetUbound(SelectedObjectClass, 1) <> 0 Then Exit Sub
        Dim OT As EnumObjectSelect = CType(SelectedObjectClass(0, 0), EnumObjectSelect)
        Dim obj As Object = GetSelectedObjectClass(GetSelectedIndex(), 0)
        If obj Is Nothing Then Exit Sub
        If TextBoxSelectedMode <> SelectedMode.mm_Input Then Exit Sub
        Select Case OT
            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon
                obj.strText = YokoText.Text
                YokoText.Visible = False
            Case EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Brackets, _
                 EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
                ' A shape with its text box hidden keeps its text, yet still falls through to mark
                ' the board dirty and empty YokoText.
                If obj.FlagTextBoxShow Then
                    obj.strText = YokoText.Text
                    YokoText.Visible = False
                End If
            Case Else
                Exit Sub
        End Select
        frmBKBoardSetting.FlagDirty = True
        ' FlagText is true only while YokoText is being emptied and false again afterwards.
        FlagText = True
        YokoText.Text = String.Empty
        FlagText = False
    End Sub

    ''' <summary>寸法の線の色・太さ・種類と矢印の形を、その寸法を作る線と矢印に写す。</summary>
    Private Sub SetMeasureMemberAttri(ByVal ObjNum As Integer)
        Dim Idx As Integer = GetSelectedIndex()
        Dim objMeasure As cMeasure = mMeasureObject.colMeasure(Idx)(ObjNum.ToString)
        If objMeasure Is Nothing Then Exit Sub
        Dim objLine As cLine
        Dim i As Integer
        ' Member lines and arrows are found by the numbers stored in the measure; numbers with no
        ' object are skipped.
        For i = 0 To objMeasure.LineNum - 1
            objLine = mLineObject.colLine(Idx)(objMeasure.LineObjNum(i).ToString)
            If objLine IsNot Nothing Then
                objLine.LineColorIndex = objMeasure.LineColorIndex
                objLine.LineWeightIndex = objMeasure.LineWeightIndex
                objLine.PenStyle = objMeasure.PenStyle
            End If
        Next
        For i = 0 To objMeasure.ArrowNum - 1
            ' Arrows are handled through the cLine type and get the single ArrowHeadSize at both
            ' ends, with each end keeping its own head style.
            objLine = mArrowObject.colArrow(Idx)(objMeasure.ArrowObjNum(i).ToString)
            If objLine IsNot Nothing Then
                objLine.LineColorIndex = objMeasure.LineColorIndex
                objLine.LineWeightIndex = objMeasure.LineWeightIndex
                objLine.PenStyle = objMeasure.PenStyle
                objLine.BeginArrowHeadStyle = objMeasure.BeginArrowHeadStyle
                objLine.BeginArrowHeadSize = objMeasure.ArrowHeadSize
                objLine.EndArrowHeadStyle = objMeasure.EndArrowHeadStyle
                objLine.EndArrowHeadSize = objMeasure.ArrowHeadSize
            End If
        Next
        frmBKBoardSetting.FlagDirty = True
    End Sub

    ''' <summary>
    ''' 色の一覧を並べ直し、使える時は選んでいる図形の今の色を枠で示す。使えない時は色を押せない。
    ''' 「色なし」は塗りつぶしと線の色の時だけ出す。
    ''' </summary>
    Private Sub PanelBrushEnabledChange(ByVal blnWk As Boolean)
        Call ArrangelblBrush()
        ' The no-colour swatch is hidden for font colour and shown for fill and line colour.
        lblNoBrush.Visible = (BrushSelect <> EnumBrushSelect.mm_FontColor)
        lblNoBrush.Enabled = blnWk
        Dim i As Integer
        ' There are 40 swatches, indexes 0 to 39, all enabled or disabled together.
        For i = 0 To 39
            lblBrush(i).Enabled = blnWk
        Next
        SelectedPanelBrushColorRect = Rectangle.Empty
        If blnWk Then
            Dim fi As FormatInfoEx
            Dim current As Integer = -1
            If BrushSelect = EnumBrushSelect.mm_FontColor Then
                Call SetSelectedObjectFontAttri(fi, True)
                ' The current colour index comes from the font attributes for font colour, or
                ' otherwise from the fill or line colour of the rectangle attributes.
                current = fi.RectFontColorIndex
            Else
                Call SetSelectedObjectRectAttri(fi, True)
                If BrushSelect = EnumBrushSelect.mm_BrushColor Then
                    current = fi.BackColorIndex
                Else
                    current = fi.LineColorIndex
                End If
            End If
            ' An index outside 0–39 (e.g. -1) leaves no highlight; otherwise the swatch bounds
            ' grow by 2 on every side, so a 20 × 20 swatch gives a 24 × 24 frame.
            If current >= 0 And current <= 39 Then
                Dim r As Rectangle = lblBrush(current).Bounds
                r.Inflate(2, 2)
                SelectedPanelBrushColorRect = r
            End If
        End If
        ' The highlight is only stored in SelectedPanelBrushColorRect, so the panel is invalidated
        ' to repaint it.
        PanelBrush.Invalidate()
    End Sub
#End Region

End Class
End Namespace
