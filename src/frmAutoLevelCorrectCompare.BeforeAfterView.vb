' Runs the before/after comparison view, in which two picture boxes show the "before" and "after"
' GDI bitmaps and PictAll shows an overview. The panes share one zoom step (Index) and are kept at
' the same scroll position: a left-drag in either pane writes the new clamped offset to both. A
' middle-drag records a scaled offset from the press point, and mouse-up clears all drag state.
' FixChangeSizeRate derives ChangeSizeRate and Nmax, and the zoom routines use them to compute
' each pane's displayed size, centering and scroll limits before repainting. The paint routines
' blit the bitmaps with StretchBlt through a memory DC.
Namespace FreePhotomasterPro.NET
Partial Public Class frmAutoLevelCorrectCompare
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks a pan cursor for a shift vector and snaps the ByRef shifts in place to a pure axis or
    ''' an exact diagonal. Both shifts zero matches no branch and returns NoMove2D. Because the
    ''' shifts are Integers, the Abs(Vshift) &lt; 0.1 test means Vshift = 0. Atan2(H, V) measures
    ''' the angle from the vertical axis, so under 22.5 degrees is vertical, 22.5 to 67.5 is
    ''' diagonal and the rest is horizontal. For example H=10, V=3 gives 73.3 degrees, so PanEast
    ''' with V set to 0; H=5, V=7 gives 35.5 degrees, so PanSE with both set to 7.
    ''' </summary>
    Private Function ShowCursor(ByRef Hshift As Integer, ByRef Vshift As Integer) As Cursor
        Dim TCursor As Cursor
        Dim n As Single

        TCursor = Cursors.NoMove2D
        If Hshift > 0 And Math.Abs(Vshift) < 0.1 Then
            TCursor = Cursors.PanEast
            Vshift = 0
        ElseIf Hshift < 0 And Math.Abs(Vshift) < 0.1 Then
            TCursor = Cursors.PanWest
            Vshift = 0
        ElseIf Hshift >= 0 And Vshift > 0 Then
            ' Covers rightward and downward shifts, including H=0, which gives 0 degrees and
            ' PanSouth.
            n = CSng((Math.Atan2(Hshift, Vshift)) * 180.0! / Math.PI)
            If n < 22.5 Then
                TCursor = Cursors.PanSouth
                Hshift = 0
            ElseIf n < 67.5 Then
                TCursor = Cursors.PanSE
                ' The larger magnitude wins, so the snapped diagonal keeps the longer component of
                ' the drag.
                If Hshift > Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf n <= 90 Then
                TCursor = Cursors.PanEast
                Vshift = 0
            End If

        ElseIf Hshift <= 0 And Vshift > 0 Then
            n = CSng((Math.Atan2(-Hshift, Vshift)) * 180.0! / Math.PI)
            If n < 22.5 Then
                TCursor = Cursors.PanSouth
                Hshift = 0
            ElseIf n < 67.5 Then
                TCursor = Cursors.PanSW
                ' Hshift is negative here, so magnitudes are compared on -Hshift, and the snapped
                ' pair keeps opposite signs (H negative, V positive).
                If -Hshift > Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf n <= 90 Then
                TCursor = Cursors.PanWest
                Vshift = 0
            End If

        ElseIf Hshift <= 0 And Vshift < 0 Then
            n = CSng((Math.Atan2(-Hshift, -Vshift)) * 180.0! / Math.PI)
            If n < 22.5 Then
                TCursor = Cursors.PanNorth
                Hshift = 0
            ElseIf n < 67.5 Then
                TCursor = Cursors.PanNW
                ' Both shifts are negative in this quadrant, so copying one into the other keeps
                ' both signs negative.
                If -Hshift > -Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf n <= 90 Then
                TCursor = Cursors.PanWest
                Vshift = 0
            End If

        ElseIf Hshift >= 0 And Vshift < 0 Then
            n = CSng((Math.Atan2(Hshift, -Vshift)) * 180.0! / Math.PI)
            If n < 22.5 Then
                TCursor = Cursors.PanNorth
                Hshift = 0
            ElseIf n < 67.5 Then
                TCursor = Cursors.PanNE
                ' H is positive and V negative, so the copied value is negated to keep the signs
                ' opposite.
                If Hshift > -Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf n <= 90 Then
                TCursor = Cursors.PanEast
                Vshift = 0
            End If

        End If

        ShowCursor = TCursor

    End Function

    Private Sub PictBefore_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictBefore.GotFocus
        ' Tracks focus so that MouseMove gives focus to the pane only when it lacks it, and the
        ' mouse wheel then reaches the pane under the cursor.
        FlagPictBeforeHasFocus = True
    End Sub
    Private Sub PictBefore_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictBefore.LostFocus
        FlagPictBeforeHasFocus = False
    End Sub
    Private Sub PictBefore_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictBefore.MouseMove
        Dim button As MouseButtons
        Dim X As Single
        Dim Y As Single
        Dim NewHScrollValue As Single
        Dim NewVScrollValue As Single
        Dim IntervalX As Single
        Dim IntervalY As Single
        button = e.Button
        X = e.X
        Y = e.Y
        ' Moving over the pane takes focus, so wheel zoom works without clicking first.
        If FlagPictBeforeHasFocus = False Then
            If PictBefore.Visible = True Then PictBefore.Focus()
        End If
        ' A zero display width means no layout has been computed yet, so there is nothing to
        ' scroll.
        If PictWBefore = 0 Then Exit Sub

        If button = Windows.Forms.MouseButtons.Left Then
            If FlagPicMoveXBefore = True Then

                ' The sign is inverted so that the image follows the cursor. With scroll 100,
                ' OldXBefore 50 and X 70, the interval is -20 and the new scroll is 80.
                IntervalX = -(X - OldXBefore)

                OldHScrollValueBefore = HScrollValueBefore
                NewHScrollValue = OldHScrollValueBefore + IntervalX

                ' Clamps to the range 0 to HMaxValueBefore, which 拡大描画Before sets to the display
                ' width minus the viewport width.
                If NewHScrollValue < 0 Then
                    NewHScrollValue = 0
                ElseIf NewHScrollValue > HMaxValueBefore Then
                    NewHScrollValue = HMaxValueBefore
                End If

                HScrollValueBefore = NewHScrollValue
                ' The same offset goes to the After pane so both views stay aligned during a drag.
                HScrollValueAfter = NewHScrollValue

            End If

            If FlagPicMoveYBefore = True Then

                IntervalY = -(Y - OldYBefore)

                OldVScrollValueBefore = VScrollvalueBefore
                NewVScrollValue = OldVScrollValueBefore + IntervalY

                If NewVScrollValue < 0 Then
                    NewVScrollValue = 0
                ElseIf NewVScrollValue > VMaxValueBefore Then
                    NewVScrollValue = VMaxValueBefore
                End If

                VScrollvalueBefore = NewVScrollValue
                VScrollvalueAfter = NewVScrollValue

            End If

            ' SetRedRect runs before the refreshes so the overview rectangle redraws at the new
            ' position in the same pass.
            SetRedRect()
            PictAll.Refresh()
            PictBefore.Refresh()
            PictAfter.Refresh()

            ' Saves the current offsets and cursor position as the base for the next MouseMove, so
            ' each move applies only its own delta.
            OldVScrollValueBefore = VScrollvalueBefore
            OldHScrollValueBefore = HScrollValueBefore
            OldVScrollValueAfter = VScrollvalueAfter
            OldHScrollValueAfter = HScrollValueAfter

            OldXBefore = X
            OldYBefore = Y
        ElseIf button = Windows.Forms.MouseButtons.Middle Then
            If FlagMiddleMoveXBefore = True Then
                ' The middle-drag offset is the distance from the press point, scaled by 1.5 and
                ' rounded by CInt; a 20-pixel move gives 30. It is only stored here, not applied
                ' to the scroll values.
                MiddleHshiftBefore = CInt((e.X - MiddleMouseDownXBefore) * 1.5)
            Else
                MiddleHshiftBefore = 0
            End If
            If FlagMiddleMoveYBefore = True Then
                MiddleVshiftBefore = CInt((e.Y - MiddleMouseDownYBefore) * 1.5)
            Else
                MiddleVshiftBefore = 0
            End If
        End If

    End Sub
    Private Sub PictBefore_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictBefore.MouseUp
        ' Ends a middle-drag: stops the timer, disposes the overlay cursor and empties its
        ' rectangle.
        If Timer1.Enabled = True Then Timer1.Enabled = False
        If NoMove2DCursorBefore IsNot Nothing Then
            NoMove2DCursorBefore.Dispose()
        End If
        If NoMoveRectangleBefore <> Rectangle.Empty Then
            NoMoveRectangleBefore = Rectangle.Empty
        End If
        PictBefore.Cursor = Cursors.Default
        ' An active middle-drag means the paint routines were drawing the overlay, so both panes
        ' are repainted to remove it.
        If FlagMiddleMoveXBefore = True Or FlagMiddleMoveYBefore = True Then
            PictBefore.Refresh()
            PictAfter.Refresh()
        End If
        ' All drag flags and middle offsets reset on every button release, whichever button it
        ' was.
        FlagPicMoveXBefore = False
        FlagPicMoveYBefore = False
        FlagMiddleMoveXBefore = False
        FlagMiddleMoveYBefore = False
        MiddleHshiftBefore = 0
        MiddleVshiftBefore = 0
    End Sub
    Private Sub PictBefore_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictBefore.MouseWheel
        ' A positive delta (wheel forward) calls 縮小, which lowers Index by one; a zero or negative
        ' delta calls 拡大, which raises it.
        If e.Delta > 0 Then
            縮小()
        Else
            拡大()
        End If
    End Sub
    Private Sub PictBefore_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictBefore.Paint
        ' While FlagPaint is set, the pane's paint is skipped entirely.
        If FlagPaint = True Then Exit Sub
        PicturePaintBefore(e.Graphics)
    End Sub
    Private Sub PictAfter_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictAfter.GotFocus
        FlagPictAfterHasFocus = True
    End Sub
    Private Sub PictAfter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictAfter.LostFocus
        FlagPictAfterHasFocus = False
    End Sub
    ''' <summary>
    ''' Mirrors PictBefore_MouseMove with the After fields, and also writes each clamped offset to
    ''' the Before pane.
    ''' </summary>
    Private Sub PictAfter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAfter.MouseMove
        Dim button As MouseButtons
        Dim X As Single
        Dim Y As Single
        Dim NewHScrollValue As Single
        Dim NewVScrollValue As Single
        Dim IntervalX As Single
        Dim IntervalY As Single
        button = e.Button
        X = e.X
        Y = e.Y
        If FlagPictAfterHasFocus = False Then
            If PictAfter.Visible = True Then PictAfter.Focus()
        End If
        If PictWAfter = 0 Then Exit Sub

        If button = Windows.Forms.MouseButtons.Left Then
            If FlagPicMoveXAfter = True Then

                IntervalX = -(X - OldXAfter)

                OldHScrollValueAfter = HScrollValueAfter
                NewHScrollValue = OldHScrollValueAfter + IntervalX

                ' The clamp uses the After limits; both panes take the result, relying on
                ' FixChangeSizeRate giving both the same display width.
                If NewHScrollValue < 0 Then
                    NewHScrollValue = 0
                ElseIf NewHScrollValue > HMaxValueAfter Then
                    NewHScrollValue = HMaxValueAfter
                End If
                HScrollValueAfter = NewHScrollValue
                HScrollValueBefore = NewHScrollValue
            End If

            If FlagPicMoveYAfter = True Then

                IntervalY = -(Y - OldYAfter)

                OldVScrollValueAfter = VScrollvalueAfter
                NewVScrollValue = OldVScrollValueAfter + IntervalY

                If NewVScrollValue < 0 Then
                    NewVScrollValue = 0
                ElseIf NewVScrollValue > VMaxValueAfter Then
                    NewVScrollValue = VMaxValueAfter
                End If
                VScrollvalueAfter = NewVScrollValue
                VScrollvalueBefore = NewVScrollValue
            End If

            SetRedRect()
            PictAll.Refresh()
            PictAfter.Refresh()
            PictBefore.Refresh()

            OldVScrollValueAfter = VScrollvalueAfter
            OldHScrollValueAfter = HScrollValueAfter
            OldVScrollValueBefore = VScrollvalueBefore
            OldHScrollValueBefore = HScrollValueBefore

            OldXAfter = X
            OldYAfter = Y
        ElseIf button = Windows.Forms.MouseButtons.Middle Then
            If FlagMiddleMoveXAfter = True Then
                ' Same 1.5 scaling as the Before pane, measured from the After press point.
                MiddleHshiftAfter = CInt((e.X - MiddleMouseDownXAfter) * 1.5)
            Else
                MiddleHshiftAfter = 0
            End If
            If FlagMiddleMoveYAfter = True Then
                MiddleVshiftAfter = CInt((e.Y - MiddleMouseDownYAfter) * 1.5)
            Else
                MiddleVshiftAfter = 0
            End If
        End If

    End Sub
    Private Sub PictAfter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAfter.MouseUp
        ' Mirrors PictBefore_MouseUp for the After pane, using Timer2 and the After overlay
        ' fields.
        If Timer2.Enabled = True Then Timer2.Enabled = False
        If NoMove2DCursorAfter IsNot Nothing Then
            NoMove2DCursorAfter.Dispose()
        End If
        If NoMoveRectangleAfter <> Rectangle.Empty Then
            NoMoveRectangleAfter = Rectangle.Empty
        End If
        PictAfter.Cursor = Cursors.Default
        If FlagMiddleMoveXAfter = True Or FlagMiddleMoveYAfter = True Then
            PictAfter.Refresh()
            PictBefore.Refresh()
        End If
        FlagPicMoveXAfter = False
        FlagPicMoveYAfter = False
        FlagMiddleMoveXAfter = False
        FlagMiddleMoveYAfter = False
        MiddleHshiftAfter = 0
        MiddleVshiftAfter = 0

    End Sub
    Private Sub PictAfter_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAfter.MouseWheel
        If e.Delta > 0 Then
            縮小()
        Else
            拡大()
        End If
    End Sub
    Private Sub PictAfter_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictAfter.Paint
        ' FlagPaint suppresses painting of this pane too.
        If FlagPaint = True Then Exit Sub
        PicturePaintAfter(e.Graphics)
    End Sub

    ''' <summary>
    ''' Outlines RedRect with a 2-pixel red pen. Nothing is drawn before layout exists or while the
    ''' rectangle is empty, and Using disposes the pen.
    ''' </summary>
    Private Sub DrawRedRect(ByVal g As Graphics)
        If PictWBefore = 0 Then Exit Sub
        If RedRect.IsEmpty = True Then Exit Sub
        Using RedPen As New Pen(Color.Red, 2)
            g.DrawRectangle(RedPen, RedRect)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the visible part of the Before bitmap into the pane. On Error Resume Next makes any
    ''' failed step fall through to the next line instead of throwing.
    ''' </summary>
    Private Sub PicturePaintBefore(ByVal g As Graphics)
        On Error Resume Next

        Dim MemDC, PrevObj, StretchMode As Integer
        Dim hDC As Integer
        Dim ret As Integer
        Dim RateX As Single
        Dim newW, newH As Integer
        Dim OrgX, OrgY As Integer

        ' A zero bitmap handle shows the centered error text in place of the image.
        If hBitmapCorrectBefore = 0 Then ErrorMessageShow(PictBefore, g) : Exit Sub
        If PictWBefore = 0 Then Exit Sub

        ' RateX converts display pixels to bitmap pixels. With a 4000-pixel bitmap shown 1000
        ' wide, RateX is 4, so scroll 100 maps to source x 400 and an 800-pixel viewport maps to
        ' 3200 source pixels.
        RateX = CSng(bWBefore / PictWBefore)
        OrgX = CInt(HScrollValueBefore * RateX)
        OrgY = CInt(VScrollvalueBefore * RateX)
        newW = CInt(PicWidthBefore * RateX)
        newH = CInt(PicHeightBefore * RateX)
        RateX = CSng(PictWBefore / bWBefore)
        With PictBefore
            ' GetHdc locks the Graphics for GDI use until ReleaseHdc, so all GDI drawing happens
            ' between the two calls.
            hDC = g.GetHdc
            If hBitmapCorrectBefore <> 0 Then
                MemDC = CreateCompatibleDC(hDC)
                PrevObj = SelectObject(MemDC, hBitmapCorrectBefore)
                ' HALFTONE gives smoother scaling, and GDI requires the brush origin to be reset
                ' after selecting it.
                StretchMode = SetStretchBltMode(hDC, HALFTONE)
                ret = SetBrushOrgEx(hDC, 0, 0, 0)
                ' When the scaled image is larger than the viewport on both axes, only the visible
                ' source crop is stretched into the viewport; otherwise the whole bitmap is
                ' stretched to the display size.
                If PictWBefore > PicWidthBefore And PictHBefore > PicHeightBefore Then
                    ret = StretchBlt(hDC, PicLeftBefore, PicTopBefore, PicWidthBefore, PicHeightBefore, MemDC, OrgX, OrgY, newW, newH, SRCCOPY)
                Else
                    Dim PicX As Integer
                    Dim PicY As Integer
                    ' A nonzero scroll places the image at the negative offset so its scrolled
                    ' part lies at the origin. A zero scroll uses the centering origin set by the
                    ' zoom routine.
                    If HScrollValueBefore <> 0 Then
                        PicX = CInt(-HScrollValueBefore)
                    Else
                        PicX = PicLeftBefore
                    End If
                    If VScrollvalueBefore <> 0 Then
                        PicY = CInt(-VScrollvalueBefore)
                    Else
                        PicY = PicTopBefore
                    End If
                    ret = StretchBlt(hDC, PicX, PicY, PictWBefore, PictHBefore, MemDC, 0, 0, bWBefore, bHBefore, SRCCOPY)
                End If
                ' Restores the stretch mode and the DC's original object, then deletes the memory
                ' DC, so only the temporary DC is freed and the bitmap stays owned by the form.
                ret = SetStretchBltMode(hDC, StretchMode)
                ret = SelectObject(MemDC, PrevObj)
                ret = DeleteDC(MemDC)
            End If

            ' The HDC must be released before GDI+ drawing on g resumes, which is why the overlay
            ' is drawn after this call.
            g.ReleaseHdc(hDC)

            If FlagMiddleMoveXBefore = True Or FlagMiddleMoveYBefore = True Then
                NoMove2DCursorBefore.Draw(g, NoMoveRectangleBefore)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same drawing as PicturePaintBefore, using the After bitmap, sizes, scroll values and
    ''' overlay.
    ''' </summary>
    Private Sub PicturePaintAfter(ByVal g As Graphics)
        On Error Resume Next

        Dim MemDC, PrevObj, StretchMode As Integer
        Dim hDC As Integer
        Dim ret As Integer
        Dim RateX As Single
        Dim newW, newH As Integer
        Dim OrgX, OrgY As Integer

        If hBitmapCorrectAfter = 0 Then ErrorMessageShow(PictAfter, g) : Exit Sub
        If PictWAfter = 0 Then Exit Sub

        ' For the After bitmap, RateX is its own pixel width over its display width, so a smaller
        ' After bitmap gets a smaller crop.
        RateX = CSng(bWAfter / PictWAfter)
        OrgX = CInt(HScrollValueAfter * RateX)
        OrgY = CInt(VScrollvalueAfter * RateX)
        newW = CInt(PicWidthAfter * RateX)
        newH = CInt(PicHeightAfter * RateX)
        RateX = CSng(PictWAfter / bWAfter)
        With PictAfter
            hDC = g.GetHdc
            If hBitmapCorrectAfter <> 0 Then
                MemDC = CreateCompatibleDC(hDC)
                PrevObj = SelectObject(MemDC, hBitmapCorrectAfter)
                StretchMode = SetStretchBltMode(hDC, HALFTONE)
                ret = SetBrushOrgEx(hDC, 0, 0, 0)
                If PictWAfter > PicWidthAfter And PictHAfter > PicHeightAfter Then
                    ret = StretchBlt(hDC, PicLeftAfter, PicTopAfter, PicWidthAfter, PicHeightAfter, MemDC, OrgX, OrgY, newW, newH, SRCCOPY)
                Else
                    Dim PicX As Integer
                    Dim PicY As Integer
                    If HScrollValueAfter <> 0 Then
                        PicX = CInt(-HScrollValueAfter)
                    Else
                        PicX = PicLeftAfter
                    End If
                    If VScrollvalueAfter <> 0 Then
                        PicY = CInt(-VScrollvalueAfter)
                    Else
                        PicY = PicTopAfter
                    End If
                    ret = StretchBlt(hDC, PicX, PicY, PictWAfter, PictHAfter, MemDC, 0, 0, bWAfter, bHAfter, SRCCOPY)
                End If
                ret = SetStretchBltMode(hDC, StretchMode)
                ret = SelectObject(MemDC, PrevObj)
                ret = DeleteDC(MemDC)
            End If

            g.ReleaseHdc(hDC)

            If FlagMiddleMoveXAfter = True Or FlagMiddleMoveYAfter = True Then
                NoMove2DCursorAfter.Draw(g, NoMoveRectangleAfter)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Paints the whole Before bitmap scaled into the rectangle that GetResizedPicRect computes
    ''' from the bitmap size and BackPanel1's client area. Height is passed before width in that
    ''' call.
    ''' </summary>
    Private Sub PicturePaintAll(ByVal g As Graphics)
        On Error Resume Next
        Dim MemDC, PrevObj, StretchMode As Integer
        Dim hDC As Integer
        Dim ret As Integer
        Dim newX, newY, newW, newH As Integer


        If hBitmapCorrectBefore = 0 Then ErrorMessageShow(PictAll, g) : Exit Sub
        If PictWBefore = 0 Then Exit Sub
        GetResizedPicRect(newX, newW, newY, newH, bWBefore, bHBefore, BackPanel1.ClientRectangle.Height, BackPanel1.ClientRectangle.Width)
        With PictBefore
            hDC = g.GetHdc
            If hBitmapCorrectBefore <> 0 Then
                MemDC = CreateCompatibleDC(hDC)
                PrevObj = SelectObject(MemDC, hBitmapCorrectBefore)
                StretchMode = SetStretchBltMode(hDC, HALFTONE)
                ret = SetBrushOrgEx(hDC, 0, 0, 0)
                ret = StretchBlt(hDC, newX, newY, newW, newH, MemDC, 0, 0, bWBefore, bHBefore, SRCCOPY)
                ret = SetStretchBltMode(hDC, StretchMode)
                ret = SelectObject(MemDC, PrevObj)
                ret = DeleteDC(MemDC)
            End If

            g.ReleaseHdc(hDC)
        End With

    End Sub

    ''' <summary>
    ''' Derives the zoom step rate, Nmax and both panes' display sizes from Index. It exits when
    ''' there is no bitmap or the bitmap has zero size, so a division by zero cannot occur.
    ''' </summary>
    Private Sub FixChangeSizeRate()
        On Error Resume Next
        If hBitmapCorrectBefore = 0 Then Exit Sub
        If bWBefore = 0 Or bHBefore = 0 Then Exit Sub

        Dim N1, N2 As Integer
        Dim Bai As Single
        Dim HalfW As Integer
        Dim MaxW, MaxH As Integer

        HalfW = CInt(bWBefore * 0.75!)

        MaxW = MaxPictWBefore
        MaxH = MaxPictHBefore

        ' A bitmap smaller than the viewport on both axes keeps a 15% rate. Log(1) is 0, so Nmin
        ' becomes 1.
        If bWBefore < MaxW And bHBefore < MaxH Then
            ChangeSizeRate = 0.15!
            Nmin = CInt(Math.Log(1) / Math.Log(1 - ChangeSizeRate)) + 1
        Else
            ChangeSizeRate = 0.15!
            ' N1 and N2 count the 15% shrink steps needed to fit each axis. For a 4000x3000 bitmap
            ' in a 1000x800 area, N1 = CInt(ln 0.25 / ln 0.85) = 9 and N2 = 8, so Nmin is 9.
            N1 = CInt(Math.Log(MaxW / bWBefore) / Math.Log(1 - ChangeSizeRate))
            N2 = CInt(Math.Log(MaxH / bHBefore) / Math.Log(1 - ChangeSizeRate))

            If N1 >= N2 Then
                Nmin = N1
            Else
                Nmin = N2
            End If

            If Nmin > 1 Then
                Dim Bai2 As Double
                ' Uses the width ratio when the width is the tighter fit. Otherwise the height
                ' ratio is used.
                If MaxPictWBefore / bWBefore <= MaxPictHBefore / bHBefore Then
                    Bai2 = (MaxPictWBefore / bWBefore)
                Else
                    Bai2 = (MaxPictHBefore / bHBefore)
                End If
                Dim cc As Double = 1 / (Nmin)
                ' The rate is set so that Nmin shrink steps land exactly on the fit ratio. In the
                ' example, 1 - 0.25^(1/9) is about 0.143, and 0.857^9 is 0.25.
                ChangeSizeRate = CSng(1 - (Bai2 ^ cc))
            Else
                ChangeSizeRate = 0.15!

            End If
        End If
        ' Nmax caps how many enlarge steps the zoom routines allow.
        Nmax = 20
        If Index >= 0 Then
            ' Positive steps multiply by (1 + rate) and negative steps by (1 - rate), so an Index
            ' value always gives the same scale no matter how it was reached.
            Bai = CSng((1 + ChangeSizeRate) ^ Index)
            PictWBefore = CInt(bWBefore * Bai)
            PictHBefore = CInt(bHBefore * Bai)
            If bWAfter > 0 Then
                ' The extra bWBefore/bWAfter factor gives the After pane the same display width as
                ' the Before pane. With widths 4000 and 2000 at scale 0.25, both panes become 1000
                ' wide.
                Bai = CSng(((1 + ChangeSizeRate) ^ Index) * bWBefore / bWAfter)
                PictWAfter = CInt(bWAfter * Bai)
                PictHAfter = CInt(bHAfter * Bai)
            End If
        Else
            Bai = CSng((1 - ChangeSizeRate) ^ -Index)
            PictWBefore = CInt(bWBefore * Bai)
            PictHBefore = CInt(bHBefore * Bai)
            If bWAfter > 0 Then
                Bai = CSng(((1 - ChangeSizeRate) ^ -Index) * bWBefore / bWAfter)
                PictWAfter = CInt(bWAfter * Bai)
                PictHAfter = CInt(bHAfter * Bai)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws a fixed two-line message centered in the box's client area, then disposes the font and
    ''' format created for it.
    ''' </summary>
    Private Sub ErrorMessageShow(ByVal Pict As PictureBox, ByVal g As Graphics)
        Dim rectF As RectangleF
        rectF = New RectangleF(0, 0, Pict.ClientRectangle.Width, Pict.ClientRectangle.Height)
        Dim fnt As Font = New Font("ＭＳ Ｐゴシック", 11, FontStyle.Bold)
        Dim sr As String = "画像を表示できません" & vbCrLf & "(画像サイズが大きくメモリ不足になっている可能性があります)"
        Dim format As New StringFormat
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center
        g.DrawString(sr, fnt, Brushes.Black, rectF, format)
        format.Dispose()
        fnt.Dispose()
    End Sub

    '拡大縮小ボタン
    Private Sub 拡大()
        ' Index changes before the redraws because the zoom routines compute the new size from it.
        ' PictAll refreshes after the Before routine, which updates the red rectangle through
        ' SetRedRect.
        Index = Index + 1
        拡大描画Before()
        PictAll.Refresh()
        拡大描画After()
    End Sub
    Private Sub 縮小()
        ' Lowers the shared zoom step and then redraws in the same order as 拡大.
        Index = Index - 1
        縮小描画Before(False, False)
        PictAll.Refresh()
        縮小描画After(False, False)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        ' Both buttons delegate their icon drawing to cAlbum1 with the button and its Graphics.
        cAlbum1.btnCancelDrawIcon(sender, e.Graphics)
    End Sub

    Private Sub btnOK_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(sender, e.Graphics)
    End Sub

    Private Sub btn拡大_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn拡大.Click
        拡大()
    End Sub

    Private Sub btn縮小_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn縮小.Click
        縮小()
    End Sub

    ''' <summary>
    ''' Redraws the Before pane, the overview and the After pane in the same order as the zoom
    ''' buttons.
    ''' </summary>
    Private Sub btn全体表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn全体表示.Click
        縮小描画Before(True, False)
        PictAll.Refresh()
        縮小描画After(True, False)
    End Sub

    ''' <summary>
    ''' Applies the current Index to the Before pane. It sets the display size, the zoom label, the
    ''' centering origin, the scroll limits and a scroll value that keeps the viewport center fixed.
    ''' </summary>
    Private Sub 拡大描画Before()
        On Error Resume Next
        If hBitmapCorrectBefore = 0 Then Exit Sub

        Dim Bai As Single
        Dim W, H As Integer
        ' At Index 0 the else branch gives (1 - rate)^0 = 1, the same scale as FixChangeSizeRate.
        If Index > 0 Then
            Bai = CSng((1 + ChangeSizeRate) ^ Index)
            W = CInt(bWBefore * Bai)
            H = CInt(bHBefore * Bai)
        Else
            Bai = CSng((1 - ChangeSizeRate) ^ -Index)
            W = CInt(bWBefore * Bai)
            H = CInt(bHBefore * Bai)
        End If
        ' Past Nmax the step is undone and nothing changes, so at most 20 enlarge steps are
        ' possible.
        If Index > Nmax Then Index = Index - 1 : Exit Sub
        Dim RatePicture As Single
        ' RatePicture is new width over old width. Scroll offsets scale by it because they are
        ' measured in display pixels.
        RatePicture = CSng(W) / CSng(PictWBefore)

        PictWBefore = W
        PictHBefore = H
        lblZoomBefore.Text = "ズーム：" & Space(1) & Math.Round(Bai * 100!, 2).ToString("0.00")
        lblZoomBefore.Refresh()

        Dim HScrollNew, VScrollNew As Single
        Dim middleX, middleY As Single
        Dim NewHScrollValue As Single
        Dim NewVScrollValue As Single

        ' When the image overflows the viewport, the image point at the viewport center is found.
        ' If the image was already scrolling (PicLeftBefore = 0) it is the scroll plus half the
        ' viewport; otherwise it is the box center.
        If PictWBefore > MaxPictWBefore Then
            If PicLeftBefore = 0 Then
                middleX = CSng(HScrollValueBefore + (MaxPictWBefore / 2))
            Else
                middleX = CSng(PictBefore.ClientRectangle.Width / 2)
            End If
            ' Scaling that point and subtracting half the viewport keeps it centered. Scroll 200
            ' in an 800 viewport gives middle 600; at rate 1.15 the new scroll is 690 - 400 = 290.
            HScrollNew = CSng(middleX * RatePicture - MaxPictWBefore / 2)
            If HScrollNew < 0 Then HScrollNew = 0
            NewHScrollValue = HScrollValueBefore * RatePicture

        Else
            HScrollNew = 0
            NewHScrollValue = HScrollValueBefore * RatePicture
        End If

        If PictHBefore > MaxPictHBefore Then
            If PicTopBefore = 0 Then
                middleY = CSng(VScrollvalueBefore + (MaxPictHBefore / 2))
            Else
                middleY = CSng(PictBefore.ClientRectangle.Height / 2)
            End If
            VScrollNew = CSng(middleY * RatePicture - MaxPictHBefore / 2)
            If VScrollNew < 0 Then VScrollNew = 0
            NewVScrollValue = VScrollvalueBefore * RatePicture
        Else
            VScrollNew = 0
            NewVScrollValue = VScrollvalueBefore * RatePicture
        End If

        ' An image taller than the viewport fills it from the top and gets a scroll range; a
        ' shorter one is centered vertically with scroll 0, for example (800 - 600) / 2 = 100.
        If PictHBefore > MaxPictHBefore Then
            PicTopBefore = 0
            PicHeightBefore = MaxPictHBefore
            VMaxValueBefore = PictHBefore - MaxPictHBefore
            ' The new scroll is clamped to the freshly computed maximum, since the earlier check
            ' only clamped at zero.
            If VScrollNew > VMaxValueBefore Then VScrollNew = VMaxValueBefore

            OldVScrollValueBefore = NewVScrollValue
            VScrollvalueBefore = VScrollNew
        Else
            VScrollvalueBefore = 0
            OldVScrollValueBefore = NewVScrollValue
            PicTopBefore = CInt((MaxPictHBefore - PictHBefore) / 2)
            PicHeightBefore = PictHBefore
        End If

        ' The width is handled the same way: an overflowing image scrolls from the left, and a
        ' fitting one is centered with zero scroll.
        If PictWBefore > MaxPictWBefore Then
            PicLeftBefore = 0
            PicWidthBefore = MaxPictWBefore

            HMaxValueBefore = PictWBefore - MaxPictWBefore
            If HScrollNew > HMaxValueBefore Then HScrollNew = HMaxValueBefore

            OldHScrollValueBefore = NewHScrollValue
            HScrollValueBefore = HScrollNew
        Else
            PicLeftBefore = CInt((MaxPictWBefore - PictWBefore) / 2)
            PicWidthBefore = PictWBefore
            HScrollValueBefore = 0
            OldHScrollValueBefore = NewHScrollValue
        End If

        ' SetRedRect runs here only, so the overview rectangle follows the Before pane's layout.
        SetRedRect()

        Me.PictBefore.Refresh()

        ' The Old values end equal to the current scroll so the next drag starts from the new
        ' position.
        OldVScrollValueBefore = VScrollvalueBefore
        OldHScrollValueBefore = HScrollValueBefore
    End Sub

    ''' <summary>
    ''' Same layout as 拡大描画Before for the After pane, without updating the red rectangle.
    ''' </summary>
    Private Sub 拡大描画After()
        On Error Resume Next
        If hBitmapCorrectAfter = 0 Then Exit Sub

        Dim Bai As Single
        Dim W, H As Integer
        If Index > 0 Then
            ' The bWBefore/bWAfter factor matches the Before pane's display width, so the zoom
            ' label shows the After bitmap's own pixel scale. At Index 0 with widths 4000 and
            ' 2000, the label reads 200.00.
            Bai = CSng((1 + ChangeSizeRate) ^ Index * bWBefore / bWAfter)
            W = CInt(bWAfter * Bai)
            H = CInt(bHAfter * Bai)
        Else
            Bai = CSng((1 - ChangeSizeRate) ^ -Index * bWBefore / bWAfter)
            W = CInt(bWAfter * Bai)
            H = CInt(bHAfter * Bai)
        End If
        If Index > Nmax Then Index = Index - 1 : Exit Sub
        Dim RatePicture As Single
        RatePicture = CSng(W) / CSng(PictWAfter)

        PictWAfter = W
        PictHAfter = H
        lblZoomAfter.Text = "ズーム：" & Space(1) & Math.Round(Bai * 100!, 2).ToString("0.00")
        lblZoomAfter.Refresh()

        Dim HScrollNew, VScrollNew As Single
        Dim middleX, middleY As Single
        Dim NewHScrollValue As Single
        Dim NewVScrollValue As Single

        ' The center-preserving scroll uses the After pane's own viewport size and previous
        ' scroll.
        If PictWAfter > MaxPictWAfter Then
            If PicLeftAfter = 0 Then
                middleX = CSng(HScrollValueAfter + (MaxPictWAfter / 2))
            Else
                middleX = CSng(PictAfter.ClientRectangle.Width / 2)
            End If
            HScrollNew = CSng(middleX * RatePicture - MaxPictWAfter / 2)
            If HScrollNew < 0 Then HScrollNew = 0
            NewHScrollValue = HScrollValueAfter * RatePicture

        Else
            HScrollNew = 0
            NewHScrollValue = HScrollValueAfter * RatePicture
        End If

        If PictHAfter > MaxPictHAfter Then
            If PicTopAfter = 0 Then
                middleY = CSng(VScrollvalueAfter + (MaxPictHAfter / 2))
            Else
                middleY = CSng(PictAfter.ClientRectangle.Height / 2)
            End If
            VScrollNew = CSng(middleY * RatePicture - MaxPictHAfter / 2)
            If VScrollNew < 0 Then VScrollNew = 0
            NewVScrollValue = VScrollvalueAfter * RatePicture
        Else
            VScrollNew = 0
            NewVScrollValue = VScrollvalueAfter * RatePicture
        End If

        ' The After scroll limits and centering origin are computed from the After sizes, and the
        ' drag handlers clamp against them.
        If PictHAfter > MaxPictHAfter Then
            PicTopAfter = 0
            PicHeightAfter = MaxPictHAfter
            VMaxValueAfter = PictHAfter - MaxPictHAfter
            If VScrollNew > VMaxValueAfter Then VScrollNew = VMaxValueAfter

            OldVScrollValueAfter = NewVScrollValue
            VScrollvalueAfter = VScrollNew
        Else
            VScrollvalueAfter = 0
            OldVScrollValueAfter = NewVScrollValue
            PicTopAfter = CInt((MaxPictHAfter - PictHAfter) / 2)
            PicHeightAfter = PictHAfter
        End If

        If PictWAfter > MaxPictWAfter Then
            PicLeftAfter = 0
            PicWidthAfter = MaxPictWAfter

            HMaxValueAfter = PictWAfter - MaxPictWAfter
            If HScrollNew > HMaxValueAfter Then HScrollNew = HMaxValueAfter

            OldHScrollValueAfter = NewHScrollValue
            HScrollValueAfter = HScrollNew
        Else
            PicLeftAfter = CInt((MaxPictWAfter - PictWAfter) / 2)
            PicWidthAfter = PictWAfter
            HScrollValueAfter = 0
            OldHScrollValueAfter = NewHScrollValue
        End If

        Me.PictAfter.Refresh()

        OldVScrollValueAfter = VScrollvalueAfter
        OldHScrollValueAfter = HScrollValueAfter
    End Sub


End Class
End Namespace
