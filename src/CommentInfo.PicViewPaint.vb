' Draws the temporary overlays on the PicView picture box for the comment form, and hosts the
' form's menu and toolbar handlers. PicView_Paint picks exactly one overlay from a chain of mode
' flags: object move or copy, the sub-line angle measure, measure points, pole links, lead-line
' input, edge trim, angle input, pole and lead placement, or the fallback image repaint. It reads
' shared form state (OldX/OldY, the scroll values, m_KeyValues and the mObjectCommon,
' mMeasureObject, mLeadObject and mPoleObject fields) and only draws from it. The toolbar handlers
' all forward the clicked button's Text to ToolStrip1ButtonClick. MamezuBKBoardExists checks for a
' clip picture object with Index 1.
#Region "InportImport"
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Dialogs
#End Region

Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form
#Region "PicView_Paint"
    ''' <summary>
    ''' The If/ElseIf order sets priority, so only the first active mode is painted. If two flags
    ''' are set at once, a later branch is silently ignored. Scaled image points go through
    ''' GetScaleX/GetScaleY, while OldX/OldY are used as they are, as view coordinates.
    ''' </summary>
    Private Sub PicView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles PicView.Paint
        Dim Xb As Integer
        Dim Yb As Integer
        ' Returns before any pen is created, so an early paint leaves nothing to dispose.
        If Not FlagFormShown Then Exit Sub
        Dim SelectIndex As Integer
        Dim rgbRed As System.Drawing.Color = Color.LightGreen
        ' LineDraw (width 1) draws the crosshairs and rubber-band lines, and LineDraw2 (width 2)
        ' draws the measure-point crosses. Both are disposed in the Finally block.
        Dim LineDraw As Pen = New Pen(rgbRed, 1)
        Dim LineDraw2 As Pen = New Pen(rgbRed, 2)
        ' The many Exit Sub statements below all pass through Finally, so the pens are released on
        ' every path.
        Try
        Dim hDc As Integer
        Dim PictureBox1 As PictureBox
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim FlagDraw As Boolean
        PictureBox1 = CType(sender, PictureBox)
        ' The move/copy and ellipse outline previews are considered only when GetSelectedIndex
        ' returns 0.
        SelectIndex = GetSelectedIndex()
        If SelectIndex = 0 Then
            If FlagObjectMove = True Or FlagObjectCopy = True Then
                ' While the HDC is held, e.Graphics must not be used, so each branch draws only
                ' through the handle and releases it before leaving.
                hDc = e.Graphics.GetHdc()
                ' FlagDraw is True for a move and False for a copy. If both flags are set, the
                ' move wins, because the first test checks FlagObjectMove.
                FlagDraw = True
                If FlagObjectMove = True Then
                    FlagDraw = True
                ElseIf FlagObjectCopy = True Then
                    FlagDraw = False
                End If
                ' The scroll values are negated so the helper can shift object positions into the
                ' scrolled view. OldX/OldY supply the current pointer position.
                mObjectDraw.DrawObjectMoveLine(PicView, hDc, 0, m_KeyValues, OldX, OldY, -HScrollValue, -VScrollvalue,
                    FlagDraw, False)
                e.Graphics.ReleaseHdc(hDc)
                Exit Sub
            ElseIf mObjectCommon.FlagObjectDraw And FlagEllipseDraw AndAlso mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Ellipse Then ''0922
                hDc = e.Graphics.GetHdc()
                DrawEllipseBorderLine(hDc, m_KeyValues, OldX, OldY)
                e.Graphics.ReleaseHdc(hDc)
                Exit Sub
            End If
        End If
        Dim SmoothingMode As System.Drawing.Drawing2D.SmoothingMode
        Dim ii As Integer, i As Integer, k As Integer
        Dim x As Integer
        ' This mode always ends the paint here, so none of the later branches run while it is
        ' active.
        If emFlagMeasureSubLineAngleMode Then
            If mObjectCommon.TargetMeasureClass = mObjectCommon.EnumTargetMeasureClass.MM_NewMeasureClass Then
                If mMeasureObject.m_SubLineAngleMeasureType = mMeasureObject.EnumMeasureType.MM_Diagonal Then
                    If mMeasureObject.m_FlagDiagonalAngle1 Then
                        ' Each point marker is an 8 by 8 circle centred on the scaled point. A
                        ' point at scaled (100, 50) gives the rectangle (96, 46, 8, 8).
                        e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mMeasureObject.m_DiagonalPoint1.X) - 4, _
                            GetScaleY(mMeasureObject.m_DiagonalPoint1.Y) - 4, 8, 8)
                    End If
                    If mMeasureObject.m_FlagDiagonalAngle1 And mMeasureObject.m_FlagDiagonalAngle2 Then
                        e.Graphics.DrawLine(Pens.White, GetScaleX(mMeasureObject.m_DiagonalPoint1.X),
                            GetScaleY(mMeasureObject.m_DiagonalPoint1.Y), GetScaleX(mMeasureObject.m_DiagonalPoint2.X),
                            GetScaleY(mMeasureObject.m_DiagonalPoint2.Y))
                        e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mMeasureObject.m_DiagonalPoint2.X) - 4,
                            GetScaleY(mMeasureObject.m_DiagonalPoint2.Y) - 4, 8, 8)
                    End If
                    ' While either diagonal point is missing, the code draws the rubber band from
                    ' point 1 to the pointer plus a crosshair, then exits. Once both points are
                    ' set, it falls through to the sub-line drawing below.
                    If mMeasureObject.m_FlagDiagonalAngle1 = False Or mMeasureObject.m_FlagDiagonalAngle2 = False Then
                        If mMeasureObject.m_FlagDiagonalAngle1 And mMeasureObject.m_FlagDiagonalAngle2 = False Then
                            x1 = GetScaleX(mMeasureObject.m_DiagonalPoint1.X)
                            y1 = GetScaleY(mMeasureObject.m_DiagonalPoint1.Y)
                            x2 = OldX
                            y2 = OldY
                            ' Masking keeps only the Shift bit, so Shift is detected even with
                            ' Ctrl or Alt also held. The line is drawn from x1..y2 as they are
                            ' after AngleByStep.
                            If (m_KeyValues And Keys.Shift) = Keys.Shift Then
                                mArrowObject.AngleByStep(x1, y1, x2, y2)
                            End If
                            e.Graphics.DrawLine(LineDraw, x1, y1, x2, y2)
                        End If
                        '水平、垂直線
                        e.Graphics.DrawLine(LineDraw, 0, OldY, PictureBox1.ClientRectangle.Width, OldY)
                        e.Graphics.DrawLine(LineDraw, OldX, 0, OldX, PictureBox1.ClientRectangle.Height)
                        Exit Sub
                    End If
                End If
            End If
            ' The sub-line points use red for both the markers and the connecting line, unlike the
            ' white diagonal line above.
            If mMeasureObject.m_FlagSubLineAngle1 Then
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mMeasureObject.m_SubLineAnglePoint1.X) - 4,
                    GetScaleY(mMeasureObject.m_SubLineAnglePoint1.Y) - 4, 8, 8)
            End If
            If mMeasureObject.m_FlagSubLineAngle1 And mMeasureObject.m_FlagSubLineAngle2 Then
                e.Graphics.DrawLine(Pens.Red, GetScaleX(mMeasureObject.m_SubLineAnglePoint1.X), _
                    GetScaleY(mMeasureObject.m_SubLineAnglePoint1.Y), GetScaleX(mMeasureObject.m_SubLineAnglePoint2.X), _
                    GetScaleY(mMeasureObject.m_SubLineAnglePoint2.Y))
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mMeasureObject.m_SubLineAnglePoint2.X) - 4, _
                    GetScaleY(mMeasureObject.m_SubLineAnglePoint2.Y) - 4, 8, 8)
            End If
            ' This rubber band runs from the first sub-line point to the pointer until the second
            ' point is fixed.
            If mMeasureObject.m_FlagSubLineAngle1 And Not mMeasureObject.m_FlagSubLineAngle2 Then
                x1 = GetScaleX(mMeasureObject.m_SubLineAnglePoint1.X)
                y1 = GetScaleY(mMeasureObject.m_SubLineAnglePoint1.Y)
                x2 = OldX
                y2 = OldY
                If (m_KeyValues And Keys.Shift) = Keys.Shift Then
                    mArrowObject.AngleByStep(x1, y1, x2, y2)
                End If
                e.Graphics.DrawLine(Pens.Red, x1, y1, x2, y2)
            End If
            ' The crosshair is drawn in every case of this mode, after the points and lines.
            e.Graphics.DrawLine(LineDraw, 0, OldY, PictureBox1.ClientRectangle.Width, OldY)
            e.Graphics.DrawLine(LineDraw, OldX, 0, OldX, PictureBox1.ClientRectangle.Height)
            Exit Sub
        End If
        ' Without a NewMeasureClass there is no measure type to draw, so nothing is painted.
        If FlagMeasureDrawMode Then
            If mObjectCommon.NewMeasureClass Is Nothing Then Exit Sub
            Dim emMeasureType As mMeasureObject.EnumMeasureType
            emMeasureType = mObjectCommon.NewMeasureClass.Type
            ' x is half the size of each point's X mark. A point at scaled (40, 60) gets the
            ' strokes (37, 57)-(43, 63) and (37, 63)-(43, 57).
            x = 3
            ' Saves the smoothing mode so the anti-aliasing set next can be undone at the end of
            ' this branch. No exit lies between the save and the restore.
            SmoothingMode = CType(e.Graphics.SmoothingMode, System.Drawing.Drawing2D.SmoothingMode)
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' The loop runs over every index up to the upper bound that GetUbound returns for
            ' MeasurePointF.
            For ii = 0 To GetUbound(MeasurePointF, 0)
                x1 = GetScaleX(MeasurePointF(ii).X)
                y1 = GetScaleY(MeasurePointF(ii).Y)
                e.Graphics.DrawLine(LineDraw2, x1 - x, y1 - x, x1 + x, y1 + x)
                e.Graphics.DrawLine(LineDraw2, x1 - x, y1 + x, x1 + x, y1 - x)
            Next ii
            ' The crosshair shows while points are still being entered. After completion, one
            ' guide line is drawn for horizontal, vertical or diagonal measures, and any other
            ' type gets only the point marks.
            If FlagMeasurePointFCompleted = False Then
                e.Graphics.DrawLine(LineDraw, 0, OldY, PictureBox1.ClientRectangle.Width, OldY)
                e.Graphics.DrawLine(LineDraw, OldX, 0, OldX, PictureBox1.ClientRectangle.Height)
            Else
                Select Case emMeasureType
                    Case mMeasureObject.EnumMeasureType.MM_Horz
                        DrawHorzSubLine(e.Graphics) '水平線計測
                    Case mMeasureObject.EnumMeasureType.MM_Vert
                        DrawVertSubLine(e.Graphics) '垂直線計測
                    Case mMeasureObject.EnumMeasureType.MM_Diagonal
                        DrawDiagonalSubLine(e.Graphics) '斜線計測
                End Select
            End If
            e.Graphics.SmoothingMode = SmoothingMode
        ElseIf FlagPoleLinkDrawMode Then
            '連線長の場合
            For ii = 0 To GetUbound(PoleLinkPointF, 0)
                ' Every stored pole-link point gets a red marker, and the crosshair stays until
                ' the point list is marked completed.
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(PoleLinkPointF(ii).X) - 4, GetScaleY(PoleLinkPointF(ii).Y) - 4, 8, 8)
            Next ii
            If FlagPoleLinkPointFCompleted = False Then
                e.Graphics.DrawLine(LineDraw, 0, OldY, PictureBox1.ClientRectangle.Width, OldY)
                e.Graphics.DrawLine(LineDraw, OldX, 0, OldX, PictureBox1.ClientRectangle.Height)
            End If
        ElseIf emFlagLeadStringAngleMode Then  '引出線の文字角度入力
            ' The white segment from lead point 2 to point 3 appears only once m_FlagLead3 is set.
            ' The crosshair is always drawn in this mode.
            If mLeadObject.m_FlagLead2 Then
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mLeadObject.m_LeadX2) - 4,
                    GetScaleY(mLeadObject.m_LeadY2) - 4, 8, 8)
            End If
            If mLeadObject.m_FlagLead3 Then
                e.Graphics.DrawLine(Pens.White, GetScaleX(mLeadObject.m_LeadX2), GetScaleY(mLeadObject.m_LeadY2),
                    GetScaleX(mLeadObject.m_LeadX3), GetScaleY(mLeadObject.m_LeadY3))
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mLeadObject.m_LeadX3) - 4,
                    GetScaleY(mLeadObject.m_LeadY3) - 4, 8, 8)
            End If
            '水平、垂直線
            e.Graphics.DrawLine(LineDraw, 0, OldY, PictureBox1.ClientRectangle.Width, OldY)
            e.Graphics.DrawLine(LineDraw, OldX, 0, OldX, PictureBox1.ClientRectangle.Height)
        ElseIf emFlagLeadStringPointMode Then  '引出線の座標入力
            ' Before lead point 2 exists, DrawLeadStringLine draws the input line in the same
            ' colour as the pens. After that, only the marker for point 2 is shown.
            If Not mLeadObject.m_FlagLead2 Then
                DrawLeadStringLine(e.Graphics, PictureBox1, rgbRed)
            Else
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mLeadObject.m_LeadX2) - 4,
                    GetScaleY(mLeadObject.m_LeadY2) - 4, 8, 8)
            End If
        ElseIf emFlagEdgeTrimMode Then
            ' Unlike the move preview, the scroll values are passed here without negation.
            DrawEdgeTrimIcon(e.Graphics, m_PicRect, HScrollValue, VScrollvalue)
        ElseIf emFlagAngleMode Then
            DrawAngleLine(e.Graphics, PictureBox1, rgbRed)
        ElseIf mObjectCommon.FlagObjectDraw And mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Pole Then
            If mPoleObject.m_FlagPole1 Then
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mPoleObject.m_PoleX1) - 4,
                    GetScaleY(mPoleObject.m_PoleY1) - 4, 8, 8)
            End If
            If mPoleObject.m_FlagPole2 Then
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mPoleObject.m_PoleX2) - 4,
                    GetScaleY(mPoleObject.m_PoleY2) - 4, 8, 8)
            End If
            If Not mPoleObject.m_FlagPole2 Then
                '水平、垂直線
                e.Graphics.DrawLine(LineDraw, 0, OldY, PictureBox1.ClientRectangle.Width, OldY)
                e.Graphics.DrawLine(LineDraw, OldX, 0, OldX, PictureBox1.ClientRectangle.Height)
            End If
        ElseIf mObjectCommon.FlagObjectDraw And mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Lead Then
            ' Lead placement marks up to three points and keeps the crosshair until the third is
            ' set.
            If mLeadObject.m_FlagLead1 Then
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mLeadObject.m_LeadX1) - 4,
                    GetScaleY(mLeadObject.m_LeadY1) - 4, 8, 8)
            End If
            If mLeadObject.m_FlagLead2 Then
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mLeadObject.m_LeadX2) - 4,
                    GetScaleY(mLeadObject.m_LeadY2) - 4, 8, 8)
            End If
            If mLeadObject.m_FlagLead3 Then
                e.Graphics.FillEllipse(Brushes.Red, GetScaleX(mLeadObject.m_LeadX3) - 4,
                    GetScaleY(mLeadObject.m_LeadY3) - 4, 8, 8)
            End If
            If Not mLeadObject.m_FlagLead3 Then
                '水平、垂直線
                e.Graphics.DrawLine(LineDraw, 0, OldY, PictureBox1.ClientRectangle.Width, OldY)
                e.Graphics.DrawLine(LineDraw, OldX, 0, OldX, PictureBox1.ClientRectangle.Height)
            End If
        Else
            ' The flag is cleared before the call, so the polyline check runs on this one paint
            ' only, until something sets the flag again.
            If FlagVerifyPolyLineCurve Then
                FlagVerifyPolyLineCurve = False
                VerifyPolyLineCurve(e.Graphics, -HScrollValue, -VScrollvalue, GetPageScale(PicView))
            End If
            '移動用（up側は不要）
            If FlagPicViewMoveX = True Or FlagPicViewMoveY = True Or FlagMiddleMoveX = True Or FlagMiddleMoveY = True Then
                ' Xb and Yb start at 0 and are filled only when a bitmap handle exists. Note the
                ' height-then-width argument order, which PicturePaintEx also uses.
                If hBitmap <> 0 Then GetPicSizeLong(Yb, Xb)
                PicturePaintEx(e.Graphics, hBitmap, Yb, Xb)
            End If
            ' This block can run in the same paint as the move repaint above, so the sub bitmap is
            ' drawn on top of the main image.
            If FlagSequentialDraw = True Then
                If PicViewSubhBitmap <> 0 Then
                    Dim orgBitmap As BitmapEx
                    Dim orgX As Integer
                    Dim orgY As Integer
                    ' The bitmap header is read into a BitmapEx sized by Marshal.SizeOf, so the
                    ' sub image is painted at its own pixel size, not the main image's.
                    GetBitmapObject(PicViewSubhBitmap, Marshal.SizeOf(GetType(BitmapEx)), orgBitmap)
                    orgX = orgBitmap.bmWidth
                    orgY = orgBitmap.bmHeight
                    PicturePaintEx(e.Graphics, PicViewSubhBitmap, orgX, orgY)
                End If
            End If
        End If
        Finally
            ' Disposing here covers the normal end, every Exit Sub inside Try, and exceptions.
            LineDraw.Dispose()
            LineDraw2.Dispose()
        End Try
    End Sub
#End Region
    Private Sub 切り取りToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 切り取りToolStripMenuItem.Click
    End Sub
    Private Sub コピー画像のみToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub コピー画像オートシェイプToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 豆図コピーToolStripMenuItem.Click
    End Sub
    Private Sub 貼り付け画像のみToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub 貼り付け画像オートシェイプToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 豆図貼り付けToolStripMenuItem.Click
    End Sub
    Private Sub オートシェイプ貼り付けToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles オートシェイプ貼り付けToolStripMenuItem.Click
    End Sub
    Private Sub 前写真の豆図を貼り付けF4キーToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 前写真の豆図を貼り付けF4キーToolStripMenuItem.Click
    End Sub
    Private Sub ファイルを指定して貼り付けToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ファイルを指定して貼り付けToolStripMenuItem.Click
    End Sub
    Private Sub 拡大ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 拡大ToolStripMenuItem.Click
    End Sub
    Private Sub 縮小ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 縮小ToolStripMenuItem.Click
    End Sub
    Private Sub 削除この豆図のみDELキーToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub 削除これより後方全部ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub 削除全豆図ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
#Region "TextComment_DrawTextBoxLine"
    ''' <summary>
    ''' Ruled lines are drawn on the rich text box only while m_FlagCommentKeisenDraw is True. The
    ''' window handle from the event is passed through to CommentDrawLine.
    ''' </summary>
    Private Sub TextComment_DrawTextBoxLine(sender As Object, hWnd As Integer) Handles TextComment.DrawTextBoxLine
        If m_FlagCommentKeisenDraw = True Then
            CommentDrawLine(CType(sender, RichTextBoxEx), 1, True, hWnd)
        End If
    End Sub
#End Region
#Region "ToolStrip1ButtonClick"
    ''' <summary>
    ''' Every toolbar handler below dispatches on the button's Text, so renaming a button's caption
    ''' changes which action ToolStrip1ButtonClick performs.
    ''' </summary>
    Private Sub 左90度ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 左90度ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 右90度ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 右90度ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 回転角入力ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 回転角入力ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 左右反転ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 左右反転ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 上下反転ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 上下反転ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub クリップボードToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles クリップボードToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 削除ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 削除ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 範囲設定ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 範囲設定ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 範囲枠取り消しToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 範囲枠取り消しToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 拡大ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 拡大ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 縮小ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 縮小ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 全体表示ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 全体表示ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 画像サイズ縮小ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 画像サイズ縮小ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 画像サイズ拡大ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 画像サイズ拡大ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 下線ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 文字太さToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 撮影日等の挿入削除ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 撮影日等の挿入削除ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    ''' <summary>
    ''' The sender is cast to ToolStripSplitButton here. Attaching this handler to a plain
    ''' ToolStripButton would make the cast throw InvalidCastException.
    ''' </summary>
    Private Sub フォントの色ToolStripSplitButton1_ButtonClick1(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolStrip1ButtonClick(CType(sender, ToolStripSplitButton).Text)
    End Sub
    Private Sub 画像のトリミングToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 画像のトリミングToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
#End Region
    ''' <summary>
    ''' Returns True only when a layer and a clip picture index are both found, the object lookup
    ''' succeeds, and that object's Index is 1.
    ''' </summary>
    Private Function MamezuBKBoardExists() As Boolean

        Dim lLayer As Integer
        Dim lSelectedIndex As Integer
        Dim BKBoardclass As cClipPic = Nothing

        ' lLayer starts at 0 and is set only through GetBKBoardClipPicNum. The returned value is
        ' the selected clip picture index.
        lSelectedIndex = GetBKBoardClipPicNum(lLayer)

        ' A zero layer or zero index means no background board was found, so no lookup is
        ' attempted.
        If lLayer = 0 Then Return False
        If lSelectedIndex = 0 Then Return False

        BKBoardclass = GetObjectClass(lLayer, mObjectCommon.EnumObjectSelect.mm_ClipPic, lSelectedIndex)
        If BKBoardclass Is Nothing Then Return False
        ' A found object with any Index other than 1 still yields False.
        If BKBoardclass.Index = 1 Then Return True

        Return False

    End Function

End Class
End Namespace
