' Paints the interactive overlay on PicView for whichever editing mode is active. Depending on the
' mode it draws a guide crosshair at the pointer position OldX/OldY, red 8-pixel point markers,
' rubber-band lines, measurement sub-lines, trimming handles, or the bitmap shown during panning
' and sequential pasting. PicView_Paint picks a single branch through Select Case True and hands
' the work for some modes to the helper routines below. The state these routines share lives in
' form fields: mode flags, captured-point flags, point arrays, scroll values and m_KeyValues.
' GetVerticalLineFootH measures the signed distance from a point to the slanted guide line used
' for diagonal measurement.
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form

	'スクロールロック対応

	'メニューオブジェクトを中央に位置決めする変数

	' 測量図用

    '測量図サブライン描画関連

    '電柱リンク電柱描画関連

    Private Sub PicView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicView.Paint
        ' Painting is skipped until the form has been shown and while FlagPaint is set, so no
        ' overlay is drawn over a half-initialised view.
        If FlagFormShown = False Then Exit Sub
        If FlagPaint = True Then Exit Sub
        Dim MyPen As Pen
        Dim MyPen2 As Pen
        Dim MyColor As Color
        Dim MyPensize As Integer
        Dim MyPic As PictureBox
        Dim DC As Integer
        Dim subX1 As Single
        Dim subY1 As Single
        Dim comX As Single
        Dim comY As Single
        Dim SourceY As Integer
        Dim SourceX As Integer
        Dim DestWidth As Integer
        Dim DestHeight As Integer

        Dim intI As Integer

        ' 測量図用
        Dim mmType As EnumMeasureType

        Dim s As System.Drawing.Drawing2D.SmoothingMode

        ' The 1-pixel pen draws crosshairs and guide lines; the 2-pixel pen draws the crosses that
        ' mark measurement points.
        MyColor = Color.LightGreen
        MyPen = New Pen(MyColor, 1)
        MyPen2 = New Pen(MyColor, 2)
        MyPic = CType(sender, PictureBox)


        ' Select Case True runs only the first Case whose expression is True, so the order of the
        ' cases decides priority. For example, when FlagObjectMove and FlagMeasureDrawMode are
        ' both set, only the move outline is painted.
        Select Case True


            Case FlagObjectMove Or FlagObjectCopy
                ' DrawObjectMoveLine takes a raw device context, so e.Graphics must not be used
                ' between GetHdc and ReleaseHdc. The handle is released before the Case ends.
                DC = e.Graphics.GetHdc
                ' The scroll values are passed negated so the outline is shifted back by the
                ' current scroll position.
                Call DrawObjectMoveLine(PicView, DC, 0, m_KeyValues, OldX, OldY, -HScrollValue, -VScrollvalue, False, False)
                e.Graphics.ReleaseHdc(DC)

            Case FlagObjectDraw And FlagEllipseDraw AndAlso DrawObjectClass = EnumObjectSelect.mm_Ellipse
                DC = e.Graphics.GetHdc
                Call DrawEllipseBorderLine(DC, m_KeyValues, OldX, OldY)
                e.Graphics.ReleaseHdc(DC)

            ' For a new diagonal measurement, the two diagonal points are handled first. While
            ' either point is still missing, the branch draws the rubber band and crosshair and
            ' exits, so the sub-line angle points below are not drawn yet.
            Case emFlagMeasureSubLineAngleMode
                If TargetMeasureClass = EnumTargetMeasureClass.MM_NewMeasureClass Then
                    If m_SubLineAngleMeasureType = EnumMeasureType.MM_Diagonal Then
                        If m_FlagDiagonalAngle1 = True Then
                            ' Each marker is an 8x8 ellipse. Subtracting 4 from both coordinates
                            ' centres it on the point.
                            e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_DiagonalPoint1.X) - 4, GetScaleY(m_DiagonalPoint1.Y) - 4, 8, 8)
                        End If
                        If m_FlagDiagonalAngle1 And m_FlagDiagonalAngle2 Then
                            e.Graphics.DrawLine(Pens.White, GetScaleX(m_DiagonalPoint1.X), GetScaleY(m_DiagonalPoint1.Y), GetScaleX(m_DiagonalPoint2.X), GetScaleY(m_DiagonalPoint2.Y))
                            e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_DiagonalPoint2.X) - 4, GetScaleY(m_DiagonalPoint2.Y) - 4, 8, 8)
                        End If


                        If m_FlagDiagonalAngle1 = False Or m_FlagDiagonalAngle2 = False Then
                            If m_FlagDiagonalAngle1 = True And m_FlagDiagonalAngle2 = False Then
                                subX1 = GetScaleX(m_DiagonalPoint1.X)
                                subY1 = GetScaleY(m_DiagonalPoint1.Y)
                                comX = OldX
                                comY = OldY

                                ' With Shift held (the Shift bit set in m_KeyValues), AngleByStep
                                ' is applied to the segment before it is drawn.
                                If (m_KeyValues And Keys.Shift) = Keys.Shift Then
                                    Call AngleByStep(subX1, subY1, comX, comY)
                                End If

                                e.Graphics.DrawLine(MyPen, subX1, subY1, comX, comY)
                            End If

                            e.Graphics.DrawLine(MyPen, 0, OldY, MyPic.ClientRectangle.Width, OldY)
                            e.Graphics.DrawLine(MyPen, OldX, 0, OldX, MyPic.ClientRectangle.Height)
                            Exit Sub
                        End If
                    End If
                End If
                ' This is reached when the measurement is not a new diagonal one, or once both
                ' diagonal points exist. The sub-line angle points are then drawn the same way,
                ' but with a red line instead of white.
                If m_FlagSubLineAngle1 Then
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_SubLineAnglePoint1.X) - 4, GetScaleY(m_SubLineAnglePoint1.Y) - 4, 8, 8)
                End If


                If m_FlagSubLineAngle1 And m_FlagSubLineAngle2 Then
                    e.Graphics.DrawLine(Pens.Red, GetScaleX(m_SubLineAnglePoint1.X), GetScaleY(m_SubLineAnglePoint1.Y), GetScaleX(m_SubLineAnglePoint2.X), GetScaleY(m_SubLineAnglePoint2.Y))
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_SubLineAnglePoint2.X) - 4, GetScaleY(m_SubLineAnglePoint2.Y) - 4, 8, 8)
                End If
                If m_FlagSubLineAngle1 And m_FlagSubLineAngle2 = False Then
                    subX1 = GetScaleX(m_SubLineAnglePoint1.X)
                    subY1 = GetScaleY(m_SubLineAnglePoint1.Y)
                    comX = OldX
                    comY = OldY

                    If (m_KeyValues And Keys.Shift) = Keys.Shift Then
                        Call AngleByStep(subX1, subY1, comX, comY)
                    End If

                    e.Graphics.DrawLine(Pens.Red, subX1, subY1, comX, comY)
                End If
                e.Graphics.DrawLine(MyPen, 0, OldY, MyPic.ClientRectangle.Width, OldY)
                e.Graphics.DrawLine(MyPen, OldX, 0, OldX, MyPic.ClientRectangle.Height)
                Exit Sub


            Case FlagMeasureDrawMode

                ' With no measurement in progress, nothing is drawn, not even the crosshair.
                If NewMeasureClass Is Nothing Then Exit Sub

                mmType = NewMeasureClass.Type
                MyPensize = 3

                ' The current smoothing mode is saved and anti-aliasing is switched on for the
                ' crosses. The saved mode is restored before exiting, so later painting is
                ' unaffected.
                s = e.Graphics.SmoothingMode
                e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
                For intI = 0 To GetUbound(MeasurePointF, 0)
                    subX1 = GetScaleX(MeasurePointF(intI).X)
                    subY1 = GetScaleY(MeasurePointF(intI).Y)
                    ' Each point becomes an X built from two diagonals of half-size MyPensize. For
                    ' a point at (100,50), the lines run (97,47)-(103,53) and (97,53)-(103,47).
                    e.Graphics.DrawLine(MyPen2, subX1 - MyPensize, subY1 - MyPensize, subX1 + MyPensize, subY1 + MyPensize)
                    e.Graphics.DrawLine(MyPen2, subX1 - MyPensize, subY1 + MyPensize, subX1 + MyPensize, subY1 - MyPensize)
                Next

                ' Until the point set is complete, the pointer crosshair is shown. After that, the
                ' sub-line routine matching the measurement type draws the guide instead.
                If FlagMeasurePointFCompleted = False Then
                    e.Graphics.DrawLine(MyPen, 0, OldY, MyPic.ClientRectangle.Width, OldY)
                    e.Graphics.DrawLine(MyPen, OldX, 0, OldX, MyPic.ClientRectangle.Height)
                Else
                    Select Case mmType
                        Case EnumMeasureType.MM_Horz
                            Call DrawHorzSubLine(e.Graphics)
                        Case EnumMeasureType.MM_Vert
                            Call DrawVertSubLine(e.Graphics)
                        Case EnumMeasureType.MM_Diagonal
                            Call DrawDiagonalSubLine(e.Graphics)
                    End Select
                End If

                e.Graphics.SmoothingMode = s

                Exit Sub


            ' Every pole link point gets a marker, and the crosshair shows until the set is
            ' complete. Once complete, the Case ends with no further drawing.
            Case FlagPoleLinkDrawMode
                For intI = 0 To GetUbound(PoleLinkPointF, 0)
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(PoleLinkPointF(intI).X) - 4, GetScaleY(PoleLinkPointF(intI).Y) - 4, 8, 8)
                Next
                If FlagPoleLinkPointFCompleted = False Then
                    e.Graphics.DrawLine(MyPen, 0, OldY, MyPic.ClientRectangle.Width, OldY)
                    e.Graphics.DrawLine(MyPen, OldX, 0, OldX, MyPic.ClientRectangle.Height)
                    Exit Sub
                End If

            Case emFlagLeadStringAngleMode
                ' The second and third lead points get markers, joined by a white line once the
                ' third point exists. The crosshair is always drawn.
                If m_FlagLead2 Then
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_LeadX2) - 4, GetScaleY(m_LeadY2) - 4, 8, 8)
                End If

                If m_FlagLead3 Then
                    e.Graphics.DrawLine(Pens.White, GetScaleX(m_LeadX2), GetScaleY(m_LeadY2), GetScaleX(m_LeadX3), GetScaleY(m_LeadY3))
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_LeadX3) - 4, GetScaleY(m_LeadY3) - 4, 8, 8)
                End If

                e.Graphics.DrawLine(MyPen, 0, OldY, MyPic.ClientRectangle.Width, OldY)
                e.Graphics.DrawLine(MyPen, OldX, 0, OldX, MyPic.ClientRectangle.Height)

                Exit Sub

            Case emFlagLeadStringPointMode
                ' Before the second lead point is set, DrawLeadStringLine previews the text
                ' background at the pointer. Afterwards, only the second point's marker is shown.
                If m_FlagLead2 = False Then
                    Call DrawLeadStringLine(e.Graphics, MyPic, MyColor)
                    Exit Sub
                Else
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_LeadX2) - 4, GetScaleY(m_LeadY2) - 4, 8, 8)
                    Exit Sub
                End If
            Case emFlagEdgeTrimMode
                ' The scroll values are passed as the origin that DrawEdgeTrimIcon subtracts from
                ' the picture rectangle.
                Call DrawEdgeTrimIcon(e.Graphics, m_PicRect, HScrollValue, VScrollvalue)
                Exit Sub
            Case emFlagAngleMode
                Call DrawAngleLine(e.Graphics, MyPic, MyColor)
                Exit Sub
            ' Here '=' binds tighter than And, so this tests FlagObjectDraw combined with
            ' DrawObjectClass being mm_Pole. The crosshair stays until the second pole point
            ' exists.
            Case FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Pole
                If m_FlagPole1 Then
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_PoleX1) - 4, GetScaleY(m_PoleY1) - 4, 8, 8)
                End If
                If m_FlagPole2 Then
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_PoleX2) - 4, GetScaleY(m_PoleY2) - 4, 8, 8)
                End If
                If m_FlagPole2 = False Then
                    e.Graphics.DrawLine(MyPen, 0, OldY, MyPic.ClientRectangle.Width, OldY)
                    e.Graphics.DrawLine(MyPen, OldX, 0, OldX, MyPic.ClientRectangle.Height)
                    Exit Sub
                End If
            Case FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Lead
                ' All three lead points get markers as they are captured, and the crosshair is
                ' drawn until the third point exists.
                If m_FlagLead1 Then
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_LeadX1) - 4, GetScaleY(m_LeadY1) - 4, 8, 8)
                End If
                If m_FlagLead2 Then
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_LeadX2) - 4, GetScaleY(m_LeadY2) - 4, 8, 8)
                End If

                If m_FlagLead3 Then
                    e.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_LeadX3) - 4, GetScaleY(m_LeadY3) - 4, 8, 8)
                End If
                If m_FlagLead3 = False Then
                    e.Graphics.DrawLine(MyPen, 0, OldY, MyPic.ClientRectangle.Width, OldY)
                    e.Graphics.DrawLine(MyPen, OldX, 0, OldX, MyPic.ClientRectangle.Height)
                    Exit Sub
                End If

            Case Else

                ' FlagVerifyPolyLineCurve is cleared before the call, so the verification runs on
                ' one paint only per request.
                If FlagVerifyPolyLineCurve Then
                    FlagVerifyPolyLineCurve = False
                    Call VerifyPolyLineCurve(e.Graphics, -HScrollValue, -VScrollvalue, GetPageScale)
                End If

                ' While the view is being moved horizontally or vertically, the main bitmap is
                ' repainted. SourceX/SourceY come from GetPicSizeLong only when hBitmap is
                ' non-zero; otherwise they stay 0.
                If (FlagPicViewMoveX = True Or FlagPicViewMoveY = True) Or (FlagMiddleMoveX = True Or FlagMiddleMoveY = True) Then
                    If hBitmap <> 0 Then
                        Call GetPicSizeLong(SourceX, SourceY)
                    End If

                    Call PicturePaintEx(e.Graphics, hBitmap, SourceX, SourceY)

                End If
                '連続貼り付けのため、連続貼り付けが設定されている場合は、移動したbmpを表示
                If FlagSequentialDraw = True Then
                    If PicViewSubhBitmap <> 0 Then
                        Dim bmp5 As BitmapEx
                        ' The header of PicViewSubhBitmap is read into a BitmapEx sized with
                        ' Marshal.SizeOf, and its width and height are passed to PicturePaintEx.
                        Call GetBitmapObject(PicViewSubhBitmap, Marshal.SizeOf(GetType(BitmapEx)), bmp5)
                        DestWidth = bmp5.bmWidth
                        DestHeight = bmp5.bmHeight
                        Call PicturePaintEx(e.Graphics, PicViewSubhBitmap, DestWidth, DestHeight)
                    End If
                End If
        End Select

    End Sub
    ''' <summary>
    ''' For each measurement point, draws a sub-line from the point toward the horizontal guide at
    ''' OldY. GetMeasureXY sets the end point using emSubLineTheta. The full-width guide line at
    ''' OldY is then drawn.
    ''' </summary>
    Private Sub DrawHorzSubLine(ByVal g As Graphics)
        Dim subX0 As Single
        Dim subY0 As Single
        Dim subX1 As Single
        Dim subY1 As Single
        Dim MyColor As Color
        Dim MyPen As System.Drawing.Pen
        Dim i As Integer

        MyColor = Color.LightGreen
        MyPen = New Pen(MyColor, 1)
        For i = 0 To GetUbound(MeasurePointF, 0)

            subX0 = GetScaleX(MeasurePointF(i).X)
            subY0 = GetScaleY(MeasurePointF(i).Y)
            '目の子に直角を置く
            subX1 = subX0
            ' The end point starts straight above or below the point on the guide line, and
            ' GetMeasureXY then adjusts it.
            subY1 = OldY
            Call GetMeasureXY(subX1, subY1, subX0, subY0, emSubLineTheta, EnumMeasureType.MM_Horz)
            g.DrawLine(MyPen, subX0, subY0, subX1, subY1)
        Next
        g.DrawLine(MyPen, 0, OldY, PicView.ClientRectangle.Width, OldY)
        MyPen.Dispose()
    End Sub
    ''' <summary>
    ''' This is the vertical counterpart of DrawHorzSubLine. Each sub-line starts aimed at the
    ''' vertical guide at OldX, with the same Y as its point.
    ''' </summary>
    Private Sub DrawVertSubLine(ByVal g As Graphics)
        Dim subX0 As Single
        Dim subY0 As Single
        Dim subX1 As Single
        Dim subY1 As Single

        Dim MyColor As Color
        Dim MyPen As System.Drawing.Pen
        Dim i As Integer

        MyColor = Color.LightGreen
        MyPen = New Pen(MyColor, 1)

        For i = 0 To GetUbound(MeasurePointF, 0)
            subX0 = GetScaleX(MeasurePointF(i).X)
            subY0 = GetScaleY(MeasurePointF(i).Y)
            '目の子に直角を置く
            subX1 = OldX
            subY1 = subY0

            ' GetMeasureXY receives the starting end point (OldX, subY0) and the point itself, and
            ' it sets the final end through subX1/subY1.
            Call GetMeasureXY(subX1, subY1, subX0, subY0, emSubLineTheta, EnumMeasureType.MM_Vert)

            g.DrawLine(MyPen, subX0, subY0, subX1, subY1)
        Next
        g.DrawLine(MyPen, OldX, 0, OldX, PicView.ClientRectangle.Height)
        MyPen.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a slanted guide line through the pointer at angle emDiagonalTheta. From each
    ''' measurement point, it also draws a sub-line whose length is that point's signed distance to
    ''' the guide.
    ''' </summary>
    Private Sub DrawDiagonalSubLine(ByVal g As Graphics)
        Dim H0 As Single
        Dim I0 As Integer
        Dim MyColor As Color
        Dim MyPen As System.Drawing.Pen
        Dim VX As Single
        Dim VY As Single
        Dim X1, X2, Y1, Y2 As Single
        Dim myvx As Single
        Dim myvy As Single
        Dim t As Single


        MyColor = Color.LightGreen
        MyPen = New Pen(MyColor, 1)
        ' An upper bound of 0 or less means at most one point, so the pen is disposed and nothing
        ' is drawn.
        If GetUbound(MeasurePointF, 0) <= 0 Then MyPen.Dispose() : Exit Sub


        Try

            t = emDiagonalTheta

            For I0 = 0 To GetUbound(MeasurePointF, 0)

                ' The pointer is converted with GetX/GetY and the point is converted inside
                ' GetVerticalLineFootH with GetScaleX/GetScaleY, so both sit in the same space.
                ' With FlagCheck False, the point is not nudged.
                H0 = Me.GetVerticalLineFootH(MeasurePointF(I0).X, MeasurePointF(I0).Y, GetX(OldX), GetY(OldY), t, False)

                VX = 0
                ' The vector (0,H0) is adjusted by GetMeasureXY for emSubLineTheta, rotated by t
                ' into the guide's frame, and then added to the point's scaled position to get the
                ' sub-line end.
                VY = H0
                Call GetMeasureXY(VX, VY, 0, 0, emSubLineTheta, EnumMeasureType.MM_Horz)

                Call RotateXY(VX, VY, t, myvx, myvy)

                myvx = myvx + GetScaleX(MeasurePointF(I0).X)
                myvy = myvy + GetScaleY(MeasurePointF(I0).Y)

                g.DrawLine(MyPen, GetScaleX(MeasurePointF(I0).X), GetScaleY(MeasurePointF(I0).Y), myvx, myvy)

            Next

            ' The guide follows y = tan(t)(x - OldX) + OldY. For slopes within ±45° it spans x
            ' from -width to 2*width, so it overruns both edges. Steeper lines are solved for x
            ' over -height to 2*height instead, which keeps the values bounded. For example, t = 0
            ' gives Y1 = Y2 = OldY.
            If t <> (Math.PI * 0.5) Then
                If t >= -Math.PI / 4 And t <= Math.PI / 4 Then
                    X1 = -PicView.ClientRectangle.Width
                    Y1 = Math.Tan(t) * X1 + OldY - Math.Tan(t) * OldX
                    X2 = PicView.ClientRectangle.Width * 2
                    Y2 = Math.Tan(t) * X2 + OldY - Math.Tan(t) * OldX
                Else
                    Y1 = -PicView.ClientRectangle.Height
                    X1 = Y1 / Math.Tan(t) + OldX - OldY / Math.Tan(t)
                    Y2 = PicView.ClientRectangle.Height * 2
                    X2 = Y2 / Math.Tan(t) + OldX - OldY / Math.Tan(t)
                End If
            Else
                ' At exactly a right angle tan is unusable, so a vertical line at OldX spanning
                ' the client height is drawn.
                X1 = OldX
                Y1 = 0
                X2 = OldX
                Y2 = PicView.ClientRectangle.Height

            End If
            g.DrawLine(MyPen, X1, Y1, X2, Y2)
        Catch ex As Exception

        End Try
        MyPen.Dispose()

    End Sub
    ''' <summary>
    ''' Returns the signed perpendicular distance from (X1,Y1) to the line through (X0,Y0) at angle
    ''' Theta, after passing both points through GetScaleX/GetScaleY. The line direction is (A,B) =
    ''' (100, 100·tanθ), or (0,1) at ±90°. The result is the cross product divided by the direction
    ''' length. For θ = 0 this reduces to Y0 - Y1; at 90° it is X1 - X0.
    ''' </summary>
    Private Function GetVerticalLineFootH(ByRef X1 As Double, ByRef Y1 As Double, ByVal X0 As Double, ByVal Y0 As Double, ByVal Theta As Single, Optional ByVal FlagCheck As Boolean = True) As Double

        '点とその点を通過する直線が与えられた時の点と垂線の足（ただし、ピクチャー表示から変換した点）
        '戻り値：点と直線の距離（＋／－)　
        Dim Tmp As Single
        Dim A As Double
        Dim B As Double
        Dim X1Temp As Single
        Dim Y1Temp As Single

        If Theta = (Math.PI * 0.5) Or Theta = -(Math.PI * 0.5) Then
            A = 0
            B = 1
        Else

            A = 100
            B = 100 * (Math.Tan(Theta))
        End If

        X1Temp = X1
        Y1Temp = Y1
        X0 = GetScaleX(X0)
        Y0 = GetScaleY(Y0)
        X1Temp = GetScaleX(X1Temp)
        Y1Temp = GetScaleY(Y1Temp)

        Tmp = (B * X1Temp - A * Y1Temp - B * X0 + A * Y0) / (Math.Sqrt(A * A + B * B))

        ' When FlagCheck is on and the point lies within 3 units of the line, it is moved by +7 on
        ' both axes and the distance is measured again. Because X1/Y1 are ByRef, the caller's
        ' coordinates change too.
        If FlagCheck = True Then
            If Math.Abs(Tmp) <= 3 Then
                X1 = X1 + 7
                Y1 = Y1 + 7
                X1Temp = X1
                Y1Temp = Y1
                X1Temp = GetScaleX(X1Temp)
                Y1Temp = GetScaleY(Y1Temp)

                Tmp = (B * X1Temp - A * Y1Temp - B * X0 + A * Y0) / (Math.Sqrt(A * A + B * B))
            End If
        End If
        Return Tmp

    End Function
    ''' <summary>
    ''' Uses the same signed-distance formula as GetVerticalLineFootH, but on the coordinates as
    ''' given, with no GetScaleX/GetScaleY conversion.
    ''' </summary>
    Private Function GetRealVerticalLineFootH(ByRef X1 As Double, ByRef Y1 As Double, ByVal X0 As Double, ByVal Y0 As Double, ByVal Theta As Single, Optional ByVal FlagCheck As Boolean = True) As Double

        '点とその点を通過する直線が与えられた時の点と垂線の足（計測点で）
        '戻り値：点と直線の距離（＋／－)　
        Dim Tmp As Single
        Dim A As Double
        Dim B As Double


        If Theta = (Math.PI * 0.5) Or Theta = -(Math.PI * 0.5) Then
            A = 0
            B = 1
        Else

            A = 100
            B = 100 * (Math.Tan(Theta))
        End If

        Tmp = (B * X1 - A * Y1 - B * X0 + A * Y0) / (Math.Sqrt(A * A + B * B))

        If FlagCheck = True Then
            If Math.Abs(Tmp) <= 3 Then
                ' The nudged coordinates are written back to the caller through the ByRef
                ' parameters.
                X1 = X1 + 7
                Y1 = Y1 + 7
                Tmp = (B * X1 - A * Y1 - B * X0 + A * Y0) / (Math.Sqrt(A * A + B * B))
            End If
        End If
        Return Tmp

    End Function
    ''' <summary>
    ''' Draws four trimming handle icons on the edges of PicRect, plus a dashed outline of the
    ''' rectangle. Xorg/Yorg are subtracted so content coordinates map to view positions under the
    ''' current scroll.
    ''' </summary>
    Private Sub DrawEdgeTrimIcon(ByVal g As Graphics, ByVal PicRect As RECTEx, ByVal Xorg As Single, ByVal Yorg As Single)

        Dim ResIcon As Icon
        Dim IconWidth As Single
        Dim IconHeight As Single
        Dim PosX As Single
        Dim PosY As Single
        Dim MyPen As Pen

        Dim intY As Integer
        Dim intX As Integer
        Dim intHight As Integer
        Dim intWidth As Integer

        ResIcon = My.Resources.トリミングL

        IconWidth = ResIcon.Width
        IconHeight = ResIcon.Height
        PosX = (-Xorg + PicRect.intLeft)
        ' The L icon sits flush left and is centred vertically. For top 50, bottom 250, Yorg 20
        ' and an icon height of 32, PosY = -20 + 50 + (200 - 32)/2 = 114.
        PosY = (-Yorg + PicRect.intTop) + ((PicRect.intBottom - PicRect.intTop) - IconHeight) / 2
        g.DrawIcon(ResIcon, CInt(PosX), CInt(PosY))
        ' Each icon is disposed right after drawing before the next one is loaded into the same
        ' variable.
        ResIcon.Dispose()


        ResIcon = My.Resources.トリミングR

        IconWidth = ResIcon.Width
        IconHeight = ResIcon.Height
        ' The R icon is flush with the right edge, using the same vertical centring as the left
        ' icon.
        PosX = (-Xorg + PicRect.intRight) - IconWidth
        PosY = (-Yorg + PicRect.intTop) + ((PicRect.intBottom - PicRect.intTop) - IconHeight) / 2
        g.DrawIcon(ResIcon, CInt(PosX), CInt(PosY))
        ResIcon.Dispose()

        'ＵＰアイコン描画処理
        ResIcon = My.Resources.トリミングU
        IconWidth = ResIcon.Width
        IconHeight = ResIcon.Height
        ' The U and D icons are centred horizontally, flush with the top and bottom edges
        ' respectively.
        PosX = (-Xorg + PicRect.intLeft) + ((PicRect.intRight - PicRect.intLeft) - IconWidth) / 2
        PosY = (-Yorg + PicRect.intTop)
        g.DrawIcon(ResIcon, CInt(PosX), CInt(PosY))
        ResIcon.Dispose()
        'ＤＯＷＮアイコン描画処理
        ResIcon = My.Resources.トリミングD
        IconWidth = ResIcon.Width
        IconHeight = ResIcon.Height
        PosX = (-Xorg + PicRect.intLeft) + ((PicRect.intRight - PicRect.intLeft) - IconWidth) / 2
        PosY = (-Yorg + PicRect.intBottom) - IconHeight
        g.DrawIcon(ResIcon, CInt(PosX), CInt(PosY))
        ResIcon.Dispose()

        intX = CInt(-Xorg + PicRect.intLeft)
        intY = CInt(-Yorg + PicRect.intTop)
        ' One is subtracted from the width and height because DrawRectangle covers width+1 by
        ' height+1 pixels, so the outline stays inside PicRect.
        intWidth = PicRect.intRight - PicRect.intLeft - 1
        intHight = PicRect.intBottom - PicRect.intTop - 1

        MyPen = New Pen(Color.Gray, 1)
        MyPen.DashPattern = New Single() {3, 3}
        g.DrawRectangle(MyPen, New Rectangle(intX, intY, intWidth, intHight))

        MyPen.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the crosshair and a dashed preview of the lead text background at the pointer.
    ''' NewDrawClass must be a cLead here, since CType throws otherwise.
    ''' </summary>
    Private Sub DrawLeadStringLine(ByVal g As Graphics, ByVal pic As PictureBox, ByVal MyColor As Color)

        Dim MyPen As New Pen(MyColor, 1)
        ' The array has five points (indices 0 to 4). GetVirtualLeadTextBackPolygon fills them,
        ' and DrawLines joins consecutive points without closing the path by itself.
        Dim TextBackPointF(4) As PointF

        g.DrawLine(MyPen, 0, OldY, pic.ClientRectangle.Width, OldY)
        g.DrawLine(MyPen, OldX, 0, OldX, pic.ClientRectangle.Height)


        Call GetVirtualLeadTextBackPolygon(CType(NewDrawClass, cLead), PageScale, TextBackPointF, OldX, OldY)

        MyPen.DashStyle = Drawing2D.DashStyle.Custom
        MyPen.DashPattern = New Single() {4.0F, 4.0F}
        g.DrawLines(MyPen, TextBackPointF)

        MyPen.Dispose()

    End Sub
    ''' <summary>
    ''' Previews a two-line angle: the first line is solid red and the second is dashed red. The
    ''' upper bounds of AnglePointF1/AnglePointF2 select the stage. AnglePointF points are drawn as
    ''' stored, without GetScaleX/GetScaleY.
    ''' </summary>
    Private Sub DrawAngleLine(ByVal g As Graphics, ByVal pic As PictureBox, ByVal MyColor As Color)
        Dim MyPen As New Pen(MyColor, 1)
        Dim MyPen1 As Pen
        Dim MyPen2 As Pen
        Dim X As Single
        Dim Y As Single
        Dim X1 As Single
        Dim Y1 As Single


        g.DrawLine(MyPen, 0, OldY, pic.ClientRectangle.Width, OldY)
        g.DrawLine(MyPen, OldX, 0, OldX, pic.ClientRectangle.Height)

        MyPen1 = New Pen(Color.Red, 2)
        MyPen2 = New Pen(Color.Red, 2)


        MyPen2.DashStyle = Drawing2D.DashStyle.Custom
        MyPen2.DashPattern = New Single() {4.0F, 4.0F}

        ' Stage (0,-1): one point on the first line, so a rubber band runs to the pointer. Shift
        ' applies AngleByStep.
        If GetUbound(AnglePointF1, 0) = 0 And GetUbound(AnglePointF2, 0) = -1 Then

            X = AnglePointF1(0).X
            Y = AnglePointF1(0).Y
            X1 = OldX
            Y1 = OldY
            If (m_KeyValues And Keys.Shift) = Keys.Shift Then
                Call AngleByStep(X, Y, X1, Y1)
            End If
            g.DrawLine(MyPen1, X, Y, X1, Y1)
        ElseIf GetUbound(AnglePointF1, 0) = 1 And GetUbound(AnglePointF2, 0) = -1 Then

            X = AnglePointF1(0).X
            Y = AnglePointF1(0).Y
            X1 = AnglePointF1(1).X
            Y1 = AnglePointF1(1).Y
            g.DrawLine(MyPen1, X, Y, X1, Y1)

        ElseIf GetUbound(AnglePointF1, 0) = 1 And GetUbound(AnglePointF2, 0) = 0 Then

            X = AnglePointF1(0).X
            Y = AnglePointF1(0).Y
            X1 = AnglePointF1(1).X
            Y1 = AnglePointF1(1).Y
            g.DrawLine(MyPen1, X, Y, X1, Y1)


            X = AnglePointF2(0).X
            Y = AnglePointF2(0).Y
            X1 = OldX
            Y1 = OldY
            If (m_KeyValues And Keys.Shift) = Keys.Shift Then
                Call AngleByStep(X, Y, X1, Y1)
            End If
            g.DrawLine(MyPen2, X, Y, X1, Y1)

        ElseIf GetUbound(AnglePointF1, 0) = 1 And GetUbound(AnglePointF2, 0) = 1 Then

            X = AnglePointF1(0).X
            Y = AnglePointF1(0).Y
            X1 = AnglePointF1(1).X
            Y1 = AnglePointF1(1).Y
            g.DrawLine(MyPen1, X, Y, X1, Y1)

            X = AnglePointF2(0).X
            Y = AnglePointF2(0).Y
            X1 = AnglePointF2(1).X
            Y1 = AnglePointF2(1).Y

            g.DrawLine(MyPen2, X, Y, X1, Y1)

        End If
        MyPen.Dispose()
        MyPen1.Dispose()
        MyPen2.Dispose()
    End Sub
End Class
End Namespace
