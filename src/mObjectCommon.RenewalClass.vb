' Moves or resizes every selected drawing object on a page to follow the pointer. For each
' selected entry, a helper chosen by the object's kind turns the pointer position into new screen
' coordinates and leaves them in shared module variables (RectLeft/RectTop/RectRight/RectBottom,
' ArrowSnX..ArrowEnY, RectRotation, m_PolygonPoint). The code then converts those values back to
' page units by adding the origin offset and dividing by the page scale, and stores them on the
' object. Some objects are skipped: background-board objects, and, during a single measured-line
' move, every line-like object except the tracked line. After the loop, groups are recomputed, the
' page is redrawn, and an undo/redo point is reserved on whichever editing form is open.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon

    ''' <summary>
    ''' X and Y are the pointer position and Xorg and Yorg the origin offset; every per-kind helper
    ''' and DrawPicObject receives the offset negated. Index picks the object set used by
    ''' GetSelectedObjectClass and GetBKBoardObject, and everything the helpers compute arrives
    ''' through shared module variables, not return values.
    ''' </summary>
    Public Sub RenewalClass(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single)
        Dim FlagBKBoardAutoShapeDrawShown As Boolean
        Dim ObjNum As Integer
        Dim j As Integer
        Dim ObjSelect As EnumObjectSelect
        Dim objLine As Double
        Dim objLine2 As Double
        Dim ScaleX As Single
        Dim OldValueX As Double
        Dim OldValueY As Double
        Dim cTarget As Object
        Dim cBKBoard As cClipPic

        Dim FlagProcessed As Boolean
        Dim ii As Integer

        ' Read once before the loop; it decides which of the two background-board filters below is
        ' applied to every selected object.
        FlagBKBoardAutoShapeDrawShown = IsfrmBKBoardAutoShapeDrawShown()
        ' Needed only when the auto-shape draw form is shown, to test whether an object is
        ' registered with this board.
        cBKBoard = GetBKBoardObject(Index)

        ' The Catch is empty, so any exception silently ends the whole update: objects already
        ' written keep their new values, and RenewalGroup, the redraw and the undo reservation are
        ' all skipped.
        Try
            ' One scale factor serves both axes, so page = (origin + screen) / ScaleX; with Xorg =
            ' 20, RectLeft = 100 and ScaleX = 2 the stored left edge is 60.
            ScaleX = GetPageScaleExtend(Pict)

            ' Row 0 of SelectedObjectClass holds the object kind and row 1 its number, one column
            ' per selected object; if the upper bound is -1 the loop body never runs.
            For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
                ObjSelect = SelectedObjectClass(0, j)
                ObjNum = SelectedObjectClass(1, j)
                cTarget = GetSelectedObjectClass(Index, j)
                If cTarget Is Nothing = True Then GoTo NextObj2
                ' With the form closed, objects flagged FlagBKBoard are never moved; with it open,
                ' board objects pass and only objects registered as members of this board are
                ' skipped.
                If FlagBKBoardAutoShapeDrawShown = False Then
                    If cTarget.FlagBKBoard = True Then
                        cTarget = Nothing
                        GoTo NextObj2
                    End If
                Else
                    If IsReggedBKBoardObjectMember(cBKBoard, ObjSelect, ObjNum) = True Then GoTo NextObj2
                End If

                ' Box-like kinds are skipped when RectRight and RectBottom are both zero; this
                ' reads the shared rectangle as it stands before this object's helper has run.
                If ObjSelect <> EnumObjectSelect.mm_Arrow And ObjSelect <> EnumObjectSelect.mm_Line And ObjSelect <> EnumObjectSelect.mm_Polygon And ObjSelect <> EnumObjectSelect.mm_Pole And ObjSelect <> EnumObjectSelect.mm_Lead And ObjSelect <> EnumObjectSelect.mm_AddLine Then
                    If RectRight = 0 And RectBottom = 0 Then
                        GoTo NextObj2
                    End If
                Else
                    ' During a single measured-line move, the only object of the line-like kinds
                    ' (polygons excepted) that is processed is the measured line whose number
                    ' equals m_MeasuredLineObjNum; other arrows, poles, leads, added lines and
                    ' unmeasured lines are skipped.
                    If ObjSelect <> EnumObjectSelect.mm_Polygon Then
                        If m_FlagSingleMeasuredLineMove = True Then
                            '単一線分の寸法移動(杭の移動等)した場合は処理を中止
                            If SelectedObjectClass(0, j) <> EnumObjectSelect.mm_Line Then GoTo NextObj2
                            cTarget = GetSelectedObjectClass(Index, j)
                            If cTarget.FlagMeasured = True Then
                                If m_FlagSingleMeasuredLineMove = True Then
                                    If SelectedObjectClass(1, j) <> m_MeasuredLineObjNum Then GoTo NextObj2
                                End If
                            Else
                                GoTo NextObj2
                            End If
                        End If
                    End If
                End If
                ' Fetched again because the filters above may have cleared or replaced cTarget.
                cTarget = GetSelectedObjectClass(Index, j)
                If cTarget Is Nothing = True Then GoTo NextObj2
                ' cTarget is typed Object and Option Strict is Off, so every member below is
                ' resolved at run time; a kind lacking a member raises an error that falls into
                ' the empty Catch.
                With cTarget
                    Select Case ObjSelect
                        Case EnumObjectSelect.mm_NonObject
                            '処理なし
                        Case EnumObjectSelect.mm_YokoTextBox
                            '横書きテキストボックス
                            SetTextBoxRect(Pict, Index, X, Y, True, -Xorg, -Yorg, j)
                            CheckObjectSize(RectLeft, RectTop, RectRight, RectBottom, False)
                            .PL = (Xorg + RectLeft) / ScaleX
                            .pW = (RectRight - RectLeft) / ScaleX
                            .pt = (Yorg + RectTop) / ScaleX
                            .pH = (RectBottom - RectTop) / ScaleX
                            TextBoxSelectedMode = SelectedMode.mm_Move
                        Case EnumObjectSelect.mm_LineBalloon
                            '吹き出し
                            SetLineBalloonRect(Pict, Index, X, Y, -Xorg, -Yorg, j)
                            CheckObjectSize(RectLeft, RectTop, RectRight, RectBottom, False)
                            .PL = (Xorg + RectLeft) / ScaleX
                            .pW = (RectRight - RectLeft) / ScaleX
                            .pt = (Yorg + RectTop) / ScaleX
                            .pH = (RectBottom - RectTop) / ScaleX
                            ' The balloon's joint points are converted the same way as the box,
                            ' and their Y values are also divided by ScaleX.
                            .JointStartX = (Xorg + JointStartX) / ScaleX
                            .JointStartY = (Yorg + JointStartY) / ScaleX
                            .JointMiddleX = (Xorg + JointMiddleX) / ScaleX
                            .JointMiddleY = (Yorg + JointMiddleY) / ScaleX
                            TextBoxSelectedMode = SelectedMode.mm_Move
                            ' The new balloon size goes to one of two shared sizes, picked by
                            ' whether the thumbnail editing form is open.
                            If cAlbum1.IsFormShown("frmThumbNailPicEdit") = True Then
                                cPublicVar.m_ThumbNailLineBalloonSize.Width = .pW
                                cPublicVar.m_ThumbNailLineBalloonSize.Height = .pH
                            Else
                                cPublicVar.m_LineBalloonSize.Width = .pW
                                cPublicVar.m_LineBalloonSize.Height = .pH
                            End If
                        Case EnumObjectSelect.mm_TateTextBox
                            '縦書きテキストボックス
                            SetTextBoxRect(Pict, Index, X, Y, False, -Xorg, -Yorg, j)
                            CheckObjectSize(RectLeft, RectTop, RectRight, RectBottom, False)
                            .PL = (Xorg + RectLeft) / ScaleX
                            .pW = (RectRight - RectLeft) / ScaleX
                            .pt = (Yorg + RectTop) / ScaleX
                            .pH = (RectBottom - RectTop) / ScaleX
                            TextBoxSelectedMode = SelectedMode.mm_Move
                        Case EnumObjectSelect.mm_Arrow
                            '矢印
                            If SetArrowLocation(Pict, Index, X, Y, -Xorg, -Yorg, j) = False Then
                                GoTo NextObj2
                            End If
                            ' Measured arrows are checked by CheckMeasuredObjectSize; all other
                            ' arrows go through the generic size check.
                            If .FlagMeasured = False Then
                                CheckObjectSize(ArrowSnX, ArrowSnY, ArrowEnX, ArrowEnY, False)
                            Else
                                CheckMeasuredObjectSize(ArrowSnX, ArrowSnY, ArrowEnX, ArrowEnY)
                            End If
                            .PX1 = (Xorg + ArrowSnX) / ScaleX
                            .PY1 = (Yorg + ArrowSnY) / ScaleX
                            .pX2 = (Xorg + ArrowEnX) / ScaleX
                            .pY2 = (Yorg + ArrowEnY) / ScaleX
                        Case EnumObjectSelect.mm_Ellipse
                            '楕円
                            SetEllipseRect(Pict, Index, X, Y, -Xorg, -Yorg, j)
                            CheckObjectSize(RectLeft, RectTop, RectRight, RectBottom, False)
                            .PX1 = (Xorg + RectLeft) / ScaleX
                            .PY1 = (Yorg + RectTop) / ScaleX
                            .pX2 = (Xorg + RectRight) / ScaleX
                            .pY2 = (Yorg + RectBottom) / ScaleX
                            ' Wraps the angle once into 0..360: -30 becomes 330 and 370 becomes
                            ' 10. Only one turn is added or removed, and the normalized value is
                            ' also written back to the shared RectRotation.
                            If RectRotation < 0 Then
                                RectRotation += 360
                            ElseIf RectRotation >= 360 Then
                                RectRotation -= 360
                            End If
                            .rotation = RectRotation
                            ' Runs after the ellipse's corners and rotation are stored, so it
                            ' works from the updated shape.
                            GetTextBoxRectFromEllipse(cTarget)
                        Case EnumObjectSelect.mm_Rect
                            '矩形
                            SetRectRect(Pict, Index, X, Y, -Xorg, -Yorg, j)
                            CheckObjectSize(RectLeft, RectTop, RectRight, RectBottom, False)
                            .PX1 = (Xorg + RectLeft) / ScaleX
                            .PY1 = (Yorg + RectTop) / ScaleX
                            .pX2 = (Xorg + RectRight) / ScaleX
                            .pY2 = (Yorg + RectBottom) / ScaleX
                            If RectRotation < 0 Then
                                RectRotation += 360
                            ElseIf RectRotation >= 360 Then
                                RectRotation -= 360
                            End If
                            .rotation = RectRotation
                        Case EnumObjectSelect.mm_Line
                            '直線
                            objLine = Xorg + CDbl(.PX1) * ScaleX
                            objLine2 = Yorg + CDbl(.PY1) * ScaleX
                            OldValueX = Xorg + CDbl(.pX2) * ScaleX
                            OldValueY = Yorg + CDbl(.pY2) * ScaleX
                            If SetArrowLocation(Pict, Index, X, Y, -Xorg, -Yorg, j) = False Then
                                GoTo NextObj2
                            End If
                            If .FlagMeasured = False Then
                                CheckObjectSize(ArrowSnX, ArrowSnY, ArrowEnX, ArrowEnY, False)
                            Else
                                CheckMeasuredObjectSize(ArrowSnX, ArrowSnY, ArrowEnX, ArrowEnY)
                            End If

                            .PX1 = (Xorg + ArrowSnX) / ScaleX
                            .PY1 = (Yorg + ArrowSnY) / ScaleX
                            .pX2 = (Xorg + ArrowEnX) / ScaleX
                            .pY2 = (Yorg + ArrowEnY) / ScaleX

                            '直線の寸法が連動して移動するケースを処理
                            If m_FlagSingleMeasuredLineMove = True Then
                                If .FlagGrouped AndAlso .FlagMeasured Then
                                    If SelectedObjectClass(1, j) = m_MeasuredLineObjNum Then
                                        If ArrowHandlePos = EnumArrowHandlePos.mm_InArrow Then
                                            RenewalMeasuredArrow(Index, objLine, objLine2, OldValueX, OldValueY, Xorg, Yorg, ScaleX)
                                        End If
                                    End If
                                End If
                            End If
                        Case EnumObjectSelect.mm_Brackets
                            '方形
                            SetBracketsRect(Pict, Index, X, Y, -Xorg, -Yorg, j)
                            CheckObjectSize(RectLeft, RectTop, RectRight, RectBottom, False)
                            .PX1 = (Xorg + RectLeft) / ScaleX
                            .pX2 = (Xorg + RectRight) / ScaleX
                            .PY1 = (Yorg + RectTop) / ScaleX
                            .pY2 = (Yorg + RectBottom) / ScaleX
                        Case EnumObjectSelect.mm_CurlyBrace
                            '中カッコ
                            SetCurlyBraceRect(Pict, Index, X, Y, -Xorg, -Yorg, j)
                            CheckObjectSize(RectLeft, RectTop, RectRight, RectBottom, False)
                            .PX1 = (Xorg + RectLeft) / ScaleX
                            .pX2 = (Xorg + RectRight) / ScaleX
                            .PY1 = (Yorg + RectTop) / ScaleX
                            .pY2 = (Yorg + RectBottom) / ScaleX
                        Case EnumObjectSelect.mm_LeftBracket
                            '左カッコ
                            SetLeftBracketRect(Pict, Index, X, Y, -Xorg, -Yorg, j)
                            CheckObjectSize(RectLeft, RectTop, RectRight, RectBottom, False)
                            .PX1 = (Xorg + RectLeft) / ScaleX
                            .pX2 = (Xorg + RectRight) / ScaleX
                            .PY1 = (Yorg + RectTop) / ScaleX
                            .pY2 = (Yorg + RectBottom) / ScaleX
                            ' With its text box hidden, the bracket's text edge is placed half its
                            ' height right of its left edge: PX1 = 10, PY1 = 20 and pY2 = 60 give
                            ' TX2 = 30.
                            If .FlagTextBoxShow = False Then
                                .TX2 = .PX1 + (.pY2 - .PY1) / 2
                            Else
                                .TX2 = (Xorg + LeftBracketTextRight) / ScaleX
                            End If
                        Case EnumObjectSelect.mm_ClipPic
                            'クリップ
                            SetRectRect(Pict, Index, X, Y, -Xorg, -Yorg, j)
                            CheckObjectSize(RectLeft, RectTop, RectRight, RectBottom, False)
                            .PX1 = (Xorg + RectLeft) / ScaleX
                            .PY1 = (Yorg + RectTop) / ScaleX
                            .pX2 = (Xorg + RectRight) / ScaleX
                            .pY2 = (Yorg + RectBottom) / ScaleX

                            '背景ボードの場合の処理
                            If cTarget.m_cBKBoard IsNot Nothing Then
                                ' A background board with a fixed location index is repositioned
                                ' by SetBKBoardLocation after the move; a free-location board
                                ' keeps the dragged position.
                                If cTarget.m_cBKBoard.LocationIndex <> EnumLocationIndex.MM_FreeLocation Then
                                    SetBKBoardLocation(cTarget, False)
                                End If
                            End If

                        Case EnumObjectSelect.mm_Polygon
                            '多角形
                            '基本設定（傾き角度等の情報を得る。)
                            FlagProcessed = False
                            SetPolygonPoint(Pict, Index, m_FlagKeysShift, X, Y, -Xorg, -Yorg, j)
                            ' An upper bound of -1 means the helper produced no points, so the
                            ' polygon is left unchanged.
                            If cDrawPicture.GetUbound(m_PolygonPoint, 0) = -1 Then GoTo NextObj2
                            ' Rotation is kept only for polygon free forms and for the polyline
                            ' line type; every other free form gets 0.
                            If .FreeFormType = EnumFreeFormType.mm_Polygon Then
                                .rotation = RectRotation
                            ElseIf .PolyLineType = EnumPolyLineType.mm_LineTypePolyLine Then
                                .rotation = RectRotation
                            Else
                                .rotation = 0
                            End If
                            '個別の座標の移動量を設定
                            For ii = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
                                ' A point counts only when both x and y are non-zero; if no point
                                ' qualifies, the polygon is left unchanged.
                                If m_PolygonPoint(ii).x <> 0 And m_PolygonPoint(ii).y <> 0 Then
                                    FlagProcessed = True
                                    Exit For
                                End If
                            Next
                            If FlagProcessed = False Then
                                GoTo NextObj2
                            End If
                            With cTarget
                                ' Point ii of m_PolygonPoint becomes vertex ii of the object, with
                                ' the same offset-and-scale conversion as the other kinds.
                                For ii = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
                                    .PX(ii) = (Xorg + m_PolygonPoint(ii).x) / ScaleX
                                    .PY(ii) = (Yorg + m_PolygonPoint(ii).y) / ScaleX
                                Next
                            End With
                            ' The shared point array is cleared after use so the next polygon does
                            ' not read stale points.
                            Erase m_PolygonPoint
                            If .FreeFormType = EnumFreeFormType.mm_Polygon Then
                                ' The center is recomputed only for polygon free forms, but the
                                ' bounding box is recomputed for every polygon that reaches this
                                ' line.
                                CalcCenter(cTarget)
                            End If
                            CalcBoundingBox(cTarget)
                        Case EnumObjectSelect.mm_Pole
                            '杭線
                            If SetPoleLocation(Pict, Index, X, Y, -Xorg, -Yorg, j) = False Then
                                GoTo NextObj2
                            End If
                            ' Poles always use the generic size check, even when measured.
                            CheckObjectSize(ArrowSnX, ArrowSnY, ArrowEnX, ArrowEnY, False)
                            .PX1 = (Xorg + ArrowSnX) / ScaleX
                            .PY1 = (Yorg + ArrowSnY) / ScaleX
                            .pX2 = (Xorg + ArrowEnX) / ScaleX
                            .pY2 = (Yorg + ArrowEnY) / ScaleX
                        Case EnumObjectSelect.mm_Lead
                            'リード
                            If SetLeadLocation(Pict, Index, X, Y, -Xorg, -Yorg, j) = False Then
                                GoTo NextObj2
                            End If
                            ' The size check is applied only when the lead's line is shown; the
                            ' angle comes from the shared ArrowAngle set by the helper.
                            If .FlagLineShow = True Then
                                CheckObjectSize(ArrowSnX, ArrowSnY, ArrowEnX, ArrowEnY, False)
                            End If
                            .PX1 = (Xorg + ArrowSnX) / ScaleX
                            .PY1 = (Yorg + ArrowSnY) / ScaleX
                            .pX2 = (Xorg + ArrowEnX) / ScaleX
                            .pY2 = (Yorg + ArrowEnY) / ScaleX
                            .Angle = ArrowAngle
                        Case EnumObjectSelect.mm_AddLine
                            If mAddLineObject.SetAddLineLocation(Pict, Index, X, Y, -Xorg, -Yorg, j) = False Then
                                GoTo NextObj2
                            End If
                            ' A coordinate equal to 10000 is stored as 10000 without the offset or
                            ' scale; every other value is converted as usual.
                            If ArrowSnX <> 10000 Then .PX1 = (Xorg + ArrowSnX) / ScaleX Else .PX1 = 10000
                            If ArrowSnY <> 10000 Then .PY1 = (Yorg + ArrowSnY) / ScaleX Else .PY1 = 10000
                            If ArrowEnX <> 10000 Then .PX2 = (Xorg + ArrowEnX) / ScaleX Else .PX2 = 10000
                            If ArrowEnY <> 10000 Then .PY2 = (Yorg + ArrowEnY) / ScaleX Else .PY2 = 10000
                    End Select
                End With
                ' Drops the late-bound reference before the next selected object.
                cTarget = Nothing
NextObj2:
            Next j
            '全体グループチェック
            RenewalGroup(Index)
            ' Redraws with the same negated origin that was passed to the per-kind helpers.
            DrawPicObject(Pict, Index, -Xorg, -Yorg, Nothing)

            ' When the comment form is open, the undo point is reserved there and the method
            ' returns, so the thumbnail form's reservation below is reached only when that form is
            ' closed.
            If cAlbum1.IsFormShown("CommentInfo") = True Then
                CommentInfo.ReserveReDoUnDoCommentInfoAutoShape()
                Exit Sub
            End If

            If cAlbum1.IsFormShown("frmThumbNailPicEdit") = True Then frmThumbNailPicEdit.ReserveReDoUnDoCommentInfoAutoShape()

        Catch
        End Try
    End Sub
End Module
End Namespace
