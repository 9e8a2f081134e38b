' Repaints the PicView box: it draws the board's free text scaled to the box, then draws at most
' one overlay for the current mode. The overlays are a move or copy outline, an ellipse outline,
' angle lines, measurement points, or pole and lead points. The mode flags are checked in a fixed
' order, so the first matching flag wins and later modes are not drawn. Stored points are mapped
' through GetScaleX and GetScaleY, while OldX and OldY are used as box pixels for the cursor
' crosshair and the rubber-band line ends. Nothing is drawn until FlagFormShown is set.
Option Strict Off
Option Explicit On
Imports Microsoft.WindowsAPICodePack.Shell

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
	Inherits System.Windows.Forms.Form
	
	'Object Move or Copy
	
    '原화면화질을 Draw칼라화면과 동일화질로 복사
	
	'#H8000000F 단축기 labelDraw
	
	Private Sub PicView_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles PicView.Paint
        If Not FlagFormShown Then Exit Sub

        Dim PenColor As Color

        PenColor = Color.LightGreen

        ' Both overlay pens are light green, one 1 pixel and one 2 pixels wide. Using disposes
        ' them on every Exit Sub below as well as at the end.
        Using pen1 As New Pen(PenColor, 1.0F), pen2 As New Pen(PenColor, 2.0F)
        Dim hDC As Integer
        Dim pb As PictureBox = DirectCast(eventSender, PictureBox)

        Dim FreeTextScale As Single
        ' The scale maps free-section units onto the box width; for example, an 800-pixel box over
        ' a 400-unit section gives 2.0. The full client rectangle is passed as the text bounds.
        FreeTextScale = pb.ClientRectangle.Width / mBKBoard.m_FreeSectionArea.Width
        mBKBoard.DrawFreeText(eventArgs.Graphics, My.Forms.frmBKBoardSetting.emBKBoardClipPicObject.m_cBKBoard, FreeTextScale, New RectangleF(0, 0, pb.ClientRectangle.Width, pb.ClientRectangle.Height))

        Dim Index As Integer
        If FlagObjectMove = True Or FlagObjectCopy = True Then
            ' Move, copy and ellipse outlines are drawn by native calls on a device context taken
            ' from this Graphics. It is released right after, before the Graphics can be used
            ' again.
            hDC = eventArgs.Graphics.GetHdc.ToInt32
            Index = GetSelectedIndex()
            ' The selected object's index lets the move line follow the chosen object, using the
            ' current key state and the last cursor position.
            mObjectDraw.DrawObjectMoveLine(Me.PicView, hDC, Index, cPublicVar.m_KeyValues, OldX, OldY, 0, 0, False, False)
            eventArgs.Graphics.ReleaseHdc(hDC)
        ElseIf mObjectCommon.FlagObjectDraw = True And FlagEllipseDraw = True AndAlso mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
            hDC = eventArgs.Graphics.GetHdc.ToInt32
            mEllipseObject.DrawEllipseBorderLine(hDC, cPublicVar.m_KeyValues, OldX, OldY)
            eventArgs.Graphics.ReleaseHdc(hDC)
        ElseIf Me.emFlagMeasureSubLineAngleMode = True Then
            Dim StartX As Single
            Dim StartY As Single

            '측정선 각도선
            If m_SubLineAngleMeasureType = mMeasureObject.EnumMeasureType.MM_Diagonal _
            AndAlso mObjectCommon.TargetMeasureClass = mObjectCommon.EnumTargetMeasureClass.MM_NewMeasureClass Then

                '마우스 이동시 임시로 보조선을 그리기
                If m_FlagDiagonalAngle1 = True Then
                    ' Point markers are 8-pixel dots centred on the scaled point, drawn from 4
                    ' pixels up and left of it.
                    eventArgs.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_DiagonalPoint1.X) - 4, GetScaleY(m_DiagonalPoint1.Y) - 4, 8, 8)
                End If

                If m_FlagDiagonalAngle1 = True And m_FlagDiagonalAngle2 = True Then
                    eventArgs.Graphics.DrawLine(Pens.White, (GetScaleX(m_DiagonalPoint1.X)), (GetScaleY(m_DiagonalPoint1.Y)), (GetScaleX(m_DiagonalPoint2.X)), (GetScaleY(m_DiagonalPoint2.Y)) _
                )
                    eventArgs.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_DiagonalPoint2.X) - 4, GetScaleY(m_DiagonalPoint2.Y) - 4, 8, 8)
                End If

                ' While the diagonal measure still lacks its second point, this draws a preview
                ' and a crosshair, then leaves. Once both points exist, drawing falls through to
                ' the sub-line angle section below.
                If m_FlagDiagonalAngle1 = False Or m_FlagDiagonalAngle2 = False Then
                    If m_FlagDiagonalAngle1 = True And m_FlagDiagonalAngle2 = False Then
                        StartX = (GetScaleX(m_DiagonalPoint1.X))
                        StartY = (GetScaleY(m_DiagonalPoint1.Y))

                        Dim NewX As Single
                        Dim NewY As Single
                        ' Copies of the cursor position are handed to AngleByStep so the end point
                        ' can be snapped while OldX and OldY still place the crosshair.
                        NewX = OldX
                        NewY = OldY
                        ' Holding Shift snaps the rubber-band line from the first point toward
                        ' stepped angles.
                        If (cPublicVar.m_KeyValues And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
                            mArrowObject.AngleByStep(StartX, StartY, NewX, NewY)
                        End If
                        eventArgs.Graphics.DrawLine(pen1, StartX, StartY, NewX, NewY)
                    End If

                    ' A full-width and full-height crosshair through the cursor marks where the
                    ' next point will land.
                    eventArgs.Graphics.DrawLine(pen1, 0, OldY, pb.ClientRectangle.Width, OldY)
                    eventArgs.Graphics.DrawLine(pen1, OldX, 0, OldX, pb.ClientRectangle.Height)

                    Exit Sub
                End If
            End If

            '보조선 각도선

            '마우스 이동시 임시로 보조선을 그리기
            If m_FlagSubLineAngle1 = True Then
                eventArgs.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_SubLineAnglePoint1.X) - 4, GetScaleY(m_SubLineAnglePoint1.Y) - 4, 8, 8)
            End If

            ' Once both sub-line points are set, the red line between them replaces the rubber
            ' band, but the crosshair below is still drawn.
            If m_FlagSubLineAngle1 = True And m_FlagSubLineAngle2 = True Then
                eventArgs.Graphics.DrawLine(Pens.Red, (GetScaleX(m_SubLineAnglePoint1.X)), (GetScaleY(m_SubLineAnglePoint1.Y)), (GetScaleX(m_SubLineAnglePoint2.X)), (GetScaleY(m_SubLineAnglePoint2.Y)) _
            )
                eventArgs.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_SubLineAnglePoint2.X) - 4, GetScaleY(m_SubLineAnglePoint2.Y) - 4, 8, 8)
            End If

            If m_FlagSubLineAngle1 = True And m_FlagSubLineAngle2 = False Then
                StartX = (GetScaleX(m_SubLineAnglePoint1.X))
                StartY = (GetScaleY(m_SubLineAnglePoint1.Y))

                Dim NewX As Single
                Dim NewY As Single
                NewX = OldX
                NewY = OldY

                If (cPublicVar.m_KeyValues And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
                    mArrowObject.AngleByStep(StartX, StartY, NewX, NewY)
                End If

                eventArgs.Graphics.DrawLine(Pens.Red, StartX, StartY, NewX, NewY)
            End If

            eventArgs.Graphics.DrawLine(pen1, 0, OldY, pb.ClientRectangle.Width, OldY)
            eventArgs.Graphics.DrawLine(pen1, OldX, 0, OldX, pb.ClientRectangle.Height)

        ElseIf Me.FlagMeasureDrawMode Then

            '측정점 표시
            If mObjectCommon.NewMeasureClass Is Nothing Then
                Exit Sub
            Else

                Dim enType As mMeasureObject.EnumMeasureType = mObjectCommon.NewMeasureClass.Type
                Dim i As Integer
                Dim PointSize As Integer = 3

                Dim Ox1 As Single, Oy1 As Single

                ' Smoothing is switched to anti-alias for the markers and restored before leaving,
                ' so later drawing on this Graphics keeps its earlier mode.
                Dim m As System.Drawing.Drawing2D.SmoothingMode = eventArgs.Graphics.SmoothingMode
                eventArgs.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

                For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
                    Ox1 = GetScaleX(MeasurePointF(i).X)
                    Oy1 = GetScaleY(MeasurePointF(i).Y)
                    ' Each measure point gets a 2-pixel X spanning 3 pixels each way. A point at
                    ' scaled (100,50) gives lines from (97,47) to (103,53) and from (97,53) to
                    ' (103,47).
                    eventArgs.Graphics.DrawLine(pen2, Ox1 - PointSize, Oy1 - PointSize, Ox1 + PointSize, Oy1 + PointSize)
                    eventArgs.Graphics.DrawLine(pen2, Ox1 - PointSize, Oy1 + PointSize, Ox1 + PointSize, Oy1 - PointSize)
                Next

                ' Until the point set is complete the cursor crosshair is shown. After that, the
                ' measure line for the type is drawn instead.
                If FlagMeasurePointFCompleted = False Then
                    eventArgs.Graphics.DrawLine(pen1, 0, OldY, pb.ClientRectangle.Width, OldY)
                    eventArgs.Graphics.DrawLine(pen1, OldX, 0, OldX, pb.ClientRectangle.Height)

                Else
                    ' Any type other than horizontal, vertical or diagonal draws only the point
                    ' markers.
                    Select Case enType
                        Case mMeasureObject.EnumMeasureType.MM_Horz
                            '측정점좌표평균을 구해서 측정선을 그린다.
                            DrawHorzSubLine(eventArgs.Graphics)
                        Case mMeasureObject.EnumMeasureType.MM_Vert
                            '측정점좌표평균을 구해서 측정선을 그린다.
                            DrawVertSubLine(eventArgs.Graphics)
                        Case mMeasureObject.EnumMeasureType.MM_Diagonal
                            '측정점좌표평균을 구해서 측정선을 그린다.
                            DrawDiagonalSubLine(eventArgs.Graphics)
                    End Select
                End If

                eventArgs.Graphics.SmoothingMode = m

                Exit Sub
            End If
        ElseIf mObjectCommon.FlagObjectDraw = True And mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Pole Then
            ' A pole uses two points. The crosshair disappears once the second point is placed.
            If m_FlagPole1 = True Then
                eventArgs.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_PoleX1) - 4, GetScaleY(m_PoleY1) - 4, 8, 8)
            End If

            If m_FlagPole2 = True Then
                eventArgs.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_PoleX2) - 4, GetScaleY(m_PoleY2) - 4, 8, 8)
            End If

            If m_FlagPole2 = False Then
                eventArgs.Graphics.DrawLine(pen1, 0, OldY, pb.ClientRectangle.Width, OldY)
                eventArgs.Graphics.DrawLine(pen1, OldX, 0, OldX, pb.ClientRectangle.Height)
            End If
        ElseIf mObjectCommon.FlagObjectDraw = True And mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Lead Then
            If m_FlagLead1 = True Then
                eventArgs.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_LeadX1) - 4, GetScaleY(m_LeadY1) - 4, 8, 8)
            End If

            If m_FlagLead2 = True Then
                eventArgs.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_LeadX2) - 4, GetScaleY(m_LeadY2) - 4, 8, 8)
            End If

            If m_FlagLead3 = True Then
                eventArgs.Graphics.FillEllipse(Brushes.Red, GetScaleX(m_LeadX3) - 4, GetScaleY(m_LeadY3) - 4, 8, 8)
            End If

            ' A lead uses three points, and the crosshair stays until the third is set.
            If m_FlagLead3 = False Then
                eventArgs.Graphics.DrawLine(pen1, 0, OldY, pb.ClientRectangle.Width, OldY)
                eventArgs.Graphics.DrawLine(pen1, OldX, 0, OldX, pb.ClientRectangle.Height)
            End If

        ElseIf FlagVerifyPolyLineCurve = True Then
            ' The flag is cleared before drawing, so the polyline curve check is drawn on this one
            ' paint only and not on later repaints.
            FlagVerifyPolyLineCurve = False
            VerifyPolyLineCurve(eventArgs.Graphics, 0, 0, PageScale)
        End If
        End Using
    End Sub
End Class
End Namespace
