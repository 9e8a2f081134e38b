' Handles pointer movement and button release over the PicView picture box of an auto-shape
' drawing board, plus the light-green guide lines used while measuring. During a move, the code
' sets the cursor and arms a copy, move or rotate once the drag leaves a small box around the
' press point held in m_MouseDownX/m_MouseDownY. It also draws a rubber-band selection frame
' straight onto a device context and feeds the shape and polygon previews, leaving the cursor
' position in OldX/OldY. On release, it commits whichever operation the shared form-level flags
' describe (drag selection, copy, new shape, polygon point, freehand lasso, or move/rotate
' renewal) and then clears those flags. The sub-line helpers draw on a Graphics passed in by the
' caller and read OldX/OldY as the cursor, so they depend on the move handler having stored it
' first.
Imports FreePhotomasterPro.NET.mObjectCommon

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Creates the cached Graphics and its device-context handle only when none exists, so repeated
    ''' calls reuse one pair until ReleasepHDC clears it; the handle is kept as an Integer in
    ''' g_pHDC.
    ''' </summary>
    Private Sub GetpHDC()
        If g_Graphics Is Nothing Then
            g_Graphics = Me.PicView.CreateGraphics
            g_pHDC = CInt(g_Graphics.GetHdc())
        End If
    End Sub

    Private Sub ReleasepHDC()
        ' The handle goes back to the Graphics before the Graphics is disposed. Zeroing g_pHDC
        ' stops a second release of the same handle, and setting g_Graphics to Nothing lets
        ' GetpHDC build a fresh pair next time. Mouse-up calls this on every release.
        If g_Graphics Is Nothing = False Then
            If g_pHDC <> 0 Then
                g_Graphics.ReleaseHdc(g_pHDC)
                g_pHDC = 0
            End If
            g_Graphics.Dispose()
            g_Graphics = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Draws the rubber-band frame of a drag selection, from the press point to (X, Y), through GDI
    ''' calls on a newly created device context.
    ''' </summary>
    Private Sub DrawDragUpBorderLine(ByVal KeyValues As System.Windows.Forms.Keys, _
                                     ByVal X As Single, ByVal Y As Single)

        Dim Pen As Integer
        Dim PenOld As Integer
        Dim MousePoint As System.Drawing.Point

        Dim Ret As Integer
        Dim XX As Single
        Dim YY As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim pHDC As Integer
        Dim gg As Graphics
        ' Repainting first wipes the frame drawn on the previous move, so only the current frame
        ' stays visible.
        Me.PicView.Refresh()
        gg = Me.PicView.CreateGraphics

        pHDC = CInt(gg.GetHdc())

        ' Orders the corners so that XX/YY is the top-left and X2/Y2 the bottom-right, whichever
        ' way the drag goes.
        If m_MouseDownX <= X Then
            XX = m_MouseDownX
            X2 = X
        Else
            XX = X
            X2 = m_MouseDownX
        End If
        ' With Shift held, the height is forced to equal the width, giving a square that grows up
        ' or down from the press row. Example: press (10,20), cursor (40,5) with Shift gives XX=10
        ' and X2=40, and because 5<20, YY=20-30=-10 and Y2=20.
        If (KeyValues And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
            If Y < m_MouseDownY Then
                YY = m_MouseDownY - System.Math.Abs(X2 - XX)
                Y2 = m_MouseDownY
            Else
                YY = m_MouseDownY
                Y2 = m_MouseDownY + System.Math.Abs(X2 - XX)
            End If
        Else
            If m_MouseDownY <= Y Then
                YY = m_MouseDownY
                Y2 = Y
            Else
                YY = Y
                Y2 = m_MouseDownY
            End If
        End If
        ' Only the far edges are clipped to the client area; a top or left edge can still be
        ' negative, as in the Shift example above.
        If X2 > Me.PicView.ClientRectangle.Width Then
            X2 = Me.PicView.ClientRectangle.Width
        End If
        If Y2 > Me.PicView.ClientRectangle.Height Then
            Y2 = Me.PicView.ClientRectangle.Height
        End If
        ' Makes a black pen with style 2 and width 1, selects it and draws the four sides as one
        ' path. The old pen is restored before the new one is deleted, so the pen is never deleted
        ' while still selected.
        Pen = cAPIFunctions.CreatePen(2, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
        PenOld = cAPIFunctions.SelectObject(pHDC, Pen)
        Ret = cAPIFunctions.MoveToEx(pHDC, CInt(XX), CInt(YY), MousePoint)
        Ret = cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(YY))
        Ret = cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y2))
        Ret = cAPIFunctions.LineTo(pHDC, CInt(XX), CInt(Y2))
        Ret = cAPIFunctions.LineTo(pHDC, CInt(XX), CInt(YY))
        Ret = cAPIFunctions.SelectObject(pHDC, PenOld)
        Ret = CInt(DeleteObject(New IntPtr(Pen)))
        ' The handle has to be returned to gg once the GDI drawing is finished.
        gg.ReleaseHdc(pHDC)

    End Sub
    ''' <summary>
    ''' Stores the final drag-selection rectangle in DragUpRect, in page units rather than screen
    ''' pixels.
    ''' </summary>
    Private Sub SetDragUpRect(ByVal X As Single, ByVal Y As Single)
        Dim XX As Single
        Dim YY As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim Ret As Integer
        Dim GetPositionRECT As cAPIFunctions.RECTEx
        ' A release within about two pixels of the press point counts as a click, so the method
        ' returns and leaves DragUpRect as it was.
        Ret = cAPIFunctions.SetRect(GetPositionRECT, _
                                    CInt(m_MouseDownX - 2), CInt(m_MouseDownY - 2), _
                                    CInt(m_MouseDownX + 2), CInt(m_MouseDownY + 2))
        Ret = cAPIFunctions.PtInRect(GetPositionRECT, CInt(X), CInt(Y))
        If Ret <> 0 Then
            Exit Sub
        End If
        If m_MouseDownX <= X Then
            XX = m_MouseDownX
            X2 = X
        Else
            XX = X
            X2 = m_MouseDownX
        End If
        If m_MouseDownY <= Y Then
            YY = m_MouseDownY
            Y2 = Y
        Else
            YY = Y
            Y2 = m_MouseDownY
        End If

        ' Dividing by PageScale maps the zoomed view back to page coordinates. Example: with
        ' PageScale 2, press (100,50) and release (40,150) normalise to 40,50–100,150 and store
        ' 20,25,50,75.
        XX = XX / PageScale
        YY = YY / PageScale
        X2 = X2 / PageScale
        Y2 = Y2 / PageScale

        Ret = cAPIFunctions.SetRect(DragUpRect, CInt(XX), CInt(YY), CInt(X2), CInt(Y2))
    End Sub


    Private Sub PicView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseMove
        Dim buttons As System.Windows.Forms.MouseButtons = e.Button
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        ' Modifier keys are read from the current control state rather than the event, and copied
        ' to cPublicVar.m_KeyValues where other code can read them.
        Dim KeyValues As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys

        Dim FlagRet As Boolean
        Dim GetPositionRECT As cAPIFunctions.RECTEx

        cPublicVar.m_KeyValues = KeyValues

        ' In either measuring mode the move only records the cursor and repaints; none of the
        ' selection, move or drawing logic below runs.
        If FlagMeasureDrawMode = True Then
            Me.PicView.Cursor = System.Windows.Forms.Cursors.Cross
            OldX = X : OldY = Y
            Me.PicView.Refresh()
            Exit Sub
        End If

        If emFlagMeasureSubLineAngleMode = True Then
            Me.PicView.Cursor = System.Windows.Forms.Cursors.Cross
            OldX = X : OldY = Y
            Me.PicView.Refresh()
            Exit Sub
        End If


        'ドラッグアップ選択用の領域になったか
        If FlagDragUpSelectDrawStart = True Then
            If buttons = System.Windows.Forms.MouseButtons.Left Then
                Dim Ret As Integer
                ' The frame is drawn only after a left-button drag leaves the small box around the
                ' press point, so slight jitter after a click draws nothing.
                Ret = cAPIFunctions.SetRect(GetPositionRECT, _
                                            CInt(m_MouseDownX - 2), CInt(m_MouseDownY - 2), _
                                            CInt(m_MouseDownX + 2), CInt(m_MouseDownY + 2))
                Ret = cAPIFunctions.PtInRect(GetPositionRECT, CInt(X), CInt(Y))
                If Ret = 0 Then
                    If FlagDragUpSelectDraw = True Then
                        DrawDragUpBorderLine(KeyValues, X, Y)
                    End If
                End If
            End If
        End If

        ' Hover hit-testing of the selection runs only when no move is armed or active, no shape
        ' is being drawn, and no Ctrl-move is in progress.
        If FlagObjectMoveReady = False And FlagObjectDraw = False And FlagObjectMove = False Then
            If mYokoTextBoxObject.FlagCtrlMove = False Then
                CursorInSelectedObject(Me.PicView, GetSelectedIndex, KeyValues, X, Y, 0, 0)
            End If
        End If
        If buttons = System.Windows.Forms.MouseButtons.Left Then

            ' With something selected and the left button down, Ctrl arms a copy. Without Ctrl, a
            ' move is armed only when FlagCtrlMove was already set; otherwise this block changes
            ' nothing.
            If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                If mYokoTextBoxObject.FlagCtrlMove = True Then
                    If (KeyValues And System.Windows.Forms.Keys.Control) <> 0 Then
                        Me.PicView.Cursor = cPublicVar.DragCopyCursor
                        FlagObjectCopyReady = True
                    Else
                        Me.PicView.Cursor = System.Windows.Forms.Cursors.SizeAll
                        FlagObjectMoveReady = True
                    End If
                Else
                    If (KeyValues And System.Windows.Forms.Keys.Control) <> 0 Then
                        Me.PicView.Cursor = cPublicVar.DragCopyCursor
                        mYokoTextBoxObject.FlagCtrlMove = True
                        FlagObjectCopyReady = True
                    End If
                End If
            End If

            Dim Ret As Integer

            ' The same small box around the press point gates both copy and move, so neither
            ' starts until the pointer has actually left the press spot.
            Ret = cAPIFunctions.SetRect(GetPositionRECT, _
                                        CInt(m_MouseDownX - 2), CInt(m_MouseDownY - 2), _
                                        CInt(m_MouseDownX + 2), CInt(m_MouseDownY + 2))
            ' A copy drag takes precedence over a move and exits early after a repaint, with
            ' OldX/OldY holding the drag position.
            If FlagObjectCopyReady = True Then
                Ret = cAPIFunctions.PtInRect(GetPositionRECT, CInt(X), CInt(Y))
                If Ret = 0 Then
                    If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
                        FlagObjectCopy = True
                        OldX = X : OldY = Y
                        Me.PicView.Refresh()
                        Exit Sub
                    End If
                End If
            End If
            If FlagObjectMoveReady = True Then
                Ret = cAPIFunctions.PtInRect(GetPositionRECT, CInt(X), CInt(Y))
                If Ret = 0 Then
                    FlagObjectMove = True
                    ' When a rotation is active, the increment is the angle at the cursor about
                    ' the shape's centre minus the rotation the shape had before, so the repaint
                    ' can show the shape turned by that difference.
                    If FlagRotateEllipse = True Then
                        m_IncrementRotateAngle = GetRotateAngle(X, Y, EllipseCenterPT, KeyValues) - OldEllipseRotation
                    ElseIf FlagRotateRect = True Then
                        m_IncrementRotateAngle = GetRotateAngle(X, Y, RectCenterPT, KeyValues) - OldRectRotation
                    ElseIf FlagRotatePolygon = True Then
                        m_IncrementRotateAngle = GetRotateAngle(X, Y, PolygonCenterPT, KeyValues) - OldPolygonRotation
                    End If

                    OldX = X : OldY = Y
                    Me.PicView.Refresh()

                    Exit Sub
                End If
            End If
            ' While the selection frame is being dragged, the rest of the handler is skipped, and
            ' OldX/OldY are not updated on this path.
            If FlagDragUpSelectDraw = True Then
                Exit Sub
            End If
        End If

        ' Picks the cursor for the drawing tool: a cross for most tools, and for freehand
        ' polylines a cross while hovering and the pen cursor while the left button draws.
        If FlagObjectDraw = True Then
            If DrawObjectClass <> EnumObjectSelect.mm_NonObject Then
                If DrawObjectClass <> EnumObjectSelect.mm_Polygon Then
                    Me.PicView.Cursor = System.Windows.Forms.Cursors.Cross
                    ' The pole and lead tools only need the cursor tracked and a repaint here.
                    If DrawObjectClass = EnumObjectSelect.mm_Pole Or DrawObjectClass = EnumObjectSelect.mm_Lead Then
                        OldX = X : OldY = Y
                        Me.PicView.Refresh()
                    End If
                Else
                    If m_FreeFormType = EnumFreeFormType.mm_Polygon Then
                        Me.PicView.Cursor = System.Windows.Forms.Cursors.Cross
                    ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypePolyLine Or m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
                        Me.PicView.Cursor = System.Windows.Forms.Cursors.Cross
                    ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then

                        If buttons = System.Windows.Forms.MouseButtons.None Then
                            Me.PicView.Cursor = System.Windows.Forms.Cursors.Cross
                        ElseIf buttons = System.Windows.Forms.MouseButtons.Left Then
                            If Not PenCursor Is Nothing Then
                                Me.PicView.Cursor = PenCursor
                            End If
                        End If
                    End If
                End If
            Else
                Me.PicView.Cursor = System.Windows.Forms.Cursors.Default
            End If

            ' Shapes other than polygon, pole and lead show their outline preview only while the
            ' left button is held.
            If Not (DrawObjectClass = EnumObjectSelect.mm_Polygon) And Not (DrawObjectClass = EnumObjectSelect.mm_Pole) And Not (DrawObjectClass = EnumObjectSelect.mm_Lead) Then

                If buttons = System.Windows.Forms.MouseButtons.Left Then
                    OldX = X : OldY = Y

                    ' FlagEllipseDraw marks an ellipse drag in progress; mouse-up clears it on
                    ' every release.
                    If DrawObjectClass = EnumObjectSelect.mm_Ellipse Then
                        FlagEllipseDraw = True
                    End If
                    FlagRet = DrawObjectBorderLine(Me.PicView, GetSelectedIndex, KeyValues, X, Y, 0, 0)

                End If
            Else
                If DrawObjectClass = EnumObjectSelect.mm_Polygon Then
                    If buttons = System.Windows.Forms.MouseButtons.None Then
                        ' Once at least one polygon point exists, hovering previews the next
                        ' segment. The preview result is kept in FlagAddPointToPolygon so the next
                        ' release knows whether to add the point.
                        If m_PolygonIndex >= 0 Then
                            FlagRet = DrawObjectBorderLine(Me.PicView, GetSelectedIndex, KeyValues, X, Y, 0, 0)
                            FlagAddPointToPolygon = FlagRet
                        End If
                    ElseIf buttons = System.Windows.Forms.MouseButtons.Left Then
                        ' Freehand lasso points are added during the left-button drag, with
                        ' OldX/OldY updated right after each one.
                        If m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
                            TrimDrawLassoBorderLine(Me.PicView, X, Y, 0, 0, PageScale)
                            OldX = X : OldY = Y
                        End If
                    End If
                End If
            End If
        Else
            ' With no drawing tool active and nothing selected, the cursor falls back to the
            ' default.
            If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
                Me.PicView.Cursor = System.Windows.Forms.Cursors.Default
            End If

        End If
        ' Every path that reaches this point leaves the latest cursor position in OldX/OldY for
        ' painting and for the next move.
        OldX = X : OldY = Y

    End Sub

    Private Sub PicView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseUp
        Dim Button As System.Windows.Forms.MouseButtons = e.Button
        Dim KeyValues As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        画像白色変換ToolStripButton2EnabledChange()
        ' Releases any device context obtained through GetpHDC before the release is handled.
        Call ReleasepHDC()

        FlagEllipseDraw = False
        ' A non-left release while a tool is active only refreshes the grouping button, so it
        ' neither finishes nor cancels the drawing.
        If Not (Button = System.Windows.Forms.MouseButtons.Left) And FlagObjectDraw = True Then
            SetGroupingButton()
            Exit Sub
        End If
        If Button = System.Windows.Forms.MouseButtons.Left Then
            mYokoTextBoxObject.FlagCtrlMove = False
            ' A copy drag is committed only if Ctrl is still held at release: all move and draw
            ' flags are cleared and the copy is placed at the release point. If Ctrl was let go,
            ' the drag becomes a move and is handled by the renewal step further down.
            If FlagObjectCopy = True Then
                If (KeyValues And System.Windows.Forms.Keys.Control) <> 0 Then
                    FlagObjectCopy = False
                    FlagObjectCopyReady = False
                    FlagObjectDraw = False
                    FlagObjectMoveReady = False
                    FlagObjectMove = False
                    Me.PicView.Cursor = System.Windows.Forms.Cursors.Default
                    CopyDrawClass(Me.PicView, GetSelectedIndex, PageScale, 0, 0, X, Y)
                    SetGroupingButton()
                    Exit Sub
                Else
                    FlagObjectMove = True
                End If
            End If
        End If
        ' Builds the selection rectangle, clears the flag and repaints to erase the frame before
        ' DragUpSelectAutoShape runs.
        If FlagDragUpSelectDraw = True Then
            SetDragUpRect(X, Y)
            FlagDragUpSelectDraw = False
            Me.PicView.Refresh()
            DragUpSelectAutoShape()
        Else
            If FlagObjectDraw = True Then
                If DrawObjectClass = EnumObjectSelect.mm_Polygon Then

                    If m_FreeFormType = EnumFreeFormType.mm_Polygon Then
                        ' Each release advances m_PolygonIndex. The first release (index -1
                        ' becoming 0) always registers a point; later ones register only when the
                        ' hover preview accepted the point. Exiting here keeps FlagObjectDraw set,
                        ' so the polygon stays open for more clicks.
                        m_PolygonIndex = m_PolygonIndex + 1

                        If m_PolygonIndex = 0 Or FlagAddPointToPolygon = True Then
                            RegPolygonClass(Me.PicView, GetSelectedIndex, 0, 0)
                        End If
                        SetGroupingButton()
                        Exit Sub

                    ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypePolyLine Or m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
                        m_PolygonIndex = m_PolygonIndex + 1
                        If m_PolygonIndex = 0 Or FlagAddPointToPolygon = True Then
                            RegPolygonClass(Me.PicView, GetSelectedIndex, 0, 0)
                        End If
                        SetGroupingButton()
                        ' Curves also set FlagVerifyPolyLineCurve on each release, after the point
                        ' handling.
                        If m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
                            FlagVerifyPolyLineCurve = True
                        End If
                        Exit Sub
                    ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
                        ' Ending a freehand stroke disposes the pen cursor and destroys its icon
                        ' handle, zeroing both so a later release does not free them again.
                        ' TrimLassoEnd then closes the lasso.
                        Me.PicView.Cursor = System.Windows.Forms.Cursors.Default

                        If Not PenCursor Is Nothing Then
                            PenCursor.Dispose()
                            PenCursor = Nothing
                        End If
                        If curPtr <> IntPtr.Zero Then
                            DestroyIcon(curPtr)
                            curPtr = IntPtr.Zero
                        End If

                        TrimLassoEnd()

                        SetGroupingButton()

                        Exit Sub
                    End If
                Else
                    ' An ellipse clears the draw flag and repaints before RegObjectClass registers
                    ' it. Other shapes are registered with the flag still set and have it cleared
                    ' below.
                    If DrawObjectClass = EnumObjectSelect.mm_Ellipse Then
                        FlagObjectDraw = False
                        Me.PicView.Refresh()
                    End If
                    RegObjectClass(Me.PicView, GetSelectedIndex, 0, 0)
                    ToolbarZorderButtonEnabledChange()
                End If
                ToolBarFormatButtonsEnabledChange()
            Else
                ' With no tool active, a release while there is a selection and mYokoTextBoxObject
                ' is in input mode redraws the object together with its text box.
                If cDrawPicture.GetUbound(SelectedObjectClass, 0) >= 0 Then
                    If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                        Me.ReDrawObjectWithTextBox(True)
                    End If
                End If
            End If
            ' The add-line tool keeps FlagObjectDraw and DrawObjectClass so several lines can be
            ' added in a row; every other tool ends after one shape.
            If DrawObjectClass <> EnumObjectSelect.mm_AddLine Then
                FlagObjectDraw = False
            End If

            FlagObjectMoveReady = False
            If FlagObjectMove = True Then
                FlagObjectMove = False
                ' When the selection's upper bound is 0 and it includes a polygon, the move goes
                ' to the polygon updates. The whole outline is updated in all-point mode or when
                ' m_PolygonIndex is -1; otherwise only one point is. Every other selection is
                ' updated through RenewalClass at the release point.
                If Not (cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 And SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Polygon) = True) Then
                    RenewalClass(Me.PicView, GetSelectedIndex, X, Y, 0, 0)
                Else
                    If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
                        RenewalAllPointPolygonClass(Me.PicView, GetSelectedIndex, 0, 0)
                    Else
                        If m_PolygonIndex = -1 Then
                            RenewalAllPointPolygonClass(Me.PicView, GetSelectedIndex, 0, 0)
                        Else
                            RenewalOnePointPolygonClass(Me.PicView, GetSelectedIndex, 0, 0)
                        End If
                    End If
                End If
            End If
            FlagObjectMove = False

            If DrawObjectClass <> EnumObjectSelect.mm_AddLine Then
                DrawObjectClass = EnumObjectSelect.mm_NonObject
            End If
        End If
        ' These flags are cleared on every path that reaches the end, including drag selection.
        FlagScroll = False
        FlagObjectCopy = False
        FlagObjectCopyReady = False
        SetGroupingButton()

    End Sub


    ''' <summary>
    ''' Draws light-green horizontal guide lines: one from each measure point toward the cursor row,
    ''' and one across the whole view at OldY.
    ''' </summary>
    Private Sub DrawHorzSubLine(ByVal g As Graphics)
        Dim Col As Color

        Dim Pen As Pen

        Dim I As Integer

        Dim TempX As Single
        Dim TempY As Single
        Dim StartX As Single
        Dim StartY As Single
        Dim EndY As Single

        Col = System.Drawing.Color.LightGreen
        Pen = New System.Drawing.Pen(Col, 1)

        ' Each measure point is converted to its screen position, then GetMeasureXY adjusts the
        ' end point on the cursor row using emSubLineTheta before the segment is drawn. An upper
        ' bound of -1 runs the loop zero times.
        For I = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
            StartX = GetScaleX(MeasurePointF(I).X)
            StartY = GetScaleY(MeasurePointF(I).Y)
            TempX = StartX
            EndY = OldY
            Call GetMeasureXY(TempX, EndY, StartX, StartY, emSubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)
            g.DrawLine(Pen, StartX, StartY, TempX, EndY)
        Next

        ' The full-width line marks the cursor row itself.
        g.DrawLine(Pen, 0, OldY, Me.PicView.ClientRectangle.Width, OldY)
        Pen.Dispose()

    End Sub
    ''' <summary>
    ''' Vertical counterpart of DrawHorzSubLine: segments from each measure point toward the cursor
    ''' column, then a full-height line at OldX.
    ''' </summary>
    Private Sub DrawVertSubLine(ByVal g As Graphics)
        Dim Col As Color
        Dim Pen As Pen
        Dim I As Integer
        Dim TempX As Single
        Dim TempY As Single
        Dim StartX As Single
        Dim StartY As Single
        Dim EndX As Single

        Col = System.Drawing.Color.LightGreen
        Pen = New System.Drawing.Pen(Col, 1)
        ' Here the end starts in the cursor column (OldX) and GetMeasureXY adjusts its Y before
        ' each segment is drawn.
        For I = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
            StartX = GetScaleX(MeasurePointF(I).X)
            StartY = GetScaleY(MeasurePointF(I).Y)
            EndX = OldX
            TempY = StartY
            Call GetMeasureXY(EndX, TempY, StartX, StartY, emSubLineTheta, mMeasureObject.EnumMeasureType.MM_Vert)
            g.DrawLine(Pen, StartX, StartY, EndX, TempY)
        Next
        g.DrawLine(Pen, OldX, 0, OldX, Me.PicView.ClientRectangle.Height)
        Pen.Dispose()
    End Sub

    ''' <summary>
    ''' Draws guide lines at the angle emDiagonalTheta: a segment from each measure point, and a
    ''' long line through the cursor at (OldX, OldY).
    ''' </summary>
    Private Sub DrawDiagonalSubLine(ByVal g As Graphics)
        Dim Col As Color

        Dim Pen As Pen

        Dim TempXF As Single
        Dim TempYF As Single


        Dim I As Integer

        Dim TempX As Single
        Dim TempY As Single
        Dim StartX As Single
        Dim StartY As Single
        Dim EndX As Single
        Dim EndY As Single

        Dim EndX2 As Single
        Dim EndY2 As Single

        Dim SinTheta As Single
        Dim CosTheta As Single

        Dim Theta As Single

        Dim TempF As Single

        Col = System.Drawing.Color.LightGreen
        Pen = New System.Drawing.Pen(Col, 1)

        ' When the upper bound is 0 or less, nothing is drawn and only the pen is disposed.
        If cDrawPicture.GetUbound(MeasurePointF, 0) <= 0 Then
            Pen.Dispose()
            Exit Sub
        End If

        ' An exception anywhere in this block stops the drawing without propagating, and the pen
        ' is still disposed afterwards.
        Try
            Theta = emDiagonalTheta
            For I = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
                ' For each point, the length from GetVerticalLineFootH is worked out in page
                ' units, with the cursor converted back by GetX/GetY. That length is laid along
                ' the x axis, adjusted by GetMeasureXY, rotated by Theta with RotateXY and shifted
                ' to the point's screen position.
                TempF = GetVerticalLineFootH(MeasurePointF(I).X, MeasurePointF(I).Y, GetX(OldX), GetY(OldY), Theta, False)
                StartY = TempF
                StartX = 0
                EndY = StartY
                Call GetMeasureXY(StartX, EndY, 0, 0, emSubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)
                Call RotateXY(StartX, EndY, Theta, TempXF, TempYF)
                TempYF = TempYF + GetScaleY(MeasurePointF(I).Y)
                TempXF = TempXF + GetScaleX(MeasurePointF(I).X)
                g.DrawLine(Pen, GetScaleX(MeasurePointF(I).X), GetScaleY(MeasurePointF(I).Y), TempXF, TempYF)
            Next

            ' The cursor line is y = tan(Theta)·(x − OldX) + OldY, extended one view size past
            ' each side so its ends fall outside the visible area. Shallow angles step in x and
            ' steep ones in y, which avoids huge values as tan grows. Example: Theta = π/4, cursor
            ' (100,50) and width 400 give the line (-400,-450) to (800,750).
            If Theta <> (System.Math.PI / 2) Then
                If Theta >= -System.Math.PI / 4 And Theta <= System.Math.PI / 4 Then
                    TempX = -Me.PicView.ClientRectangle.Width
                    EndY = System.Math.Tan(Theta) * TempX + OldY - System.Math.Tan(Theta) * OldX

                    EndX2 = Me.PicView.ClientRectangle.Width * 2
                    EndY2 = System.Math.Tan(Theta) * EndX2 + OldY - System.Math.Tan(Theta) * OldX
                Else
                    EndY = -Me.PicView.ClientRectangle.Height
                    TempX = (EndY / System.Math.Tan(Theta)) + OldX - OldY / System.Math.Tan(Theta)

                    EndY2 = Me.PicView.ClientRectangle.Height * 2
                    EndX2 = (EndY2 / System.Math.Tan(Theta)) + OldX - OldY / System.Math.Tan(Theta)
                End If
            Else
                ' An angle of exactly π/2 is drawn as a vertical line through OldX spanning the
                ' view height.
                TempX = OldX
                EndY = 0
                EndX2 = OldX
                EndY2 = Me.PicView.ClientRectangle.Height
            End If
            g.DrawLine(Pen, TempX, EndY, EndX2, EndY2)
        Catch ex As Exception
        End Try
        Pen.Dispose()

    End Sub
End Class
End Namespace
