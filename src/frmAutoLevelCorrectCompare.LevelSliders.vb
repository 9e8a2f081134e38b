' Lets the user drag two marker panels along a graph to set the lower and upper levels, and draws
' those markers. On a left-button press, a marker records where it was grabbed and sets
' FlagMouseDown, which both markers share. While that flag is set, each mouse move repositions the
' marker inside the graph span Xorg..Xorg+XLen, converts its center into a level value, and writes
' that value to the matching numeric control and label. On release, the flag is cleared and
' DoLinearContrast recomputes the correction from the new levels.
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmAutoLevelCorrectCompare
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' MouseDownX is in the marker's own client coordinates, and PanelMax_MouseMove subtracts it so
	''' the marker keeps the same grab point under the cursor instead of jumping its left edge to
	''' the pointer.
	''' </summary>
	Private Sub PanelMax_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelMax.MouseDown
		Dim Button As System.Windows.Forms.MouseButtons = e.Button
		If Button = System.Windows.Forms.MouseButtons.Left Then
			FlagMouseDown = True
			MouseDownX = e.X
		End If
	End Sub

	Private Sub PanelMax_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelMax.MouseMove
		Dim Button As System.Windows.Forms.MouseButtons = e.Button
		Dim i As Integer
		Dim XPos As Single
		Dim g As Graphics
		Dim PenMagenta As Pen
		Dim PM As System.Windows.Forms.Panel

		PM = CType(sender, System.Windows.Forms.Panel)

		' The cursor is set on every move, even with no button held, so hovering over the marker
		' already shows the hand.
		PM.Cursor = System.Windows.Forms.Cursors.Hand

        If Button = System.Windows.Forms.MouseButtons.Left Then
            If FlagMouseDown = True Then
                ' Raising the dragged marker keeps it visible when it passes over the other
                ' marker.
                PM.BringToFront()
                ' e.X is relative to the marker, so adding its Left and subtracting the grab
                ' offset gives the new left edge. The marker's Left already includes Pict.Left,
                ' which is added in every bound below, so the comparisons stay in one coordinate space.
                XPos = PM.Left + e.X - MouseDownX
                ' The bounds keep the marker's center between Xorg and Xorg+XLen inside Pict; a
                ' position past either end is pinned to that end rather than ignored, so a fast
                ' drag still reaches 0 or the maximum.
                If XPos >= (Xorg - (PM.Width / 2)) + Pict.Left And XPos <= (Xorg + XLen - (PM.Width / 2)) + Pict.Left Then
                    ''マウスがグラフ内を移動中
                    PM.Location = New Point(XPos, PM.Top)
                ElseIf XPos < (Xorg - (PM.Width / 2)) + Pict.Left Then
                    ''マウスがグラフ左端を移動中
                    PM.Location = New Point((Xorg - (PM.Width / 2)) + Pict.Left, PM.Top)
                ElseIf XPos > (Xorg + XLen - (PM.Width / 2)) + Pict.Left Then
                    ''マウスがグラフ右端を移動中
                    PM.Location = New Point(Xorg + XLen - (PM.Width / 2) + Pict.Left, PM.Top)
                End If
                ' The level is the marker's center measured from the graph origin; e.g. with
                ' Xorg=10, Pict.Left=20 and Width=10, a Left of 80 gives center 85 and
                ' i=85-10-20=55.
                i = PM.Left + (PM.Width / 2) - Xorg - Pict.Left
                '***最小値をチェック
                If i < "0" Then i = "0"
                ' After the lower clamp to 0, this caps the value at strMaxValue, so the numeric
                ' control gets a value in that range.
                If i > strMaxValue Then i = strMaxValue
                ' FlagText is True only while the numeric control and label are being written
                ' during the drag.
                FlagText = True
                NumericUpperLevel.Value = CDec(i.ToString)
                lblWP.Text = i.ToString
                lblWP.Refresh()
                FlagText = False

                NumericUpperLevel.Refresh()

                ' A line drawn through CreateGraphics is not kept, so the next repaint of
                ' GroupBox1 erases it.
                g = GroupBox1.CreateGraphics()
                PenMagenta = New Pen(Color.DarkGray, 1)
                g.DrawLine(PenMagenta, Xorg + 1, PanelMin.Top + 1, Xorg + XLen + 1, PanelMax.Top + 1)
                g.Dispose()
                PenMagenta.Dispose()
            End If
        End If
	End Sub

	''' <summary>
	''' Runs for any button; clearing the shared flag stops later moves from dragging until a new
	''' left press.
	''' </summary>
	Private Sub PanelMax_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelMax.MouseUp
        Label7.Text = "補正値：SP="
        Label7.Refresh()
		FlagMouseDown = False
		DoLinearContrast()
	End Sub

	Private Sub PanelMax_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelMax.Paint
		Dim CG As Graphics = e.Graphics
		Dim pp() As Point
		Dim RHSTriangle As System.Windows.Forms.Panel
		RHSTriangle = CType(sender, System.Windows.Forms.Panel)

		' Five vertices trace a house shape: apex at top center, shoulders 5 pixels down on each
		' side, and the bottom corners inset by one pixel so the outline stays inside the client
		' area.
		ReDim pp(4)
		With RHSTriangle
			pp(0).X = .ClientRectangle.Width / 2
			pp(0).Y = 0
			pp(1).X = 0
			pp(1).Y = 5
			pp(2).X = 0
			pp(2).Y = .ClientRectangle.Height - 1
			pp(3).X = .ClientRectangle.Width - 1
			pp(3).Y = .ClientRectangle.Height - 1
			pp(4).X = .ClientRectangle.Width - 1
			pp(4).Y = 5
		End With
		With CG
			.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
			Using BlackPen As New Pen(Color.Black, 1)
				.DrawPolygon(BlackPen, pp)
			End Using
		End With
	End Sub

	Private Sub PanelMin_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelMin.MouseDown
		Dim Button As System.Windows.Forms.MouseButtons = e.Button
		If Button = System.Windows.Forms.MouseButtons.Left Then
			FlagMouseDown = True
			MouseDownX = e.X
		End If
	End Sub

	Private Sub PanelMin_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelMin.MouseMove
		Dim Button As System.Windows.Forms.MouseButtons = e.Button
		Dim i As Integer
		Dim XPos As Single
		Dim g As Graphics
		Dim PenMagenta As Pen
		Dim PM As System.Windows.Forms.Panel

		PM = CType(sender, System.Windows.Forms.Panel)

		PM.Cursor = System.Windows.Forms.Cursors.Hand

		If Button = System.Windows.Forms.MouseButtons.Left Then
			If FlagMouseDown Then
				PM.BringToFront()

				' Same computation as for the upper marker; both markers share MouseDownX and the
				' graph bounds.
				XPos = PM.Left + e.X - MouseDownX
				If XPos >= (Xorg - (PM.Width / 2)) + Pict.Left And XPos <= (Xorg + XLen - (PM.Width / 2)) + Pict.Left Then
					''マウスがグラフ内を移動中
					PM.Location = New Point(XPos, PM.Top)
				ElseIf XPos < (Xorg - (PM.Width / 2)) + Pict.Left Then
					''マウスがグラフ左端を移動中
					PM.Location = New Point((Xorg - (PM.Width / 2)) + Pict.Left, PM.Top)
				ElseIf XPos > (Xorg + XLen - (PM.Width / 2)) + Pict.Left Then
					''マウスがグラフ右端を移動中
					PM.Location = New Point(Xorg + XLen - (PM.Width / 2) + Pict.Left, PM.Top)
				End If
				i = PM.Left + (PM.Width / 2) - Xorg - Pict.Left
				'***最小値をチェック
				If i < "0" Then i = "0"
                If i > strMaxValue Then i = strMaxValue
				FlagText = True
				' Writes the lower level, where the upper marker writes NumericUpperLevel and
				' lblWP.
				NumericLowerLevel.Value = CDec(i.ToString)
				lblSP.Text = i.ToString
				lblSP.Refresh()
				FlagText = False
				NumericLowerLevel.Refresh()
				g = GroupBox1.CreateGraphics()
                PenMagenta = New Pen(Color.DarkGray, 1)
				g.DrawLine(PenMagenta, Xorg + 1, PanelMin.Top + 1, Xorg + XLen + 1, PanelMax.Top + 1)
				g.Dispose()
				PenMagenta.Dispose()
			End If
		End If
	End Sub

	Private Sub PanelMin_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelMin.MouseUp
        Label7.Text = "補正値：SP="
		Label7.Refresh()
		FlagMouseDown = False
        DoLinearContrast()
    End Sub

	''' <summary>
	''' Draws the same outline as PanelMax_Paint and then fills it, so the lower marker looks solid
	''' and the upper one hollow.
	''' </summary>
	Private Sub PanelMin_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelMin.Paint

		Dim CG As Graphics = e.Graphics
		Dim pp() As Point
		Dim LHSTriangle As System.Windows.Forms.Panel
		LHSTriangle = CType(sender, System.Windows.Forms.Panel)

		ReDim pp(4)
		With LHSTriangle
			pp(0).X = .ClientRectangle.Width / 2
			pp(0).Y = 0
			pp(1).X = 0
			pp(1).Y = 5
			pp(2).X = 0
			pp(2).Y = .ClientRectangle.Height - 1
			pp(3).X = .ClientRectangle.Width - 1
			pp(3).Y = .ClientRectangle.Height - 1
			pp(4).X = .ClientRectangle.Width - 1
			pp(4).Y = 5
		End With
		With CG
			.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
			Using BlackPen As New Pen(Color.Black, 1)
				.DrawPolygon(BlackPen, pp)
			End Using
			Using BlackBrush As New SolidBrush(Color.Black)
				.FillPolygon(BlackBrush, pp, Drawing2D.FillMode.Alternate)
			End Using
		End With
    End Sub
End Class
End Namespace
