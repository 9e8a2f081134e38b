' Drives mouse interaction on the ExMamezu drawing surface: MouseMove sets cursors, arms and
' starts move, copy and rotate drags, and draws rubber-band previews, while MouseUp commits the
' shape, vertex, move or copy that the move handler armed. Both handlers coordinate through shared
' form flags (FlagObjectDraw, FlagObjectMoveReady, FlagObjectMove, FlagObjectCopyReady,
' FlagObjectCopy, FlagAddPointToPolygon), so MouseUp acts on the state that MouseMove left. The
' selection lives in SelectedObjectClass, a two-row array whose row 0 holds object types and row 1
' holds object numbers. The remaining routines compute the page scale and either replace or
' re-handle the first plain bitmap clip picture in the selection.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel
Imports Office = Microsoft.Office.Core
Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs on every pointer move. When a left drag is under way it picks move or copy by the Ctrl
    ''' key and by the state of mYokoTextBoxObject.FlagCtrlMove. The copy and move branches refresh
    ''' and exit early, so the drawing-cursor code further down runs only when no drag has started.
    ''' </summary>
    Private Sub ExMamezu_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ExMamezu.MouseMove
        Dim X As Single
        Dim Y As Single
        Dim RetC As cAPIFunctions.RECTEx
        Dim FlagBorderDrawn As Boolean
        Dim Button As MouseButtons = e.Button
        Dim KeyCode As Keys = Windows.Forms.Control.ModifierKeys

        X = e.X
        Y = e.Y

        If Me.IsOnlyPicViewObject = True Then Exit Sub 'Picviewの時は操作禁止

        ' The right-click hint shows only while no small figure is stored, and it is set just once
        ' rather than on every move.
        If emMamezuPicArray = String.Empty Then
            If ToolTip1.GetToolTip(ExMamezu) = String.Empty Then
                ToolTip1.SetToolTip(ExMamezu, "豆図の挿入/編集は、本欄上にて右クリック!")
            End If
        Else
            ToolTip1.SetToolTip(ExMamezu, String.Empty)
        End If
        ' At tab index 0 only the cursor shape is managed, and the selection and drag logic below
        ' is skipped entirely.
        If Me.GetSelectedIndex() = 0 Then
            If FlagObjectDraw = True Then
                If DrawObjectClass <> EnumObjectSelect.mm_NonObject Then
                    ExMamezu.Cursor = Cursors.Cross
                Else
                    ExMamezu.Cursor = Cursors.Default 'IDC_ARROW
                End If
            Else
                ExMamezu.Cursor = Cursors.Default 'IDC_ARROW
            End If
            Exit Sub
        End If


        'ハンドルの位置と一致している時
        If FlagObjectMoveReady = False And FlagObjectDraw = False Then
            'ハンドル上にマウスがある時のカーソル形状の指定
            If FlagObjectMove = False Then
                ' With nothing armed, being drawn or moving, the cursor follows whatever lies
                ' under the pointer, such as a resize or rotate handle.
                If mYokoTextBoxObject.FlagCtrlMove = False Then
                    CursorInSelectedObject(ExMamezu, 1, KeyCode, X, Y, 0, 0)
                End If
            End If
        End If

        '移動入力中に移動の対象となったオブジェクトがなくなった時
        If Button = MouseButtons.Left Then
            ' An upper bound of -1 means nothing is selected, so a left drag over an empty
            ' selection neither moves nor copies.
            If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                If mYokoTextBoxObject.FlagCtrlMove = True Then
                    If (KeyCode And Keys.Control) <> 0 Then
                        ExMamezu.Cursor = DragCopyCursor
                        FlagObjectCopyReady = True
                    Else
                        ExMamezu.Cursor = Cursors.SizeAll 'IDC_SIZEALL
                        FlagObjectMoveReady = True
                    End If
                ElseIf (KeyCode And Keys.Control) <> 0 Then
                    ExMamezu.Cursor = DragCopyCursor
                    FlagObjectCopyReady = True
                    mYokoTextBoxObject.FlagCtrlMove = True
                End If
            End If
            ' This builds a 5-pixel dead zone around the mouse-down point. With a press at
            ' (100,100) the box is (98,98)-(102,102), and a copy begins only after the pointer
            ' leaves it, for example at (103,100).
            cAPIFunctions.SetRect(RetC, m_MouseDownX - 2, m_MouseDownY - 2, m_MouseDownX + 2, m_MouseDownY + 2)
            If FlagObjectCopyReady = True Then
                If cAPIFunctions.PtInRect(RetC, X, Y) = 0 Then '四角から外に出た場合
                    If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                        FlagObjectCopy = True
                        OldX2 = X
                        OldY2 = Y
                        ExMamezu.Refresh()
                        Exit Sub
                    End If
                End If
            End If
            ' Unlike copying, moving starts on the first left-button move with no dead-zone check.
            If FlagObjectMoveReady = True Then

                If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                    If IsHandlePosNone() Then
                        CursorInSelectedObject(ExMamezu, 1, KeyCode, X, Y, 0, 0)
                    End If
                    FlagObjectMove = True
                    ' The rotation increment is the angle of the pointer around the shape's centre
                    ' minus the rotation the shape had when the drag began. MouseUp later applies
                    ' it through the renewal routines.
                    If FlagRotateEllipse = True Then
                        m_IncrementRotateAngle = mEllipseObject.GetRotateAngle(X, Y,
                                                                               EllipseCenterPT, KeyCode) - OldEllipseRotation
                    ElseIf FlagRotateRect = True Then
                        m_IncrementRotateAngle = mEllipseObject.GetRotateAngle(X, Y,
                                                                               RectCenterPT, KeyCode) - OldRectRotation
                    ElseIf FlagRotatePolygon = True Then
                        m_IncrementRotateAngle = mEllipseObject.GetRotateAngle(X, Y,
                                                                               PolygonCenterPT, KeyCode) - OldPolygonRotation
                    End If
                    OldX2 = X
                    OldY2 = Y
                    ExMamezu.Refresh()
                    Exit Sub
                End If
            End If
        End If
        If FlagObjectDraw = True Then
            If DrawObjectClass <> EnumObjectSelect.mm_NonObject Then
                ' Every non-polygon class gets the cross cursor. Polygon drawing then chooses by
                ' free-form type and line type.
                If (DrawObjectClass <> EnumObjectSelect.mm_Polygon) Or DrawObjectClass = EnumObjectSelect.mm_Lead Then
                    ExMamezu.Cursor = Cursors.Cross 'IDC_CROSS
                ElseIf m_FreeFormType = EnumFreeFormType.mm_Polygon Then
                    ExMamezu.Cursor = Cursors.Cross 'IDC_CROSS
                ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypePolyLine Or m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
                    ExMamezu.Cursor = Cursors.Cross 'IDC_CROSS
                ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then '投げ縄のとき
                    If Button = MouseButtons.None Then
                        ExMamezu.Cursor = Cursors.Cross 'IDC_CROSS
                    ElseIf Button = MouseButtons.Left Then
                        ' The pen cursor appears only while a freehand lasso stroke is held down,
                        ' and only if it has been created.
                        If m_PenCursor IsNot Nothing Then
                            ExMamezu.Cursor = m_PenCursor   'j カーソル変更
                        End If
                    End If
                End If
            Else
                ExMamezu.Cursor = Cursors.Default 'IDC_ARROW
            End If
        End If
        ' Non-polygon shapes draw a rubber-band outline only while the left button is held, and
        ' OldX2/OldY2 keep the latest corner.
        If FlagObjectDraw = True Then
            If DrawObjectClass <> EnumObjectSelect.mm_Polygon Then
                If Button = MouseButtons.Left Then
                    OldX2 = X
                    OldY2 = Y
                    If DrawObjectClass = EnumObjectSelect.mm_Ellipse Then FlagEllipseDraw = True
                    FlagBorderDrawn = DrawObjectBorderLine(ExMamezu, 1, KeyCode, X, Y, 0, 0)
                End If
            Else
                If DrawObjectClass = EnumObjectSelect.mm_Polygon Then
                    If Button = MouseButtons.None Then
                        ' With at least one vertex registered, the hover preview draws a segment
                        ' to the pointer. Its result becomes FlagAddPointToPolygon, which decides
                        ' whether the next MouseUp registers a vertex.
                        If m_PolygonIndex >= 0 Then
                            FlagBorderDrawn = DrawObjectBorderLine(ExMamezu, 1, KeyCode, X, Y, 0, 0)
                            FlagAddPointToPolygon = FlagBorderDrawn
                        End If
                    ElseIf Button = MouseButtons.Left Then
                        If m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
                            '投げ縄---外枠部分消去
                            TrimDrawLassoBorderLine(ExMamezu, X, Y, 0, 0, MamezuPageScale)
                        End If
                    End If
                End If
            End If
        ElseIf cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
            ExMamezu.Cursor = Cursors.Default 'IDC_ARROW
        End If

    End Sub


    ''' <summary>
    ''' Commits the action armed in MouseMove, then resets the drag flags. Polygon and polyline
    ''' clicks exit early and leave FlagObjectDraw set, so vertex entry continues across clicks.
    ''' </summary>
    Private Sub ExMamezu_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ExMamezu.MouseUp
        Dim Button As MouseButtons = e.Button
        Dim KeyCode As Keys = Windows.Forms.Control.ModifierKeys
        Dim X As Single
        Dim Y As Single

        X = e.X
        Y = e.Y

        ' The device context release and the ellipse flag reset come before any early exit, so
        ' they happen even when the view is read-only.
        ReleasepHDC()
        FlagEllipseDraw = False

        If Me.IsOnlyPicViewObject() = True Then Exit Sub 'Picviewの時は操作禁止
        '屋形船の自動頂点付加モードの時は抜け
        If emFlagLeadStringAngleMode = True Then Exit Sub

        ' A non-left release while drawing only refreshes the grouping button, so nothing is
        ' committed.
        If Button <> MouseButtons.Left Then
            If FlagObjectDraw = True Then
                SetGroupingButton()
                Exit Sub
            End If
        End If

        If Button = MouseButtons.Left Then
            mYokoTextBoxObject.FlagCtrlMove = False
            ' When a copy drag is released without Ctrl, it becomes a move: FlagObjectMove sends
            ' it through the renewal branch below.
            If FlagObjectCopy = True Then

                ' The copy is placed at the release point, and every drag flag is cleared first so
                ' that no move renewal follows.
                If (KeyCode And Keys.Control) <> 0 Then
                    FlagObjectCopy = False
                    FlagObjectCopyReady = False
                    FlagObjectDraw = False
                    FlagObjectMoveReady = False
                    FlagObjectMove = False
                    ExMamezuPanel.Cursor = Cursors.Default
                    CopyDrawClass(ExMamezu, 1, MamezuPageScale, 0, 0, X, Y)
                    SetGroupingButton()
                    Exit Sub
                Else
                    FlagObjectMove = True
                End If

            End If
        End If

        If Me.IsOnlyPicViewObject() = False Then  'Picviewの時は操作禁止

            If FlagObjectDraw = True Then
                If DrawObjectClass = EnumObjectSelect.mm_Polygon Then
                    If Me.GetSelectedIndex = 1 Then
                        If m_FreeFormType = EnumFreeFormType.mm_Polygon Then
                            ' The index advances on each click, so a value of -1 becomes 0 and
                            ' registers the first vertex. Later clicks add a vertex only if the
                            ' hover preview set FlagAddPointToPolygon.
                            m_PolygonIndex = m_PolygonIndex + 1     'j 20091102
                            If m_PolygonIndex = 0 Or FlagAddPointToPolygon = True Then '１つめの頂点座標の登録・追加
                                RegPolygonClass(ExMamezu, 1, 0, 0)
                            End If
                            SetGroupingButton()
                            ' Exiting here keeps FlagObjectDraw and DrawObjectClass set, so the
                            ' next click keeps adding vertices to the same polygon.
                            Exit Sub
                        Else
                            If m_FlagPolyLineType = EnumPolyLineType.mm_LineTypePolyLine Or m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
                                m_PolygonIndex = m_PolygonIndex + 1     'j 20091102
                                If m_PolygonIndex = 0 Or FlagAddPointToPolygon = True Then '１つめの頂点座標の登録・追加
                                    RegPolygonClass(ExMamezu, 1, 0, 0)
                                End If
                                SetGroupingButton()
                                ' This flag marks a curve that still needs checking, and MouseUp
                                ' itself never clears it.
                                If m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeCurve Then FlagVerifyPolyLineCurve = True
                                Exit Sub
                            ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
                                ' The freehand lasso ends on release: the cursor resets, the pen
                                ' cursor is destroyed and the trimming is finalised.
                                PicView.Cursor = Cursors.Default
                                DestroyCursor(m_PencurPtr, m_PenCursor)
                                TrimLassoEnd()
                                SetGroupingButton()
                                Exit Sub
                            End If
                        End If
                    Else
                        SetGroupingButton()
                        Exit Sub
                    End If
                Else
                    ' For an ellipse the drawing flag is cleared and the surface repainted before
                    ' the shape is registered.
                    If (DrawObjectClass = EnumObjectSelect.mm_Ellipse) Then
                        FlagObjectDraw = False
                        ExMamezu.Refresh()
                    End If
                    RegObjectClass(ExMamezu, 1, 0, 0)
                    ToolbarZorderButtonEnabledChange()

                End If
                ToolBarFormatButtonsEnabledChange()
            ElseIf mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                ReDrawObjectWithTextBox(True)
            End If
            FlagObjectDraw = False
            FlagObjectMoveReady = False
            ' A single selected object that is a polygon is renewed point-wise, either as a whole
            ' or at one vertex depending on m_PolygonMove. Any other selection is renewed using
            ' the release coordinates.
            If FlagObjectMove = True Then
                FlagObjectMove = False
                If Not (cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 And SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Polygon)) Then
                    RenewalClass(ExMamezu, 1, X, Y, 0, 0)
                Else
                    If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
                        RenewalAllPointPolygonClass(ExMamezu, 1, 0, 0)
                    Else
                        RenewalOnePointPolygonClass(ExMamezu, 1, 0, 0)
                    End If

                End If
            End If
            ' These resets run after every committed action, leaving no drawing class or copy
            ' state for the next gesture.
            FlagObjectMove = False
            DrawObjectClass = EnumObjectSelect.mm_NonObject
            FlagObjectCopy = False
            FlagObjectCopyReady = False
            SetGroupingButton()
        End If

    End Sub

    ''' <summary>
    ''' The scale is pixels per real unit: a 400-pixel panel width over a real width of 200 gives 2.
    ''' </summary>
    Private Sub SetMamezuPageScale()
        Dim ZumenSize As SizeF

        GetMamezuRealSize(GetPicPageNum(emPicNum), ZumenSize, m_FlagPaperSize)    '20030311パラメータ追加

        ' A zero real width would divide by zero, so the previous scale is kept.
        If ZumenSize.Width <> 0 Then
            MamezuPageScale = ExMamezuPanel.ClientRectangle.Width / (ZumenSize.Width)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the first plain bitmap clip picture in the selection with a copy carrying the given
    ''' handle and the top Z-order, then redraws and records an undo step. It returns False (the
    ''' default) when no selection or no such picture exists, and True otherwise.
    ''' </summary>
    Public Function DrawGasituChangedClipPic(ByVal tmpHandle As Integer) As Boolean
        Dim i As Integer
        Dim SelectedObjType As EnumObjectSelect
        Dim cClipPicTmp As cClipPic = Nothing
        Dim TmpObject As cClipPic

        ' A first-dimension upper bound of 1 means the two-row type/number layout, which is the
        ' only layout scanned here.
        If cDrawPicture.GetUbound(SelectedObjectClass, 0) = 1 Then
            '貼付物がある場合の処理
            For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
                SelectedObjType = SelectedObjectClass(0, i)
                TmpObject = GetSelectedObjectClass(0, i)
                ' Pictures with a background board, background pictures and non-bitmap types are
                ' all skipped, and only the first one that qualifies is taken.
                If TmpObject Is Nothing Then Continue For
                Select Case SelectedObjType
                    Case EnumObjectSelect.mm_ClipPic
                        '貼り付けむすべての枠選択や背景写真は対象外とする
                        If TmpObject.m_cBKBoard Is Nothing Then
                            If TmpObject.FlagBKBoard = False Then
                                If TmpObject.PicType = EnumPicType.MM_Bitmap Then
                                    cClipPicTmp = TmpObject
                                    Exit For
                                End If
                            End If
                        End If
                End Select
            Next i
        Else
            Exit Function
        End If
        If cClipPicTmp Is Nothing Then Exit Function

        ' The copy is made before DeleteSelectedObject runs, because that call removes the source
        ' picture together with the rest of the selection.
        TmpObject = New cClipPic
        cAlbumObjectArray.cClipPicCopy(cClipPicTmp, TmpObject)
        Call DeleteSelectedObject(0, -HScrollValue, -VScrollvalue, False)
        ' Both counters grow by one, so the new picture is stacked above all others and gets a
        ' fresh collection key, for example number 7 stored under the key "7".
        MaxZorder(0) = MaxZorder(0) + 1
        ClipPicNum(0) = ClipPicNum(0) + 1
        TmpObject.Handle = tmpHandle
        TmpObject.Zorder = MaxZorder(0)
        colClipPic(0).Add(CStr(ClipPicNum(0)), TmpObject)
        ' The selection is rebuilt to hold only the new picture, so later operations act on the
        ' replacement.
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = 10 'mm_ClipPic
        SelectedObjectClass(1, 0) = ClipPicNum(0)

        Call DrawAutoShape(Nothing)

        ' An undo/redo point is recorded only after the redraw, so it captures the replaced
        ' picture.
        Call ReserveReDoUnDoCommentInfoAutoShape()

        Return True
    End Function
    ''' <summary>
    ''' Uses the same search as DrawGasituChangedClipPic but changes the handle on the existing
    ''' picture in place, with no copy, no Z-order change and no undo record. Redrawing can be
    ''' skipped through FlagShow.
    ''' </summary>
    Public Sub DrawGasituClipPic(ByVal tmpHandle As Integer, Optional ByVal FlagShow As Boolean = True)
        Dim i As Integer
        Dim SelectedObjType As EnumObjectSelect
        Dim cClipPicTmp As cClipPic = Nothing
        Dim TmpObject As cClipPic

        If cDrawPicture.GetUbound(SelectedObjectClass, 0) = 1 Then
            '貼付物がある場合の処理
            For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
                SelectedObjType = SelectedObjectClass(0, i)
                TmpObject = GetSelectedObjectClass(0, i)
                If TmpObject Is Nothing Then Continue For
                Select Case SelectedObjType
                    Case EnumObjectSelect.mm_ClipPic
                        '貼り付けむすべての枠選択や背景写真は対象外とする
                        If TmpObject.m_cBKBoard Is Nothing Then
                            If TmpObject.FlagBKBoard = False Then
                                If TmpObject.PicType = EnumPicType.MM_Bitmap Then
                                    cClipPicTmp = TmpObject
                                    Exit For
                                End If
                            End If
                        End If
                End Select
            Next i
        Else
            Exit Sub
        End If
        If cClipPicTmp Is Nothing Then Exit Sub

        ' The handle is set even when FlagShow is False, so a later redraw will show it.
        cClipPicTmp.Handle = tmpHandle
        If FlagShow Then DrawAutoShape(Nothing)

    End Sub

End Class
End Namespace
