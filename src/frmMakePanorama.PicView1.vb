' Mouse, wheel and paint handling for the first picture view of the panorama form. It covers
' placing the two panorama reference points, drawing and moving rectangle and polygon trim
' regions, edge trimming, left-drag scrolling and middle-button scrolling. The handlers share
' form-level state: mode flags, the last pointer position in OldX/OldY, the press point in
' m_MouseDownX/Y, and the scroll values. MouseMove updates that state and calls Refresh, Paint
' reads it to draw the matching overlay on top of the picture, and MouseUp commits the result and
' clears the move flags.
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks a pan cursor from the pointer offset and snaps the ByRef offsets to the direction it
    ''' shows. Atan2 is given the horizontal shift as its first argument, so the angle is measured
    ''' from the vertical axis. Below 22.5 degrees the move is vertical, from 22.5 up to 67.5 it is
    ''' diagonal, and above that it is horizontal. For example, (10, 3) gives about 73 degrees, so
    ''' the result is PanEast with Vshift set to 0. A zero offset matches no branch and returns
    ''' NoMove2D.
    ''' </summary>
    Private Function ShowCursor(ByRef Hshift As Integer, ByRef Vshift As Integer) As Cursor
        Dim NewCursor As Cursor
        Dim rad As Single

        NewCursor = Cursors.NoMove2D
        ' Both shifts are Integers, so Abs(Vshift) < 0.1 holds only when Vshift is exactly 0.
        If Hshift > 0 And Abs(Vshift) < 0.1 Then
            NewCursor = Cursors.PanEast
            Vshift = 0
        ElseIf Hshift < 0 And Abs(Vshift) < 0.1 Then
            NewCursor = Cursors.PanWest
            Vshift = 0
        ElseIf Hshift >= 0 And Vshift > 0 Then
            rad = Atan2(Hshift, Vshift) * 180 / PI
            If rad < 22.5 Then
                NewCursor = Cursors.PanSouth
                Hshift = 0
            ElseIf rad < 67.5 Then
                NewCursor = Cursors.PanSE
                ' On a diagonal, both components take the larger magnitude, so the move runs at
                ' exactly 45 degrees. For example, (5, 3) becomes (5, 5).
                If Hshift > Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf rad <= 90 Then
                NewCursor = Cursors.PanEast
                Vshift = 0
            End If
        ElseIf Hshift <= 0 And Vshift > 0 Then
            rad = Atan2(-Hshift, Vshift) * 180 / PI
            If rad < 22.5 Then
                NewCursor = Cursors.PanSouth
                Hshift = 0
            ElseIf rad < 67.5 Then
                NewCursor = Cursors.PanSW
                ' The signs are mirrored for the south-west quadrant. Hshift stays negative and
                ' Vshift stays positive after snapping.
                If -Hshift > Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf rad <= 90 Then
                NewCursor = Cursors.PanWest
                Vshift = 0
            End If
        ElseIf Hshift <= 0 And Vshift < 0 Then
            rad = Atan2(-Hshift, -Vshift) * 180 / PI
            If rad < 22.5 Then
                NewCursor = Cursors.PanNorth
                Hshift = 0
            ElseIf rad < 67.5 Then
                NewCursor = Cursors.PanNW
                ' Both values are negative here, so copying one into the other keeps the
                ' north-west signs.
                If -Hshift > -Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf rad <= 90 Then
                NewCursor = Cursors.PanWest
                Vshift = 0
            End If
        ElseIf Hshift >= 0 And Vshift < 0 Then
            rad = Atan2(Hshift, -Vshift) * 180 / PI
            If rad < 22.5 Then
                NewCursor = Cursors.PanNorth
                Hshift = 0
            ElseIf rad < 67.5 Then
                NewCursor = Cursors.PanNE
                ' In the north-east quadrant Vshift is negative, so it is negated when copied from
                ' or to Hshift.
                If Hshift > -Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf rad <= 90 Then
                NewCursor = Cursors.PanEast
                Vshift = 0
            End If
        End If
        ShowCursor = NewCursor
        Exit Function
    End Function
    ''' <summary>
    ''' Resets polygon-trim state so a new polygon can be drawn on whichever view is active. It
    ''' drops any existing trim polygon and sets the vertex index to -1, meaning no vertex yet. It
    ''' then creates an empty cPolygon with a dotted outline.
    ''' </summary>
    Private Sub InitDrawPolygonClass()
        Dim PicView As System.Windows.Forms.PictureBox

        If PicViewKind = EnumPicViewKind.MM_One Then
            PicView = PicView1
        Else
            PicView = PicView2
        End If

        ' The refresh clears any overlay painted for the previous polygon before its state is
        ' discarded.
        PicView.Refresh()

        m_TrimPolygon = Nothing

        NewDrawClass = Nothing
        FlagTrimPolygonShown = False

        PicView.Cursor = Cursors.Cross
        m_PolygonIndex = -1
        m_DrawingPolygonNum = 0
        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
        NewDrawClass = New cPolygon
        With NewDrawClass
            .LineWeightIndex = 3
            .LineColorIndex = 0
            .PenStyle = cPenStyle.mm_PS_DOT
        End With
        Exit Sub
    End Sub

    Private Sub PicView1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicView1.MouseEnter
        ' While the pointer is over view 1, only view 2 is flagged for painting. Leaving view 1
        ' flags both views and refreshes them.
        FlagPicView1Paint = False
        FlagPicView2Paint = True

        PicView1.Refresh()
    End Sub
    Private Sub PicView1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicView1.MouseLeave
        FlagPicView1Paint = True
        FlagPicView2Paint = True

        PicView1.Refresh()
        PicView2.Refresh()
    End Sub
    Private Sub PicView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView1.MouseMove
        Dim NewX, NewY, VBias, HBias, OldHScroll, OldVScroll As Single
        Dim Keyvalues As System.Windows.Forms.Keys
        Dim mouse As System.Windows.Forms.MouseButtons
        Dim PicX As Single
        Dim PicY As Single
        Dim TrimRect As RECTEx

        ' The picture box takes focus as soon as the pointer moves over it.
        CType(sender, System.Windows.Forms.PictureBox).Select()

        mouse = e.Button

        PicX = e.X
        PicY = e.Y

        Keyvalues = System.Windows.Forms.Control.ModifierKeys
        ' The previous pointer position is saved before OldX/OldY are overwritten below.
        ' LeftButtonScroll needs it to compute the drag distance.
        OldHScroll = OldX
        OldVScroll = OldY
        ' A zero display width means no picture is loaded, so the move is ignored.
        If PictW1 = 0 Then Exit Sub
        m_KeyValues = Keyvalues
        If emFlagSetPanoramaPointMode Then
            OldX = PicX
            OldY = PicY

            ' An upper bound of 1 means both reference points (indices 0 and 1) exist. Only then
            ' can the point being dragged follow the pointer, stored in image coordinates.
            If GetUbound(OrgPicView1PointF, 0) = 1 Then
                If FlagPanoramaPoint1Move Then
                    OrgPicView1PointF(0).X = GetMapX(PicX, EnumPicViewKind.MM_One)
                    OrgPicView1PointF(0).Y = GetMapY(PicY, EnumPicViewKind.MM_One)
                ElseIf FlagPanoramaPoint2Move Then
                    OrgPicView1PointF(1).X = GetMapX(PicX, EnumPicViewKind.MM_One)
                    OrgPicView1PointF(1).Y = GetMapY(PicY, EnumPicViewKind.MM_One)
                End If
            End If
            If mouse <> Windows.Forms.MouseButtons.Middle Then
                If GetUbound(OrgPicView1PointF, 0) <= 0 Then
                    CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Cross
                Else
                    If PtInPoint1Marker(PicX, PicY, EnumPicViewKind.MM_One) Or
                       PtInPoint2Marker(PicX, PicY, EnumPicViewKind.MM_One) Then
                        CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Hand
                    Else
                        CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Default
                    End If
                End If
            End If
            CType(sender, System.Windows.Forms.PictureBox).Refresh()
            ' From here the GoTo jumps route panorama mode into the shared tails. The middle
            ' button goes to middle scrolling. A left drag with no point grabbed and both points
            ' placed goes to drag scrolling. Everything else only records the pointer position.
            If mouse <> Windows.Forms.MouseButtons.Left Then
                If mouse = Windows.Forms.MouseButtons.Middle Then
                    GoTo MiddleButtonCursor
                Else
                    GoTo DoNotMiddleButtonCursor
                End If
            End If
            If Not FlagPanoramaPoint1Move And Not FlagPanoramaPoint2Move Then
                If GetUbound(OrgPicView1PointF, 0) <> 1 Then
                    GoTo DoNotMiddleButtonCursor
                End If
                GoTo LeftButtonScroll
            End If
            GoTo DoNotMiddleButtonCursor
        End If

        If FlagTrimShown Then
            If mouse = Windows.Forms.MouseButtons.Left Then  '左ボタンが押されている
                OldX = PicX
                OldY = PicY
                If FlagTrimMoveReady Then
                    ' A move starts only once the pointer leaves a small rectangle around the
                    ' press point. This stops a plain click from shifting the trim rectangle.
                    SetRect(TrimRect, CInt(m_MouseDownX - 2), CInt(m_MouseDownY - 2), CInt(m_MouseDownX + 2), CInt(m_MouseDownY + 2))
                    If PtInRect(TrimRect, CInt(PicX), CInt(PicY)) = 0 Then
                        FlagTrimMove = True
                        OldX = PicX
                        OldY = PicY
                        emKeyValues = Keyvalues
                        CType(sender, System.Windows.Forms.PictureBox).Refresh()
                        Exit Sub
                    End If
                End If
            End If
            CursorInTrimRect(PicX, PicY)
            Exit Sub
        ElseIf FlagTrimPolygonShown Then
            If mouse = System.Windows.Forms.MouseButtons.Left Then '左ボタンが押されている
                OldX = PicX
                OldY = PicY

                If FlagTrimPolygonMoveReady Then
                    ' The same dead zone as for the rectangle keeps a click on the polygon from
                    ' starting a move.
                    SetRect(TrimRect, CInt(m_MouseDownX - 2), CInt(m_MouseDownY - 2), CInt(m_MouseDownX + 2), CInt(m_MouseDownY + 2))
                    If PtInRect(TrimRect, CInt(PicX), CInt(PicY)) = 0 Then
                        FlagTrimPolygonMove = True
                        emKeyValues = Keyvalues
                        CType(sender, System.Windows.Forms.PictureBox).Refresh()
                        Exit Sub
                    End If
                End If
            End If
            CursorInTrimPolygon(m_TrimPolygon, PicX, PicY)
            Exit Sub
        ElseIf emFlagEdgeTrimMode Then
            CType(sender, System.Windows.Forms.PictureBox).Refresh()
            OldX = PicX
            OldY = PicY
            ' With no button held, only the cursor shape is updated for the edge under the
            ' pointer. A left drag that leaves the dead zone starts an edge move, which Paint then
            ' draws.
            If mouse = Windows.Forms.MouseButtons.None Then
                Me.SetEdgeTrimCursor(
                                    CType(sender, System.Windows.Forms.PictureBox),
                                    GetPicRect(EnumPicViewKind.MM_One), PicX, PicY,
                                    HScrollValue1, VScrollValue1)
            ElseIf mouse = Windows.Forms.MouseButtons.Left Then
                SetRect(
                        TrimRect,
                        CInt(m_MouseDownX - 2), CInt(m_MouseDownY - 2),
                        CInt(m_MouseDownX + 2), CInt(m_MouseDownY + 2)
                       )
                If PtInRect(TrimRect, CInt(PicX), CInt(PicY)) = 0 Then
                    FlagEdgeTrimMove = True
                    OldX = PicX
                    OldY = PicY
                    emKeyValues = Keyvalues
                    CType(sender, System.Windows.Forms.PictureBox).Refresh()
                    Exit Sub
                End If
            End If
            Exit Sub
        ElseIf FlagTrimDrawStart Then
            ' While a rubber-band rectangle is being dragged, OldX/OldY become its moving corner,
            ' and the refresh lets Paint redraw it.
            If FlagTrimDraw Then
                OldX = PicX
                OldY = PicY
                emKeyValues = Keyvalues
                CType(sender, System.Windows.Forms.PictureBox).Refresh()
            End If
            CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Cross
            GoTo DoNotMiddleButtonCursor
        ElseIf FlagTrimPolygonDrawStart Then
            If FlagTrimPolygonDraw Then
                If mouse = Windows.Forms.MouseButtons.None Then
                    ' The rubber-band line needs a previous vertex, so it is drawn only after the
                    ' first vertex exists. Its result records whether the current position can be
                    ' added as a vertex, and MouseUp checks that result.
                    If m_PolygonIndex >= 0 Then
                        FlagAddPointToPolygon =
                                                DrawPolygonBorderLine(
                                                PicView1, Keyvalues,
                                                PicX, PicY,
                                                -HScrollValue1, -VScrollValue1
                                                )
                    End If
                End If
            End If
            CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Cross
            GoTo DoNotMiddleButtonCursor
        End If

        If mouse = Windows.Forms.MouseButtons.Left Then
LeftButtonScroll:
            CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Default
            If FlagPicMoveX Then
                ' The scroll moves against the pointer, so the image follows the drag. For
                ' example, with HScrollValue1 = 100 and the pointer moving from 50 to 60, HBias is
                ' -10 and NewX is 90. The result is clamped to between 0 and HMaxValue1 before it
                ' is written to the scrollbar.
                HBias = -(PicX - OldHScroll)
                OldHScrollValue1 = HScrollValue1
                NewX = OldHScrollValue1 + HBias
                If NewX < 0 Then
                    NewX = 0
                ElseIf NewX > HMaxValue1 Then
                    NewX = HMaxValue1
                End If
                HScroll1.Value = CInt(NewX)
                HScrollValue1 = NewX
            End If
            If FlagPicMoveY Then
                VBias = -(PicY - OldVScroll)
                OldVScrollValue1 = VScrollValue1
                NewY = OldVScrollValue1 + VBias
                If NewY < 0 Then
                    NewY = 0
                ElseIf NewY > VMaxValue1 Then
                    NewY = VMaxValue1
                End If
                VScroll1.Value = CInt(NewY)
                VScrollValue1 = NewY
            End If
            CType(sender, System.Windows.Forms.PictureBox).Refresh()
            OldVScrollValue1 = VScrollValue1
            OldHScrollValue1 = HScrollValue1
        ElseIf mouse = Windows.Forms.MouseButtons.Middle Then
MiddleButtonCursor:
            If FlagMiddleMoveX Then
                ' The offset is taken from the middle-button press point, not the previous move,
                ' and is scaled by 1.5. A pointer 20 px right of the press gives 30. A disabled
                ' axis yields 0.
                MiddleHshift = CInt((e.X - MiddleMouseDownX) * 1.5)
            Else
                MiddleHshift = Int(0)
            End If
            If FlagMiddleMoveY Then
                MiddleVshift = CInt((e.Y - MiddleMouseDownY) * 1.5)
            Else
                MiddleVshift = Int(0)
            End If
        ElseIf mouse = Windows.Forms.MouseButtons.None Then
            CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Default
        End If
DoNotMiddleButtonCursor:
        ' Every path that reaches here records the current position, which becomes the reference
        ' for the next move event.
        OldX = PicX
        OldY = PicY
        Exit Sub
    End Sub
    ''' <summary>
    ''' Draws a temporary line from the last polygon vertex to the pointer. It returns True only
    ''' when CanAddPolygonVertex accepts the pointer position, in image coordinates, as the next
    ''' vertex. It returns False when there is no polygon being drawn.
    ''' </summary>
    Private Function DrawPolygonBorderLine(
            ByVal Pict As System.Windows.Forms.PictureBox, ByVal KeyValues As System.Windows.Forms.Keys,
            ByVal X As Single, ByVal Y As Single,
            ByVal Xorg As Single, ByVal Yorg As Single
            ) As Boolean
        Dim ResultShape As Boolean
        Dim NewPen As Integer
        Dim OldPen As Integer
        Dim oldPt As System.Drawing.Point
        Dim LastPoint As mPolygonObject.Vector2f
        Dim NewX As Single
        Dim NewY As Single
        Dim PicX0 As Single
        Dim PicY0 As Single
        Dim oldDrawMode As Integer
        Dim hdc As Integer
        Dim Gr As Graphics

        If NewDrawClass Is Nothing Then
            DrawPolygonBorderLine = False
            Exit Function
        End If

        ' NumPoint - 1 is the last vertex added. Its image coordinates are mapped back to screen
        ' coordinates to serve as the line's start.
        LastPoint = NewDrawClass.Point(NewDrawClass.NumPoint - 1)

        ' The line is drawn straight onto the control's surface, outside Paint. Refreshing first
        ' repaints the view, so the line from the previous mouse move does not stay behind.
        Pict.Refresh()
        Gr = Pict.CreateGraphics
        hdc = Gr.GetHdc()

        PicX0 = GetPicX(LastPoint.x, PicViewKind)
        PicY0 = GetPicY(LastPoint.y, PicViewKind)

        ' With Shift held, AngleByStep is applied to the pointer position relative to the last
        ' vertex before the position is validated and drawn.
        If (KeyValues And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
            AngleByStep(PicX0, PicY0, X, Y)
        End If
        NewX = GetMapX(X, PicViewKind)
        NewY = GetMapY(Y, PicViewKind)
        If NewDrawClass IsNot Nothing Then
            If Not CanAddPolygonVertex(NewDrawClass, NewX, NewY) Then
                Gr.ReleaseHdc(hdc)
                Gr.Dispose()
                DrawPolygonBorderLine = False
                Exit Function
            End If
        End If

        NewX = X
        NewY = Y
        m_AddPolygonPoint.x = X
        m_AddPolygonPoint.y = Y
        oldDrawMode = GetROP2(hdc)
        ' The R2_NOT raster operation draws by inverting the pixels under the line, so it stays
        ' visible on any image colour.
        SetROP2(hdc, cRop2Const.mm_R2_NOT)

        NewPen = CreatePen(cPenStyle.mm_PS_SOLID, 1, FromColor(System.Drawing.Color.Black))
        OldPen = SelectObject(hdc, NewPen)

        MoveToEx(hdc, PicX0, PicY0, oldPt)
        LineTo(hdc, NewX, NewY)

        ' The original pen is selected back before the new one is deleted, because a GDI pen still
        ' selected into a device context should not be deleted. The raster operation is also
        ' restored before the HDC is released.
        SelectObject(hdc, OldPen)
        DeleteObject(NewPen)
        SetROP2(hdc, oldDrawMode)
        Gr.ReleaseHdc(hdc)
        Gr.Dispose()
        DrawPolygonBorderLine = True
    End Function
    Private Sub PicView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView1.MouseUp
        Dim mouse As System.Windows.Forms.MouseButtons
        Dim PicX As Single
        Dim PicY As Single

        mouse = e.Button
        PicX = e.X
        PicY = e.Y
        If emFlagSetPanoramaPointMode Then
            ' Commits the final position of a dragged reference point. Once both views have two
            ' points, the panorama preview is rebuilt. If the rebuild fails, the drag flags are
            ' cleared and the rest of the cleanup is skipped.
            If GetUbound(OrgPicView1PointF, 0) = 1 Then
                If FlagPanoramaPoint1Move Then
                    OrgPicView1PointF(0).X = GetMapX(PicX, EnumPicViewKind.MM_One)
                    OrgPicView1PointF(0).Y = GetMapY(PicY, EnumPicViewKind.MM_One)
                ElseIf FlagPanoramaPoint2Move Then
                    OrgPicView1PointF(1).X = GetMapX(PicX, EnumPicViewKind.MM_One)
                    OrgPicView1PointF(1).Y = GetMapY(PicY, EnumPicViewKind.MM_One)
                End If
                If GetUbound(OrgPicView2PointF, 0) = 1 Then
                    If Not ShowPanoramaPreview(0) Then
                        FlagPanoramaPoint1Move = False
                        FlagPanoramaPoint2Move = False
                        GoTo ResetPicMove
                    End If
                End If
            End If
            FlagPanoramaPoint1Move = False
            FlagPanoramaPoint2Move = False
            ' A middle release, or a left release with both points placed, goes through the full
            ' cleanup at RestoreMouseDown. Other releases only clear the scroll flags.
            If mouse <> Windows.Forms.MouseButtons.Left Then
                If mouse = Windows.Forms.MouseButtons.Middle Then
                    GoTo RestoreMouseDown
                Else
                    GoTo ResetPicMove
                End If
            End If
            If Not FlagPanoramaPoint1Move And Not FlagPanoramaPoint2Move Then
                If GetUbound(OrgPicView1PointF, 0) <> 1 Then
                    GoTo ResetPicMove
                End If
                GoTo RestoreMouseDown
            End If
            GoTo ResetPicMove

        ElseIf FlagTrimDraw And Not FlagTrimMove Then
            ' The rectangle is registered only if the drag changed both X and Y. For example, a
            ' press at (10,20) and a release at (110,20) make no rectangle. The scroll offsets are
            ' added so the corners are in scrolled panel coordinates.
            If m_MouseDownX + HScrollValue1 <> PicX + HScrollValue1 And m_MouseDownY + VScrollValue1 <> PicY + VScrollValue1 Then
                RegTrimRect(m_MouseDownX + HScrollValue1, m_MouseDownY + VScrollValue1, PicX + HScrollValue1, PicY + VScrollValue1)
                FlagTrimShown = True
                Timer2.Enabled = True
            End If
            FlagTrimDraw = False
            GoTo ResetPicMove
        ElseIf FlagTrimShown And FlagTrimMove Then
            FlagTrimMove = False
            ' TrimMoveRect holds the moved rectangle produced while dragging. Registering it again
            ' clamps it to the image.
            RegTrimRect(TrimMoveRect.intLeft, TrimMoveRect.intTop, TrimMoveRect.intRight, TrimMoveRect.intBottom)
            Timer2.Enabled = True
            FlagTrimMove = False
            FlagTrimMoveReady = False
            GoTo ResetPicMove
        ElseIf FlagTrimPolygonDraw Then
            ' Each release advances the vertex index. The first release, which brings the index to
            ' 0, always registers a vertex. Later releases register one only if the last
            ' rubber-band check allowed it.
            m_PolygonIndex += 1
            If m_PolygonIndex = 0 Or FlagAddPointToPolygon Then
                RegTrimPolygonClass()
            End If
            GoTo ResetPicMove
        ElseIf FlagTrimPolygonShown And FlagTrimPolygonMove Then
            ' A move of the whole polygon renews every point. In any other move mode, a single
            ' vertex is renewed, unless no vertex is selected (index -1), in which case all points
            ' are renewed.
            If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
                TrimRenewalAllPointPolygonClass(m_TrimPolygon)
            Else
                If m_PolygonIndex = -1 Then
                    TrimRenewalAllPointPolygonClass(m_TrimPolygon)
                Else
                    TrimRenewalOnePointPolygonClass()
                End If
            End If
            Timer2.Enabled = True
            FlagTrimPolygonMove = False
            FlagTrimPolygonMoveReady = False
            GoTo ResetPicMove
        ElseIf emFlagEdgeTrimMode Then
            EdgeTrimPic(PicX, PicY)
            ResetEdgeTrim()
            GoTo ResetPicMove
        End If
RestoreMouseDown:
        ' Stopping Timer1 here also re-enables wheel zooming, which the wheel handler ignores
        ' while that timer runs.
        If Timer1.Enabled Then
            Timer1.Enabled = False
        End If
        If NoMove2DCursor IsNot Nothing Then
            NoMove2DCursor.Dispose()
            NoMove2DCursor = Nothing
        End If

        If NoMoveRectangle <> System.Drawing.Rectangle.Empty Then
            NoMoveRectangle = System.Drawing.Rectangle.Empty
        End If
        ' Clearing the middle-move flags stops the middle-button scrolling. The refresh repaints
        ' view 1 once scrolling has stopped.
        If FlagMiddleMoveX Or FlagMiddleMoveY Then
            FlagMiddleMoveX = False  'スクロール動作を止めるため
            FlagMiddleMoveY = False
            PicView1.Refresh()
        End If
        FlagPicMoveX = False
        FlagPicMoveY = False
        ' Resetting the shifts ensures a stale offset does not carry into the next middle-button
        ' scroll.
        MiddleHshift = Int(0)
        MiddleVshift = Int(0)

        FlagTrimMove = False
        If FlagTrimShown Then
            CType(sender, System.Windows.Forms.PictureBox).Refresh()
            Timer2.Enabled = True
        ElseIf FlagTrimPolygonShown Then
            CType(sender, System.Windows.Forms.PictureBox).Refresh()
            Timer2.Enabled = True
        End If
        CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Default
ResetPicMove:
        FlagPicMoveX = False
        FlagPicMoveY = False
        FlagScroll = False 'AutoScrollのための変数をfalseにする

        Exit Sub
    End Sub
    ''' <summary>
    ''' Converts two corners from panel coordinates into image-pixel coordinates and stores the
    ''' result in m_TrimRect. The stored rectangle is ordered, lies inside the image and is at least
    ''' 15 pixels wide and high wherever the image is that large.
    ''' </summary>
    Private Sub RegTrimRect(
            ByVal X1 As Single, ByVal Y1 As Single,
            ByVal X2 As Single, ByVal Y2 As Single
            )
        Dim embW As Integer
        Dim embH As Integer
        Dim PicLeft As Integer
        Dim PicTop As Integer
        Dim PicW As Integer
        Dim ratio As Single

        If PicViewKind = EnumPicViewKind.MM_One Then
            embW = embW1
            embH = embH1
            PicLeft = PicLeft1
            PicTop = PicTop1
            PicW = PictW1
        Else
            embW = embW2
            embH = embH2
            PicLeft = PicLeft2
            PicTop = PicTop2
            PicW = PictW2
        End If

        ' An image with no size would make the scale ratio meaningless, so nothing is stored.
        If embW = 0 Or embH = 0 Then Exit Sub
        CheckObjectSize(X1, Y1, X2, Y2, False)
        ' The ratio is displayed width over image width. For example, a 400 px display of an 800
        ' px image gives 0.5, so a point 100 px right of PicLeft maps to image x = 200.
        ratio = CSng(PicW / embW)
        X1 = (X1 - PicLeft) / ratio
        Y1 = (Y1 - PicTop) / ratio
        X2 = (X2 - PicLeft) / ratio
        Y2 = (Y2 - PicTop) / ratio
        ' After scaling, ratio is no longer needed and serves as the swap temporary that puts the
        ' corners in ascending order.
        If X1 > X2 Then
            ratio = X2
            X2 = X1
            X1 = ratio
        End If
        If Y1 > Y2 Then
            ratio = Y2
            Y2 = Y1
            Y1 = ratio
        End If
        ' Each axis has three cases. Edge at or before 0 → clamp to 0 and keep at least 15 px.
        ' Edge within the image → widen to 15 px and clip to the image. Edge beyond embW - 15 →
        ' pin to the last 15 px. For example, X1 = -5 and X2 = 8 become 0 and 15.
        If X1 <= 0 Then
            X1 = 0
            If X2 <= 15 Then
                X2 = 15
            Else
                If X2 > embW Then X2 = embW
            End If
        ElseIf X1 <= embW - 15 Then
            If X2 - X1 <= 15 Then X2 = X1 + 15
            If X2 > embW Then X2 = embW
        Else
            X1 = embW - 15
            X2 = embW
        End If

        ' The vertical axis uses the same three cases, bounded by embH.
        If Y1 <= 0 Then
            Y1 = 0
            If Y2 <= 15 Then
                Y2 = 15
            Else
                If Y2 > embH Then Y2 = embH
            End If
        ElseIf Y1 <= embH - 15 Then
            If Y2 - Y1 <= 15 Then Y2 = Y1 + 15
            If Y2 > embH Then Y2 = embH
        Else
            Y1 = embH - 15
            Y2 = embH
        End If
        SetRect(m_TrimRect, CInt(X1), CInt(Y1), CInt(X2), CInt(Y2))
    End Sub

    ''' <summary>
    ''' A positive delta calls 縮小描画1(False), and a zero or negative delta calls 拡大描画1. The event is
    ''' ignored while Timer1 is enabled.
    ''' </summary>
    Private Sub PicView1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView1.MouseWheel
        Dim Wheel As Single
        Dim Keyvalue As System.Windows.Forms.Keys
        Dim mouse As System.Windows.Forms.MouseButtons

        mouse = e.Button

        Keyvalue = System.Windows.Forms.Control.ModifierKeys
        If Timer1.Enabled Then Exit Sub
        Wheel = e.Delta

        If Wheel > 0 Then
            縮小描画1(False)
        Else
            拡大描画1()
        End If
        Exit Sub

    End Sub

    Private Sub PicView1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicView1.Paint
        Try
            ' Custom painting is skipped whenever the picture box has an Image assigned. Any
            ' exception raised while painting is discarded.
            If CType(sender, System.Windows.Forms.PictureBox).Image IsNot Nothing Then Exit Sub
            DrawPaint1(e.Graphics, False)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Paints the picture, then at most one overlay, chosen in the order of the ElseIf chain.
    ''' Panorama point mode takes priority over the trim modes. Trim overlays are drawn only while
    ''' view 1 is the active view kind.
    ''' </summary>
    Private Sub DrawPaint1(ByVal g As Graphics, Optional ByVal FlagFill As Boolean = False)
        Dim ratio As Single
        Dim TrimRect As RECTEx
        Dim PicRect As RECTEx

        PicturePaint1(g, FlagFill)

        If emFlagSetPanoramaPointMode Then
            DrawCrossLineAndPanoramaPointMarker(g, OrgPicView1PointF, EnumPicViewKind.MM_One)
        ElseIf FlagTrimShown And Not FlagTrimMove Then
            If PicViewKind = EnumPicViewKind.MM_One Then
                Me.TrimDrawSelectedLine(g) '選択されている枠を点線で描画
            End If
        ElseIf FlagTrimShown And FlagTrimMove Then    '枠領域を移動中
            If PicViewKind = EnumPicViewKind.MM_One Then
                TrimDrawMoveLine(g, emKeyValues, OldX, OldY)
            End If
        ElseIf FlagTrimDrawStart And FlagTrimDraw Then
            If PicViewKind = EnumPicViewKind.MM_One Then
                DrawTrimBorderLine(g, emKeyValues, OldX, OldY)
            End If
        ElseIf FlagTrimPolygonShown And Not FlagTrimPolygonMove Then
            If PicViewKind = EnumPicViewKind.MM_One Then
                TrimPolygonDrawSelectedLine(g, m_TrimPolygon)    '選択された枠を点線で表示
            End If
        ElseIf FlagTrimPolygonDrawStart And FlagTrimPolygonDraw Then
            If PicViewKind = EnumPicViewKind.MM_One Then
                DrawPolyLine(g)
            End If
        ElseIf FlagTrimPolygonShown And FlagTrimPolygonMove Then
            If PicViewKind = EnumPicViewKind.MM_One Then
                TrimPolygonDrawMoveLine(g, m_TrimPolygon, emKeyValues, OldX, OldY)
            End If
        ElseIf emFlagEdgeTrimMode And FlagEdgeTrimMove Then
            If PicViewKind = EnumPicViewKind.MM_One Then
                ' The display-to-image scale is passed so the edge being dragged can be drawn at
                ' the right place.
                ratio = CSng(PictW1 / embW1)
                DrawEdgeTrimMoveLine(
                            g, GetPicRect(EnumPicViewKind.MM_One), OldX, OldY, HScrollValue1, VScrollValue1, ratio
                            )
            End If
        ElseIf emFlagEdgeTrimMode AndAlso (PicViewKind = EnumPicViewKind.MM_One) Then
            DrawEdgeTrimIcon(g, GetPicRect(EnumPicViewKind.MM_One), HScrollValue1, VScrollValue1)
        End If
    End Sub
    ''' <summary>
    ''' Returns the bounds of the displayed picture in panel coordinates for the requested view,
    ''' from its left/top offset plus its displayed width and height.
    ''' </summary>
    Private Function GetPicRect(ByVal tmpPicViewKind As EnumPicViewKind) As RECTEx
        Dim TrimRect As RECTEx
        If tmpPicViewKind = EnumPicViewKind.MM_One Then
            SetRect(TrimRect, PicLeft1, PicTop1, PicLeft1 + PictW1, PicTop1 + PictH1)
        Else
            SetRect(TrimRect, PicLeft2, PicTop2, PicLeft2 + PictW2, PicTop2 + PictH2)
        End If
        GetPicRect = TrimRect
    End Function
    ''' <summary>
    ''' Draws a red cross whose arms extend PanoramaBT pixels each way from the point, plus a
    ''' PanoramaBT-sized square centred on it. For example, with PanoramaBT = 10 the cross spans 20
    ''' px and the square 10 px.
    ''' </summary>
    Private Sub DrawPanoramaPointMarker(ByVal g As Graphics, ByVal X As Single, ByVal Y As Single)
        Dim BT As Integer
        BT = PanoramaBT

        g.DrawLine(Pens.Red, X - BT, Y, X + BT, Y)
        g.DrawLine(Pens.Red, X, Y - BT, X, Y + BT)

        g.DrawRectangle(Pens.Red,
                        New Rectangle(
                            CInt(X - BT / 2), CInt(Y - BT / 2),
                            BT, BT))
    End Sub
End Class
End Namespace
