' Handles drawing and mouse input for the second picture view of the panorama form, and applies
' trims to the bitmap of whichever view PicViewKind selects. Mouse moves on PicView2 write shared
' form state, such as OldX/OldY, the scroll values, m_KeyValues and the trim and panorama-point
' flags, and then call Refresh so that paint code can read that state. The rectangle trim, polygon
' trim and edge trim each build a new GDI bitmap handle and delete the old one. Each then passes
' the new handle to RenewalPicView, which stores it for the active view, records its size, redraws
' and rebuilds the panorama preview. MouseEnter and MouseLeave set FlagPicView1Paint and
' FlagPicView2Paint, and the marker routine reads these flags to decide whether to draw the orange
' crosshair.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Draws labelled markers for up to two panorama points and a red dashed line from P1 to either
    ''' P2 or the pointer. When only zero or one point exists, it also draws an orange crosshair at
    ''' OldX/OldY in the view the pointer is over. The points in tmpPointFArray are in image space
    ''' and are mapped into view space through GetPicX/GetPicY for the given view kind.
    ''' </summary>
    Private Sub DrawCrossLineAndPanoramaPointMarker(ByVal g As Graphics, ByVal tmpPointFArray() As PointF, ByVal tmpPicViewKind As EnumPicViewKind)

        Dim MarkerWidth As Integer
        Dim tmpFont As New System.Drawing.Font("MS UI Gothic", 9)
        Dim tmpMarkerDisplayRect As RectangleF
        Dim sf As System.Drawing.StringFormat = New System.Drawing.StringFormat()
        Dim tmpMarkerHshift As Integer
        Dim tmpMarkerVshift As Integer

        ' Each label box sits PanoramaBT pixels right of and 10 pixels below its point, and
        ' measures 30 by 15 pixels.
        tmpMarkerHshift = PanoramaBT
        tmpMarkerVshift = 10
        MarkerWidth = 30
        Dim MarkerHeight As Integer = 15

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        Dim tmpStrSize As SizeF = g.MeasureString("P1", tmpFont)

        'P1---------------------------------------------------------------------------------
        Dim P1StartX, P1StartY As Single
        Dim P2StartX, P2StartY As Single

        ' The upper bound is at least 0 only when a first point exists; otherwise
        ' P1StartX/P1StartY stay 0 and no P1 label is drawn.
        If GetUbound(tmpPointFArray, 0) >= 0 Then
            P1StartX = GetPicX(tmpPointFArray(0).X, tmpPicViewKind)
            P1StartY = GetPicY(tmpPointFArray(0).Y, tmpPicViewKind)
            DrawPanoramaPointMarker(g, P1StartX, P1StartY)
            tmpMarkerDisplayRect = New RectangleF(P1StartX + tmpMarkerHshift, P1StartY + tmpMarkerVshift, MarkerWidth, MarkerHeight)
            g.FillRectangle(Brushes.White, tmpMarkerDisplayRect)
            g.DrawString("P1", tmpFont, Brushes.Black, tmpMarkerDisplayRect, sf)
        End If

        ' P2 is drawn only when the array holds at least two points.
        If GetUbound(tmpPointFArray, 0) >= 1 Then
            P2StartX = GetPicX(tmpPointFArray(1).X, tmpPicViewKind)
            P2StartY = GetPicY(tmpPointFArray(1).Y, tmpPicViewKind)
            DrawPanoramaPointMarker(g, P2StartX, P2StartY)
            tmpMarkerDisplayRect = New RectangleF(P2StartX + tmpMarkerHshift, P2StartY + tmpMarkerVshift, MarkerWidth, MarkerHeight)
            g.FillRectangle(Brushes.White, tmpMarkerDisplayRect)
            g.DrawString("P2", tmpFont, Brushes.Black, tmpMarkerDisplayRect, sf)
        End If

        '---------------------------------------------------------------------------------

        tmpFont.Dispose()
        sf.Dispose()

        ' GDI+ scales DashPattern entries by the pen width, so with a width of 2 each dash and
        ' each gap is 3 × 2 = 6 pixels long.
        Dim PenObj As New Pen(Color.Red, 2)
        PenObj.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
        With PenObj
            Dim DotLine(1) As Single
            DotLine(0) = 3
            DotLine(1) = 3
            .DashPattern = DotLine
        End With

        Dim EndX, EndY As Single
        ' With exactly one point, the line is a rubber band from P1 to the last pointer position;
        ' while Shift is held, AngleByStep is applied to the start and end points before drawing.
        If GetUbound(tmpPointFArray, 0) = 0 Then
            EndX = OldX
            EndY = OldY
            If (m_KeyValues And Keys.Shift) = Keys.Shift Then
                AngleByStep(P1StartX, P1StartY, EndX, EndY)
            End If
            g.DrawLine(PenObj, P1StartX, P1StartY, EndX, EndY)
        ElseIf GetUbound(tmpPointFArray, 0) = 1 Then
            ' With two points the line joins them and the method returns here, so no crosshair is
            ' drawn once both points are set. With no points, no line is drawn and execution falls
            ' through to the crosshair.
            g.DrawLine(PenObj, P1StartX, P1StartY, P2StartX, P2StartY)
            PenObj.Dispose()
            Exit Sub
        End If
        PenObj.Dispose()

        '---------------------------------------------------------------------------
        'PicView2座標をPicView1に表示する場合で、FlagPicView1Paint=Trueの場合
        '=>「Exit Sub」を実行する
        If tmpPicViewKind = EnumPicViewKind.MM_One Then
            ' MouseEnter on PicView2 sets FlagPicView2Paint False and FlagPicView1Paint True, so
            ' the crosshair appears only in PicView2 while the pointer is over it; MouseLeave sets
            ' both True and hides it in both views.
            If FlagPicView1Paint = True Then
                Exit Sub
            End If
        Else
            If FlagPicView2Paint = True Then
                Exit Sub
            End If
        End If
        '----------------------------------------------------------------------------

        MarkerWidth = If(tmpPicViewKind = EnumPicViewKind.MM_One, PicView1, PicView2).ClientRectangle.Width
        MarkerHeight = If(tmpPicViewKind = EnumPicViewKind.MM_One, PicView1, PicView2).ClientRectangle.Height
        PenObj = New Pen(ToColor(RGB(255, 192, 0)))
        g.DrawLine(PenObj, OldX, 0, OldX, MarkerHeight)
        g.DrawLine(PenObj, 0, OldY, MarkerWidth, OldY)
        PenObj.Dispose()

    End Sub


    ''' <summary>
    ''' A double-click while a trim polygon is being drawn closes the polygon.
    ''' </summary>
    Private Sub PicView2_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PicView2.DoubleClick
        If FlagTrimPolygonDraw = True Then
            TrimPolygonEnd()
        End If
    End Sub

    Private Sub PicView2_MouseDoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PicView2.MouseDoubleClick
    End Sub

    ''' <summary>
    ''' Marks PicView2 as the only view that should paint the crosshair, then repaints it.
    ''' </summary>
    Private Sub PicView2_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PicView2.MouseEnter
        FlagPicView1Paint = True
        FlagPicView2Paint = False
        PicView2.Refresh()
    End Sub

    ''' <summary>
    ''' Suppresses the crosshair in both views and repaints both so that no crosshair left from
    ''' earlier stays on screen.
    ''' </summary>
    Private Sub PicView2_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PicView2.MouseLeave
        FlagPicView1Paint = True
        FlagPicView2Paint = True
        PicView1.Refresh()
        PicView2.Refresh()
    End Sub

    ''' <summary>
    ''' Dispatches on the first matching mode, in this order: panorama-point mode, rectangle trim
    ''' shown, polygon trim shown, edge-trim mode, rectangle drawing, polygon drawing. If no mode
    ''' matches, a left drag pans the view and a middle drag sets the middle shift. Most branches
    ''' store the pointer in OldX/OldY and repaint so the paint code can draw from the new position.
    ''' </summary>
    Private Sub PicView2_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PicView2.MouseMove
        CType(eventSender, System.Windows.Forms.PictureBox).Select()
        Dim State As System.Windows.Forms.MouseButtons = eventArgs.Button

        Dim strNote As String
        Dim VScrollVal, HScrollVal As Single
        Dim PicRectEx As RECTEx

        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Dim Shift As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys
        ' The previous pointer position is captured before any branch overwrites OldX/OldY;
        ' panning uses the difference between it and the new position.
        Dim PreX As Single = OldX
        Dim PreY As Single = OldY

        ' When PictW2 is 0, nothing is shown in view two and the move is ignored.
        If PictW2 = 0 Then
            Exit Sub
        End If

        ' Stored so that the marker drawing can check Shift for angle snapping.
        m_KeyValues = Shift

        If emFlagSetPanoramaPointMode = True Then
            OldX = X
            OldY = Y

            ' A marker is dragged only when both points exist; the flagged point is set from the
            ' pointer, converted through GetMapX/GetMapY for view two.
            If GetUbound(OrgPicView2PointF, 0) = 1 Then
                If FlagPanoramaPoint1Move = True Then
                    OrgPicView2PointF(0).X = GetMapX(X, EnumPicViewKind.MM_Two)
                    OrgPicView2PointF(0).Y = GetMapY(Y, EnumPicViewKind.MM_Two)
                ElseIf FlagPanoramaPoint2Move = True Then
                    OrgPicView2PointF(1).X = GetMapX(X, EnumPicViewKind.MM_Two)
                    OrgPicView2PointF(1).Y = GetMapY(Y, EnumPicViewKind.MM_Two)
                End If
            End If
            ' The cursor is a cross while fewer than two points exist, a hand over either marker,
            ' and the default elsewhere. It is left unchanged during a middle drag.
            If State <> System.Windows.Forms.MouseButtons.Middle Then
                If GetUbound(OrgPicView2PointF, 0) <= 0 Then
                    CType(eventSender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Cross
                Else
                    If PtInPoint1Marker(X, Y, EnumPicViewKind.MM_Two) = True Or _
                        PtInPoint2Marker(X, Y, EnumPicViewKind.MM_Two) = True _
                    Then
                        CType(eventSender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Hand
                    Else
                        CType(eventSender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Default
                    End If
                End If
            End If

            '画面更新
            CType(eventSender, System.Windows.Forms.PictureBox).Refresh()

            ' A left drag that is not moving a point pans the view, but only once both points
            ' exist; with fewer points the method returns. A middle drag jumps to the middle-shift
            ' code, and any other button state returns.
            If State = System.Windows.Forms.MouseButtons.Left Then
                If FlagPanoramaPoint1Move = False And _
                    FlagPanoramaPoint2Move = False Then
                    If GetUbound(OrgPicView2PointF, 0) <> 1 Then
                        Exit Sub
                    End If
                    GoTo Left_Move
                End If
            ElseIf State = System.Windows.Forms.MouseButtons.Middle Then
                GoTo Middle_Move
            Else
                Exit Sub
            End If

        ElseIf FlagTrimShown = True Then
            ' Once a left drag leaves a ±2-pixel box around the mouse-down point, the trim
            ' rectangle starts moving. For example, after a press at (100,100), a move to
            ' (103,100) starts the move while (101,99) does not.
            If State = System.Windows.Forms.MouseButtons.Left Then
                OldX = X
                OldY = Y
                If FlagTrimMoveReady = True Then
                    Dim PtRect As RECTEx
                    SetRect(PtRect, CInt(m_MouseDownX - 2.0F), CInt(m_MouseDownY - 2.0F), CInt(m_MouseDownX + 2.0F), CInt(m_MouseDownY + 2.0F))
                    If PtInRect(PtRect, CInt(X), CInt(Y)) = False Then
                        FlagTrimMove = True
                        OldX = X
                        OldY = Y
                        emKeyValues = Shift
                        CType(eventSender, System.Windows.Forms.PictureBox).Refresh()
                        Exit Sub
                    End If
                End If
            End If
            ' When no move starts, the cursor is updated to match the pointer's place relative to
            ' the trim rectangle.
            CursorInTrimRect(X, Y)
        ElseIf FlagTrimPolygonShown = True Then
            ' Uses the same ±2-pixel threshold as the rectangle branch, here to start moving the
            ' shown trim polygon.
            If State = System.Windows.Forms.MouseButtons.Left Then
                OldX = X
                OldY = Y
                If FlagTrimPolygonMoveReady = True Then
                    Dim PtRect As RECTEx
                    SetRect(PtRect, CInt(m_MouseDownX - 2.0F), CInt(m_MouseDownY - 2.0F), CInt(m_MouseDownX + 2.0F), CInt(m_MouseDownY + 2.0F))
                    If PtInRect(PtRect, CInt(X), CInt(Y)) = False Then
                        FlagTrimPolygonMove = True
                        emKeyValues = Shift
                        CType(eventSender, System.Windows.Forms.PictureBox).Refresh()
                        Exit Sub
                    End If
                End If
            End If
            CursorInTrimPolygon(m_TrimPolygon, X, Y)
        ElseIf emFlagEdgeTrimMode = True Then

            ' Edge-trim mode always records the pointer and repaints. With no button pressed it
            ' sets the cursor for the edge under the pointer, a left drag past the ±2-pixel box
            ' starts the edge move, and other buttons return.
            OldX = X
            OldY = Y
            CType(eventSender, System.Windows.Forms.PictureBox).Refresh()
            If (State = MouseButtons.None) Then
                SetEdgeTrimCursor(CType(eventSender, System.Windows.Forms.PictureBox), GetPicRect(EnumPicViewKind.MM_Two), X, Y, HScrollValue2, VScrollValue2)
            ElseIf State = System.Windows.Forms.MouseButtons.Left Then
                Dim PtRect As RECTEx
                SetRect(PtRect, CInt(m_MouseDownX - 2.0F), CInt(m_MouseDownY - 2.0F), CInt(m_MouseDownX + 2.0F), CInt(m_MouseDownY + 2.0F))
                If PtInRect(PtRect, CInt(X), CInt(Y)) = False Then
                    FlagEdgeTrimMove = True
                    OldX = X
                    OldY = Y
                    emKeyValues = Shift
                    CType(eventSender, System.Windows.Forms.PictureBox).Refresh()
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

        ElseIf FlagTrimDrawStart = True Then
            ' While a trim rectangle is being dragged out, the pointer and modifier keys are
            ' stored and the view is repainted.
            If FlagTrimDraw = True Then
                OldX = X
                OldY = Y
                emKeyValues = Shift
                CType(eventSender, System.Windows.Forms.PictureBox).Refresh()
            End If
            CType(eventSender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Cross
        ElseIf FlagTrimPolygonDrawStart = True Then
            ' The pending polygon edge is drawn only while no button is held and at least one
            ' vertex exists. The scroll offsets are passed negated, and the returned value sets
            ' FlagAddPointToPolygon.
            If FlagTrimPolygonDraw = True Then
                If State = System.Windows.Forms.MouseButtons.None Then
                    If m_PolygonIndex >= 0 Then
                        FlagAddPointToPolygon = DrawPolygonBorderLine(PicView2, Shift, X, Y, -HScrollValue2, -VScrollValue2)
                    End If
                End If
            End If
            CType(eventSender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Cross
        ElseIf State = System.Windows.Forms.MouseButtons.Left Then

        Left_Move:

            CType(eventSender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Default
            Dim XX, YY As Single

            ' The view scrolls opposite to the drag. For example, with HScrollValue2 at 50,
            ' dragging from X = 200 to 210 gives XX = -10 and a new value of 40, which is then
            ' clamped to the range 0 to HMaxValue2.
            If FlagPicMoveX = True Then
                XX = -(X - PreX)
                OldHScrollValue2 = HScrollValue2
                HScrollVal = OldHScrollValue2 + XX
                If HScrollVal < 0 Then
                    HScrollVal = 0
                ElseIf HScrollVal > HMaxValue2 Then
                    HScrollVal = HMaxValue2
                End If
                HScroll2.Value = HScrollVal
                HScrollValue2 = HScrollVal

            End If

            ' Vertical panning works the same way, clamped to the range 0 to VMaxValue2.
            If FlagPicMoveY = True Then
                YY = -(Y - PreY)
                OldVScrollValue2 = VScrollValue2
                VScrollVal = OldVScrollValue2 + YY
                If VScrollVal < 0 Then
                    VScrollVal = 0
                ElseIf VScrollVal > VMaxValue2 Then
                    VScrollVal = VMaxValue2
                End If
                VScroll2.Value = VScrollVal
                VScrollValue2 = VScrollVal

            End If
            CType(eventSender, System.Windows.Forms.PictureBox).Refresh()

            ' The baselines are updated after the repaint so that the next move measures its
            ' difference from this position.
            OldVScrollValue2 = VScrollValue2
            OldHScrollValue2 = HScrollValue2
            OldX = X
            OldY = Y
        ElseIf State = System.Windows.Forms.MouseButtons.Middle Then
        Middle_Move:
            ' The shift is 1.5 times the distance from the middle-button press point, and only
            ' along the axes that are enabled. CInt rounds halves to even, so a 7-pixel drag gives
            ' 10.5, which becomes 10.
            If FlagMiddleMoveX = True Then
                MiddleHshift = CInt((eventArgs.X - MiddleMouseDownX) * 1.5)
            Else
                MiddleHshift = 0
            End If
            If FlagMiddleMoveY = True Then
                MiddleVshift = CInt((eventArgs.Y - MiddleMouseDownY) * 1.5)
            Else
                MiddleVshift = 0
            End If
        ElseIf State = MouseButtons.None Then
            CType(eventSender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Closes the polygon being drawn. If m_PolygonIndex is at most 1, the drawing state is reset
    ''' instead. Otherwise the centre and bounding box are computed from NewDrawClass, the drawing
    ''' state is cleared, the polygon is marked as shown, the active view is repainted and Timer2 is
    ''' started. Any exception ends the method silently.
    ''' </summary>
    Private Sub TrimPolygonEnd()

        If NewDrawClass Is Nothing Then Exit Sub

        Try
            Dim tmpPicView As PictureBox
            ' The view to refresh is chosen by PicViewKind, not by which control raised the event.
            If PicViewKind = EnumPicViewKind.MM_One Then tmpPicView = PicView1 Else tmpPicView = PicView2

            FlagTrimPolygonDraw = False
            If m_PolygonIndex <= 1 Then '点が一つかなにも表示されていないなら
                InitDrawPolygonClass()
            Else
                mPolygonObject.CalcCenter(NewDrawClass)
                mPolygonObject.CalcBoundingBox(NewDrawClass)

                NewDrawClass = Nothing
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0

                FlagTrimPolygonDraw = False
                FlagTrimPolygonDrawStart = False
                FlagTrimPolygonShown = True
                tmpPicView.Refresh()

                Timer2.Enabled = True

            End If

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Cuts the active view's bitmap along one edge at the drag position. The point is moved into
    ''' page coordinates by adding the scroll value and clamped so that at least Hmargin ×
    ''' tmpPageScale of the frame stays. It is then converted to bitmap pixels and the kept part is
    ''' cut out.
    ''' </summary>
    Private Sub EdgeTrimPic(ByVal X As Single, ByVal Y As Single)

        Dim Hmargin As Single
        Dim Vmargin As Single

        Dim emPicW As Integer
        Dim emPicH As Integer

        Dim PageScale As Single
        Dim HScrollValue As Single
        Dim VScrollValue As Single

        Dim Vshift As Single
        Dim Hshift As Single
        Dim PicAreaWidth As Single
        Dim PicAreaHeight As Single
        Dim PicRect As RECTEx
        Dim tmpPageScale As Single
        Dim tmpPicHorgminCenter As Single
        Dim tmpPicVorgminCenter As Single

        Dim hBitmap As Integer
        Dim strNote As String

        Hmargin = 10

        PicRect = GetPicRect(PicViewKind)

        '画像の倍率 PageScaleは、emPicSizeに対する表示中の倍率
        '但し、emPicSizeは表示中の画像のサイズの場合もある
        If PicViewKind = EnumPicViewKind.MM_One Then
            emPicW = embW1
            emPicH = embH1
            ' tmpPageScale is the shown width divided by the bitmap width. For example, 500 / 1000
            ' = 0.5, which makes the kept margin 10 × 0.5 = 5 page pixels.
            tmpPageScale = PictW1 / embW1
            HScrollValue = HScrollValue1
            VScrollValue = VScrollValue1
            hBitmap = PicView1hBitmap
        Else
            emPicW = embW2
            emPicH = embH2
            tmpPageScale = PictW2 / embW2
            HScrollValue = HScrollValue2
            VScrollValue = VScrollValue2
            hBitmap = PicView2hBitmap
        End If

        'PicViewのスクロール位置
        Vshift = Y + VScrollValue
        Hshift = X + HScrollValue

        ' For example, with a frame from 20 to 520 and a scale of 0.5, a left-edge position is
        ' clamped to the range 20 to 515.
        Select Case emEdgeTrimKind
            Case EnumTrimKind.MM_TrimLeft
                If Hshift <= PicRect.intLeft Then Hshift = PicRect.intLeft
                If PicRect.intRight - Hmargin * tmpPageScale < Hshift Then Hshift = PicRect.intRight - Hmargin * tmpPageScale
            Case EnumTrimKind.MM_TrimRight
                If Hshift >= PicRect.intRight Then Hshift = PicRect.intRight
                If PicRect.intLeft + Hmargin * tmpPageScale > Hshift Then Hshift = PicRect.intLeft + Hmargin * tmpPageScale
            Case EnumTrimKind.MM_TrimTop
                If Vshift <= PicRect.intTop Then Vshift = PicRect.intTop
                If PicRect.intBottom - Hmargin * tmpPageScale < Vshift Then Vshift = PicRect.intBottom - Hmargin * tmpPageScale
            Case EnumTrimKind.MM_TrimBottom
                If Vshift >= PicRect.intBottom Then Vshift = PicRect.intBottom
                If PicRect.intTop + Hmargin * tmpPageScale > Vshift Then Vshift = PicRect.intTop + Hmargin * tmpPageScale
        End Select

        'イメージの幅と表示画面のワークエリアの幅の倍率
        Dim AreaPicScale As Single
        Dim PicArea As RECTEx
        ' AreaPicScale is the frame width divided by the bitmap width. With a 500-pixel frame, a
        ' 1000-pixel bitmap and a frame left of 20, page x 270 maps to (270 − 20) / 0.5 = 500, and
        ' a left trim keeps columns 500 to 1000. Both axes use this horizontal ratio.
        AreaPicScale = CSng(PicRect.intRight - PicRect.intLeft) / emPicW
        Hshift = Hshift - PicRect.intLeft
        Vshift = Vshift - PicRect.intTop
        Hshift = Hshift / AreaPicScale
        Vshift = Vshift / AreaPicScale

        Select Case emEdgeTrimKind
            Case EnumTrimKind.MM_TrimLeft
                SetRect(PicArea, CInt(Hshift), 0, emPicW, emPicH)
            Case EnumTrimKind.MM_TrimRight
                SetRect(PicArea, 0, 0, CInt(Hshift), emPicH)
            Case EnumTrimKind.MM_TrimTop
                SetRect(PicArea, 0, CInt(Vshift), emPicW, emPicH)
            Case EnumTrimKind.MM_TrimBottom
                SetRect(PicArea, 0, 0, emPicW, CInt(Vshift))
        End Select
        ' The old bitmap is deleted and the view is renewed only when CutBitmap returns a nonzero
        ' handle; otherwise the image stays as it was.
        Dim NewhSrcBitmap As Integer = CutBitmap(hBitmap, PicArea.intLeft, PicArea.intTop, PicArea.intRight, PicArea.intBottom)
        If NewhSrcBitmap <> 0 Then
            ' This frees the view's current bitmap. RenewalPicView then overwrites the stored
            ' handle with the new one, so the old handle is not used again.
            Call DeleteObject(hBitmap)
            hBitmap = 0
            strNote = "トリミング"
            RenewalPicView(NewhSrcBitmap, strNote)
        End If

    End Sub

    ''' <summary>
    ''' Records the bitmap through SetPreFile under the file name at PicIndex. It then replaces that
    ''' slot's thumbnail with a 24-bit DIB of ThumbNailWidth × ThumbNailHeight built by
    ''' SubMakeThumbNail on a device context of PicPanel, and repaints the panel.
    ''' </summary>
    Private Sub RenewalThumbNail(ByRef hBitmap As Integer, ByVal PicIndex As Integer, ByVal strCommandName As String)
        Dim BitInfo As BITMAPINFO
        Dim Bpp As Integer
        Dim strFileName As String
        strFileName = emstrFileNameArray(PicIndex)

        Call SetPreFile(hBitmap, strFileName, ThumbNailThisShowFolderName, strCommandName, False)

        '一旦、更新するHbitmapArray(PicIdx)を削除する
        If hBitmapArray(PicIndex) <> 0 Then
            Call DeleteObject(hBitmapArray(PicIndex))
            hBitmapArray(PicIndex) = 0
        End If

        Dim g As Graphics
        Dim hdc As Integer

        BitInfo.Initialize()
        ' A positive biHeight describes a bottom-up DIB, and BI_RGB at 24 bits per pixel means
        ' uncompressed three-byte pixels.
        BitInfo.bmiHeader.biSize = Marshal.SizeOf(BitInfo.bmiHeader)
        BitInfo.bmiHeader.biBitCount = 24
        BitInfo.bmiHeader.biHeight = ThumbNailHeight
        BitInfo.bmiHeader.biWidth = ThumbNailWidth
        BitInfo.bmiHeader.biPlanes = 1
        BitInfo.bmiHeader.biCompression = BI_RGB

        g = PicPanel.CreateGraphics()
        ' The HDC taken from the Graphics object must be released before the Graphics object is
        ' disposed.
        hdc = g.GetHdc
        hBitmapArray(PicIndex) = SubMakeThumbNail(hdc, BitInfo, hBitmap, True)
        g.ReleaseHdc(hdc)
        g.Dispose()

        PicPanel.Refresh()
    End Sub

    ''' <summary>
    ''' Takes ownership of hBitmap for the active view, records its size and calls SetPreFile with
    ''' its last argument True. It then recomputes the size rate, redraws the view and refreshes the
    ''' panorama preview. Callers delete the previous handle first, because it is overwritten here.
    ''' </summary>
    Private Sub RenewalPicView(ByVal hBitmap As Integer, ByVal strCommandName As String)

        Dim W, H As Integer

        GetBitmapSize(hBitmap, W, H)

        If PicViewKind = EnumPicViewKind.MM_One Then
            Call SetPreFile(hBitmap, PicView1strFileName, ThisShowFolderName, strCommandName, True)
            PicView1hBitmap = hBitmap
            embW1 = W
            embH1 = H
            Call FixChangeSizeRate1()
            縮小描画1(True)
        Else
            Call SetPreFile(hBitmap, PicView2strFileName, ThisShowFolderName, strCommandName, True)
            PicView2hBitmap = hBitmap
            embW2 = W
            embH2 = H
            Call FixChangeSizeRate2()
            縮小描画2(True)
        End If

        ShowPanoramaPreview(0)

    End Sub

    ''' <summary>
    ''' Rectangle trim: this runs only while a non-empty trim rectangle is shown. The rectangle's
    ''' corners go straight to CutBitmap, and SetTrimEmpty clears the selection whether or not the
    ''' cut succeeded.
    ''' </summary>
    Private Sub mnuTrim_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTrim.Click
        Application.DoEvents()

        If FlagTrimShown = False Then Return
        If IsRectEmpty(m_TrimRect) Then Return

        Application.DoEvents()

        '-----------------------------------------------------------------
        Dim hBitmap As Integer
        If PicViewKind = EnumPicViewKind.MM_One Then
            hBitmap = PicView1hBitmap
        Else
            hBitmap = PicView2hBitmap
        End If

        Dim NewhSrcBitmap As Integer = CutBitmap(hBitmap, m_TrimRect.intLeft, m_TrimRect.intTop, m_TrimRect.intRight, m_TrimRect.intBottom)


        If NewhSrcBitmap <> 0 Then
            Call DeleteObject(hBitmap)
            hBitmap = 0
            Dim strNote As String = "トリミング"
            RenewalPicView(NewhSrcBitmap, strNote)
        End If

        '-----------------------------------------------------------------
        SetTrimEmpty()

    End Sub

    ''' <summary>
    ''' Polygon trim: the polygon's bounding box sets the size of the new bitmap. The bitmap is
    ''' filled white and clipped to the polygon, then the whole source image is copied in at an
    ''' offset so that only pixels inside the polygon land on it; pixels outside stay white.
    ''' </summary>
    Private Sub トリミングToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles トリミングToolStripMenuItem.Click
        Application.DoEvents()

        Try

            Dim BkColor As Integer = FromColor(Color.White)
            Dim BitInfo As BITMAPINFO
            Dim NewHeight, NewWidth As Integer
            Dim PageScale As Single
            Dim hdc As Integer
            Dim g As Graphics
            Dim ClipParam As Integer
            Dim hMemDC1, hMemDC2 As Integer
            Dim hOldBMP1, hOldBMP2 As Integer
            Dim NewBmp As Integer
            Dim BmpW, BmpH As Integer
            Dim NewhSrcOld As Integer
            Dim BrushParam As Integer
            Dim hBrushOld As Integer
            Dim tmpTrimRect As RECTEx
            Dim ModeParam As Integer
            Dim RetParam As Integer
            Dim hBitmap As Integer
            Dim strCommand As String

            Dim PictRectex As RECTEx
            Dim PageWidth, PageHeight As Integer
            Dim points() As Point
            Dim picviewXorg, picViewYorg As Single

            Dim tmpPageScale As Single
            Dim PicScaling As Single

            PictRectex = GetPicRect(PicViewKind)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            If PicViewKind = EnumPicViewKind.MM_One Then
                PageWidth = embW1
                PageHeight = embH1
                hBitmap = PicView1hBitmap
                tmpPageScale = PictW1 / PageWidth
            Else
                PageWidth = embW2
                PageHeight = embH2
                hBitmap = PicView2hBitmap
                tmpPageScale = PictW2 / PageWidth
            End If

            PicScaling = CSng(PictRectex.intRight - PictRectex.intLeft) / PageWidth

            'PicRectex - Picture Frame Rect'

            If FlagTrimPolygonShown = True Then
                With tmpTrimRect
                    .intLeft = m_TrimPolygon.Rect_tlX
                    .intTop = m_TrimPolygon.Rect_tlY
                    .intRight = m_TrimPolygon.Rect_brX
                    .intBottom = m_TrimPolygon.Rect_brY
                End With

                With m_TrimPolygon
                    ReDim points(.NumPoint - 1)
                    Dim j As Integer
                    For j = 0 To .NumPoint - 1
                        points(j).X = .PX(j)
                        points(j).Y = .PY(j)
                    Next
                End With
                ' The polygon selection is cleared before any bitmap work, so it is gone even if a
                ' later step fails.
                SetTrimPolygonEmpty()
            Else
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            'points() = crop points[]
            picviewXorg = tmpTrimRect.intLeft
            picViewYorg = tmpTrimRect.intTop
            Dim i As Integer

            ' Vertices are shifted to the box origin. For example, with the box at (100,50), the
            ' vertex (130,80) becomes (30,30).
            For i = 0 To GetUbound(points, 0)
                points(i).X = points(i).X - picviewXorg
                points(i).Y = points(i).Y - picViewYorg
            Next i

            ' ALTERNATE applies the even-odd fill rule, which decides inside and outside where the
            ' polygon crosses itself.
            ClipParam = CreatePolygonRgn(points(0), GetUbound(points, 0) + 1, ALTERNATE)
            NewWidth = tmpTrimRect.intRight - tmpTrimRect.intLeft
            NewHeight = tmpTrimRect.intBottom - tmpTrimRect.intTop

            BitInfo.Initialize()
            BitInfo.bmiHeader.biSize = Marshal.SizeOf(BitInfo.bmiHeader)
            BitInfo.bmiHeader.biBitCount = 24
            BitInfo.bmiHeader.biHeight = NewHeight
            BitInfo.bmiHeader.biWidth = NewWidth
            BitInfo.bmiHeader.biPlanes = 1
            BitInfo.bmiHeader.biCompression = BI_RGB

            g = PicPanel.CreateGraphics()
            hdc = g.GetHdc
            Try
            ' When CreateDIBSection returns 0, the region is deleted and the handler exits. The
            ' Finally block still releases the HDC, because Exit Sub inside Try runs Finally.
            NewBmp = CreateDIBSection(hdc, BitInfo, DIB_RGB_COLORS, 0, 0, 0)
            If NewBmp = 0 Then
                RetParam = DeleteObject(ClipParam)
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
            hMemDC1 = CreateCompatibleDC(hdc)
            hOldBMP1 = SelectObject(hMemDC1, hBitmap)

            hMemDC2 = CreateCompatibleDC(hdc)
            hOldBMP2 = SelectObject(hMemDC2, NewBmp)
            'クリッピングをセット

            Call SetRect(PictRectex, 0, 0, NewWidth, NewHeight)
            BrushParam = CreateSolidBrush(BkColor)
            hBrushOld = SelectObject(hMemDC2, BrushParam)
            ' The white fill covers the whole new bitmap before clipping, which gives the colour
            ' that remains outside the polygon.
            RetParam = FillRect(hMemDC2, PictRectex, BrushParam)
            RetParam = SelectObject(hMemDC2, hBrushOld)
            RetParam = DeleteObject(BrushParam)

            RetParam = SelectClipRgn(hMemDC2, ClipParam)

            ModeParam = SetStretchBltMode(hMemDC2, 4)
            RetParam = SetBrushOrgEx(hMemDC2, 0, 0, 0)

            ' The negative destination offset puts source pixel (left, top) at (0,0); the clip
            ' region then limits the full-page copy to the polygon.
            RetParam = BitBlt(hMemDC2, -tmpTrimRect.intLeft, -tmpTrimRect.intTop, PageWidth, PageHeight, hMemDC1, 0, 0, SRCCOPY)
            ModeParam = SetStretchBltMode(hMemDC2, ModeParam)
            ' The region is deselected before it is deleted, and each DC gets its original bitmap
            ' back before DeleteDC, so that the new bitmap and the source stay valid after the DCs
            ' are gone.
            RetParam = SelectClipRgn(hMemDC2, 0)
            RetParam = DeleteObject(ClipParam)

            RetParam = SelectObject(hMemDC2, hOldBMP2)
            RetParam = DeleteDC(hMemDC2)
            RetParam = SelectObject(hMemDC1, hOldBMP1)
            RetParam = DeleteDC(hMemDC1)

            Finally
                g.ReleaseHdc(hdc)
                g.Dispose()
            End Try

            ' On success, the old bitmap is freed and NewBmp becomes the view's bitmap.
            Call DeleteObject(hBitmap)
            hBitmap = 0
            strCommand = "トリミング"
            RenewalPicView(NewBmp, strCommand)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Draws the guide line for an edge drag, using the same clamping as EdgeTrimPic but in view
    ''' coordinates. X + Xorg is the page position; after clamping, Xorg is subtracted again. The
    ''' line spans the frame's full height or width, shifted by the origin. The HDC is held only
    ''' while TrimDrawLine runs.
    ''' </summary>
    Private Sub DrawEdgeTrimMoveLine(ByVal g As Graphics, ByVal PicRect As RECTEx, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim Hmargin As Single = 10 'イメージのはみ出し最小幅
        Dim hDC As Integer = g.GetHdc

        Select Case emEdgeTrimKind
            Case EnumTrimKind.MM_TrimLeft
                If X + Xorg <= PicRect.intLeft Then X = PicRect.intLeft - Xorg
                If PicRect.intRight - Hmargin * tmpPageScale < X + Xorg Then X = PicRect.intRight - Hmargin * tmpPageScale - Xorg
                TrimDrawLine(hDC, X, -Yorg + PicRect.intTop, X, -Yorg + PicRect.intBottom)
            Case EnumTrimKind.MM_TrimRight
                If X + Xorg >= PicRect.intRight Then X = PicRect.intRight - Xorg
                If PicRect.intLeft + Hmargin * tmpPageScale > X + Xorg Then X = PicRect.intLeft + Hmargin * tmpPageScale - Xorg
                TrimDrawLine(hDC, X, -Yorg + PicRect.intTop, X, -Yorg + PicRect.intBottom)
            Case EnumTrimKind.MM_TrimTop
                If Y + Yorg <= PicRect.intTop Then Y = PicRect.intTop - Yorg
                If PicRect.intBottom - Hmargin * tmpPageScale < Y + Yorg Then Y = PicRect.intBottom - Hmargin * tmpPageScale - Yorg
                TrimDrawLine(hDC, -Xorg + PicRect.intLeft, Y, -Xorg + PicRect.intRight, Y)
            Case EnumTrimKind.MM_TrimBottom
                If Y + Yorg >= PicRect.intBottom Then Y = PicRect.intBottom - Yorg
                If PicRect.intTop + Hmargin * tmpPageScale > Y + Yorg Then Y = PicRect.intTop + Hmargin * tmpPageScale - Yorg
                TrimDrawLine(hDC, -Xorg + PicRect.intLeft, Y, -Xorg + PicRect.intRight, Y)
        End Select
        g.ReleaseHdc(hDC)

    End Sub

End Class
End Namespace
