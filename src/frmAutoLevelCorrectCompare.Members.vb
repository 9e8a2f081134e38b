' Draws the Before pane's visible area as a frame on the overview, and starts picture dragging in
' either comparison pane. SetRedRect reads the Before scroll offsets and displayed size, so it
' must run after the layout code sets them. The two MouseDown handlers only record start points
' and set flags. The middle button also enables Timer1 or Timer2. Each axis is enabled only where
' the picture overflows its panel, as shown by an HMax or VMax value above zero.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmAutoLevelCorrectCompare
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 全体図（PictAll）の上に、補正前・補正後の枠に今見えている範囲を赤枠で示す。
    ''' 全体図は補正前の画像を BackPanel1 に合わせて縮めたもの（PicturePaintAll と同じ位置）。
    ''' </summary>
    Private Sub SetRedRect()
        Dim pL, pW, pT, pH As Integer
        ' Zero sizes would divide by zero below, so the frame is emptied instead, and the Contains
        ' test in PictAll_MouseDown then never matches.
        If PictWBefore = 0 Or PictHBefore = 0 Or bWBefore = 0 Or bHBefore = 0 Then
            RedRect = Rectangle.Empty
            Exit Sub
        End If
        GetResizedPicRect(pL, pW, pT, pH, bWBefore, bHBefore, BackPanel1.ClientRectangle.Height, BackPanel1.ClientRectangle.Width)
        ' When the picture is smaller than the panel, all of it is visible, so the frame covers
        ' the whole thumbnail on that axis.
        Dim visW As Single = Math.Min(MaxPictWBefore, PictWBefore)
        Dim visH As Single = Math.Min(MaxPictHBefore, PictHBefore)
        ' Offsets and sizes scale by thumbnail size over displayed size. Example: pW 300,
        ' PictWBefore 1500, scroll 500 and visible 400 give left pL + 100 and width 80.
        RedRect = New Rectangle(CInt(pL + HScrollValueBefore * pW / PictWBefore), _
                                CInt(pT + VScrollvalueBefore * pH / PictHBefore), _
                                CInt(visW * pW / PictWBefore), _
                                CInt(visH * pH / PictHBefore))
    End Sub

    ''' <summary>
    ''' 補正前の画像を押したとき: 左ボタンはつかんで動かす（はみ出している向きだけ）、
    ''' 中ボタンは押した位置からのずれの向きに Timer1 で流し続ける。
    ''' </summary>
    Private Sub PictBefore_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictBefore.MouseDown
        If PictWBefore = 0 Then Exit Sub
        If PictBefore.Visible Then PictBefore.Focus()
        If e.Button = MouseButtons.Left Then
            OldXBefore = e.X
            OldYBefore = e.Y
            ' A left drag moves the picture only along axes that can scroll.
            FlagPicMoveXBefore = (HMaxValueBefore > 0)
            FlagPicMoveYBefore = (VMaxValueBefore > 0)
        ElseIf e.Button = MouseButtons.Middle Then
            FlagMiddleMoveXBefore = (HMaxValueBefore > 0)
            FlagMiddleMoveYBefore = (VMaxValueBefore > 0)
            ' If neither axis can scroll, a middle press sets nothing and no timer starts.
            If FlagMiddleMoveXBefore Or FlagMiddleMoveYBefore Then
                MiddleMouseDownXBefore = e.X
                MiddleMouseDownYBefore = e.Y
                MiddleHshiftBefore = 0
                MiddleVshiftBefore = 0
                NoMove2DCursorBefore = New Cursor(Cursors.NoMove2D.Handle)
                ' This is a cursor-sized area centred on the press point, kept for the
                ' middle-scroll mode.
                NoMoveRectangleBefore = New Rectangle(e.X - NoMove2DCursorBefore.Size.Width \ 2, e.Y - NoMove2DCursorBefore.Size.Height \ 2, _
                                                      NoMove2DCursorBefore.Size.Width, NoMove2DCursorBefore.Size.Height)
                PictBefore.Cursor = Cursors.NoMove2D
                PictBefore.Refresh()
                Timer1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 補正後の画像を押したとき（補正前と同じ。中ボタンは Timer2）。
    ''' </summary>
    Private Sub PictAfter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAfter.MouseDown
        ' The After pane uses the same steps with its own fields and Timer2. With PictWAfter 0
        ' nothing is set up.
        If PictWAfter = 0 Then Exit Sub
        If PictAfter.Visible Then PictAfter.Focus()
        If e.Button = MouseButtons.Left Then
            OldXAfter = e.X
            OldYAfter = e.Y
            FlagPicMoveXAfter = (HMaxValueAfter > 0)
            FlagPicMoveYAfter = (VMaxValueAfter > 0)
        ElseIf e.Button = MouseButtons.Middle Then
            FlagMiddleMoveXAfter = (HMaxValueAfter > 0)
            FlagMiddleMoveYAfter = (VMaxValueAfter > 0)
            If FlagMiddleMoveXAfter Or FlagMiddleMoveYAfter Then
                MiddleMouseDownXAfter = e.X
                MiddleMouseDownYAfter = e.Y
                MiddleHshiftAfter = 0
                MiddleVshiftAfter = 0
                NoMove2DCursorAfter = New Cursor(Cursors.NoMove2D.Handle)
                NoMoveRectangleAfter = New Rectangle(e.X - NoMove2DCursorAfter.Size.Width \ 2, e.Y - NoMove2DCursorAfter.Size.Height \ 2, _
                                                     NoMove2DCursorAfter.Size.Width, NoMove2DCursorAfter.Size.Height)
                PictAfter.Cursor = Cursors.NoMove2D
                PictAfter.Refresh()
                Timer2.Enabled = True
            End If
        End If
    End Sub

End Class
End Namespace
