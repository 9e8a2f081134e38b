' Adds keyboard navigation, middle-button auto-scrolling, palette panel painting and bitmap/undo
' handling to the comment-info form. ProcessDialogKey sends Tab, paging and arrow keys to one of
' three places: object selection, moving the selected object, or the First/Back/Forward/Last
' buttons. On each Timer1 tick, ShowCursor snaps the shift to one of eight directions and picks
' the pan cursor, and the snapped shift is then added to the clamped scroll values. Bitmaps are
' GDI handles held as Integer. Before the fit command swaps hBitmap, it records the old and new
' handles with SetPrePoshBitmap, and undo/redo run PreSet first to drop any selection or trim in
' progress.
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drawing and view-movement state. Of these, only FlagMiddleMoveX and FlagMiddleMoveY are read
    ''' here: Timer1_Tick scrolls only the axes whose flag is True.
    ''' </summary>
    Private FlagSequentialDraw As Boolean = False
    Private FlagPicViewMoveX As Boolean = False
    Private FlagPicViewMoveY As Boolean = False
    Private FlagMiddleMoveX As Boolean = False
    Private FlagMiddleMoveY As Boolean = False

    Private NoMoveRectangle As Rectangle = Rectangle.Empty

    ''' <summary>
    ''' Control arrays declared by upper bound, so LabelColor holds 40 labels (0..39) and lblBrush
    ''' holds 41. The paint handlers use element 0's Enabled state to stand for the whole palette.
    ''' </summary>
    Friend LabelColor(39) As System.Windows.Forms.Label
    Friend lblBrush(40) As System.Windows.Forms.Label
    ''' <summary>
    ''' Sized from Nmax - 1, so there are Nmax name labels and Nmax line-weight boxes.
    ''' </summary>
    Friend lblName(Nmax - 1) As System.Windows.Forms.Label
    Friend LineWeight(Nmax - 1) As System.Windows.Forms.PictureBox
    Friend PenStyle(4) As System.Windows.Forms.PictureBox
    Friend PoleWidth(6) As System.Windows.Forms.PictureBox
    Friend lblPoleWidthName(6) As System.Windows.Forms.Label
    ''' <summary>
    ''' Sized from the upper bound of RegWordArray's second dimension. The group menu handlers set
    ''' captions only for indexes 0 to 5.
    ''' </summary>
    Public mnuGroupe(GetUbound(RegWordArray, 1)) As System.Windows.Forms.ToolStripMenuItem
    Friend mnuMamezuEdit2(19) As System.Windows.Forms.ToolStripMenuItem
    Friend OptGyokan(1) As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' FlagTCGetFocus is cleared whenever TextComment or TextTitle loses focus.
    ''' </summary>
    Friend FlagFormShown As Boolean = False
    Friend FlagTCGetFocus As Boolean = False
    Friend dragBox As Rectangle = Rectangle.Empty
    Friend TrimPastedhBitmap As Integer = 0
    Friend FlagPaint As Boolean = False

    Public FlagMiddleMove As Boolean

    ''' <summary>
    ''' Draws a raised 3D border around the font colour panel. When the colour labels are enabled,
    ''' it also outlines the selected swatch in black, using the rectangle kept in
    ''' SelectedLabelColorRect.
    ''' </summary>
    Private Sub PanelFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelFontColor.Paint
        'PanelをEditit3DStyleに設定（外見を3Dボタンのように描画）
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, _
            CType(sender, Panel).ClientRectangle.Width, _
            CType(sender, Panel).ClientRectangle.Height, _
            Border3DStyle.Raised)


        '選択されているパネル色を黒で示す
        If LabelColor(0).Enabled = True Then
            ' An empty rectangle means no swatch is selected, so only the border is drawn.
            If Not SelectedLabelColorRect.IsEmpty Then
                e.Graphics.DrawRectangle(Pens.Black, SelectedLabelColorRect)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does the same as PanelFontColor_Paint for the brush palette. It outlines
    ''' SelectedPanelBrushColorRect, but only while lblBrush(0) is enabled.
    ''' </summary>
    Private Sub PanelBrush_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelBrush.Paint
        'PanelをEditit3DStyleに設定（外見を3Dボタンのように描画）
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, _
            CType(sender, Panel).ClientRectangle.Width, _
            CType(sender, Panel).ClientRectangle.Height, _
            Border3DStyle.Raised)

        '選択されているパネル色を黒で示す
        If lblBrush(0).Enabled = True Then
            If Not SelectedPanelBrushColorRect.IsEmpty Then
                e.Graphics.DrawRectangle(Pens.Black, SelectedPanelBrushColorRect)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the hover highlight when the pointer leaves the panel. Any box whose back colour
    ''' equals PenSelectedColor is left alone, so the chosen weight stays marked while the others
    ''' return to SystemColors.Control.
    ''' </summary>
    Private Sub PanelLineWeight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelLineWeight.MouseLeave
        Dim i As Integer

        For i = 0 To GetUbound(LineWeight, 0)
            If LineWeight(i).BackColor <> ToColor(PenSelectedColor) Then
                LineWeight(i).BackColor = SystemColors.Control
            End If
        Next i
    End Sub

    Private Sub PanelLineWeight_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelLineWeight.Paint
        'PanelをEditit3DStyleに設定（外見を3Dボタンのように描画）
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, _
            CType(sender, Panel).ClientRectangle.Width, _
            CType(sender, Panel).ClientRectangle.Height, _
            Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Uses the same hover reset as the line-weight panel: every pen style box goes back to the
    ''' control colour except the one painted in the selected colour.
    ''' </summary>
    Private Sub PanelPenStyle_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelPenStyle.MouseLeave
        Dim i As Integer

        For i = 0 To GetUbound(PenStyle, 0)
            If PenStyle(i).BackColor <> ToColor(PenSelectedColor) Then
                PenStyle(i).BackColor = SystemColors.Control
            End If
        Next i
    End Sub

    Private Sub PanelPenStyle_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPenStyle.Paint
        'PanelをEditit3DStyleに設定（外見を3Dボタンのように描画）
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, _
            CType(sender, Panel).ClientRectangle.Width, _
            CType(sender, Panel).ClientRectangle.Height, _
            Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Clicking the panel background, rather than one of its width boxes, hides the panel.
    ''' </summary>
    Private Sub PanelPoleWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelPoleWidth.Click
        CType(sender, Panel).Visible = False
    End Sub

    ''' <summary>
    ''' Uses the same hover reset as the line-weight panel, applied to the PoleWidth boxes.
    ''' </summary>
    Private Sub PanelPoleWidth_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelPoleWidth.MouseLeave
        Dim i As Integer

        For i = 0 To GetUbound(PoleWidth, 0)
            If PoleWidth(i).BackColor <> ToColor(PenSelectedColor) Then
                PoleWidth(i).BackColor = SystemColors.Control
            End If
        Next i
    End Sub

    Private Sub PanelPoleWidth_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPoleWidth.Paint
        'PanelをEditit3DStyleに設定（外見を3Dボタンのように描画）
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, _
            CType(sender, Panel).ClientRectangle.Width, _
            CType(sender, Panel).ClientRectangle.Height, _
            Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Runs one middle-button auto-scroll step. It reads the current shift, lets ShowCursor snap it
    ''' to a direction, and then moves each enabled axis by that amount, kept between 0 and its
    ''' maximum. For example, HScrollValue 100, Hshift 15 and HMaxValue 110 give 115, which is
    ''' clamped to 110.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim Hshift As Integer
        Dim Vshift As Integer
        ' The shifts are copied into locals because ShowCursor changes them ByRef. The snapping
        ' therefore affects only this tick's step and leaves MiddleHshift and MiddleVshift
        ' unchanged.
        Hshift = MiddleHshift
        Vshift = MiddleVshift

        PicView.Cursor = ShowCursor(Hshift, Vshift)

        If FlagMiddleMoveX = True Then
            Dim WorkX As Single
            WorkX = HScrollValue + Hshift

            ' Clamping keeps HScroll1.Value inside its range. The Single HScrollValue is stored as
            ' well, so later steps keep their fraction.
            If WorkX < 0 Then
                WorkX = 0
            ElseIf WorkX > HMaxValue Then
                WorkX = HMaxValue
            End If
            HScroll1.Value = CInt(WorkX)
            HScrollValue = WorkX

        End If
        If FlagMiddleMoveY = True Then
            Dim WorkY As Single
            WorkY = VScrollvalue + Vshift
            If WorkY < 0 Then
                WorkY = 0
            ElseIf WorkY > VMaxValue Then
                WorkY = VMaxValue
            End If
            VScroll1.Value = CInt(WorkY)
            VScrollvalue = WorkY
        End If

        ' Repaints the view at the new offsets. The Old values are recorded afterwards, so they
        ' hold the offsets that were just drawn.
        PicView.Refresh()

        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue

    End Sub
    ''' <summary>
    ''' Picks one of eight pan cursors from the shift direction and rewrites the shifts so motion
    ''' follows that direction exactly. The angle is measured from the vertical axis: under 22.5
    ''' degrees is vertical, under 67.5 is diagonal, and up to 90 is horizontal. If both shifts are
    ''' 0, no branch matches and NoMove2D is returned.
    ''' </summary>
    Private Function ShowCursor(ByRef Hshift As Integer, ByRef Vshift As Integer) As Cursor

        ShowCursor = Cursors.NoMove2D
        ' Vshift is an Integer, so the Abs test below 0.1 is true only when Vshift is 0, which
        ' means a purely horizontal shift.
        If Hshift > 0 And Math.Abs(Vshift) < 0.1 Then
            ShowCursor = (Cursors.PanEast)
            Vshift = 0
        ElseIf Hshift < 0 And Math.Abs(Vshift) < 0.1 Then
            ShowCursor = (Cursors.PanWest)
            Vshift = 0
        ElseIf Hshift >= 0 And Vshift > 0 Then
            Dim WorkY As Single
            ' Atan2(H, V) gives the angle away from straight down. For example, Hshift 10 and
            ' Vshift 3 give about 73 degrees, which becomes PanEast with Vshift set to 0. Hshift 5
            ' and Vshift 4 give about 51 degrees, which becomes PanSE.
            WorkY = CSng(Math.Atan2(Hshift, Vshift) * 180 / Math.PI)
            If WorkY < 22.5 Then
                ShowCursor = (Cursors.PanSouth)
                Hshift = 0
            ElseIf WorkY < 67.5 Then
                ShowCursor = (Cursors.PanSE)
                ' For a diagonal, both components are set to the larger magnitude, so Hshift 5 and
                ' Vshift 4 become 5 and 5, a true 45-degree step.
                If Hshift > Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf WorkY <= 90.0 Then
                ShowCursor = (Cursors.PanEast)
                Vshift = 0
            End If
        ElseIf Hshift <= 0 And Vshift > 0 Then
            Dim WorkY As Single
            ' Hshift is negated so Atan2 again measures a 0 to 90 degree angle within this
            ' quadrant. The signs are put back when the diagonal is equalised.
            WorkY = CSng(Math.Atan2(-Hshift, Vshift) * 180 / Math.PI)
            If WorkY < 22.5 Then
                ShowCursor = (Cursors.PanSouth)
                Hshift = 0
            ElseIf WorkY < 67.5 Then
                ShowCursor = (Cursors.PanSW)
                If -Hshift > Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf WorkY <= 90.0 Then
                ShowCursor = (Cursors.PanWest)
                Vshift = 0
            End If
        ElseIf Hshift <= 0 And Vshift < 0 Then
            Dim WorkY As Single
            WorkY = CSng(Math.Atan2(-Hshift, -Vshift) * 180 / Math.PI)
            If WorkY < 22.5 Then
                ShowCursor = (Cursors.PanNorth)
                Hshift = 0
            ElseIf WorkY < 67.5 Then
                ShowCursor = (Cursors.PanNW)
                ' Both shifts are negative here, so copying one into the other keeps the
                ' north-west signs while matching their magnitudes.
                If -Hshift > -Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf WorkY <= 90.0 Then
                ShowCursor = (Cursors.PanWest)
                Vshift = 0
            End If
        ElseIf Hshift >= 0 And Vshift < 0 Then
            Dim WorkY As Single
            WorkY = CSng(Math.Atan2(Hshift, -Vshift) * 180 / Math.PI)
            If WorkY < 22.5 Then
                ShowCursor = (Cursors.PanNorth)
                Hshift = 0
            ElseIf WorkY < 67.5 Then
                ShowCursor = (Cursors.PanNE)
                ' Vshift is negative and Hshift positive, so the larger magnitude is copied with
                ' its sign flipped.
                If Hshift > -Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf WorkY <= 90.0 Then
                ShowCursor = (Cursors.PanEast)
                Vshift = 0
            End If
        End If

    End Function

    Private Sub BackPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles BackPanel.Paint

    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "メンバー関数"
    ''' <summary>
    ''' Replaces the current picture with the previous entry's picture. It returns without changes
    ''' on the first picture, when the previous slot in MamezuPicArray is empty, or when
    ''' CheckFormerBKBoard rejects it. Otherwise it clears ExMamezu, pastes the previous picture,
    ''' rebuilds the bitmap array and restores the panel if it was minimised.
    ''' </summary>
    Private Sub btnForBeforeMamezu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForBeforeMamezu.Click
        If emPicNum = 1 Then
            Exit Sub
        End If
        If cAlbumMamezuArray.MamezuPicArray(emPicNum - 1) = "" Then
            Exit Sub
        End If
        If mBKBoard.CheckFormerBKBoard(emPicNum, True) = False Then
            Exit Sub
        End If
        PictClear(ExMamezu)
        PasteFormerMamezu(ExMamezu, emPicNum, cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo)
        MakeMamezuPictureBitmap(emMamezuPicArray, False, EnumMamezuKind.MM_MamezuExchange)

        If FlagMamezuMinimized = True Then
            btnMaximize.PerformClick()
        End If

    End Sub

    Private Sub btnMamezuOpenFile_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles btnMamezuOpenFile.Click


        ' Opens a file into ExMamezu for the current picture number. The minimised check runs both
        ' before and after the bitmap array is rebuilt.
        cAlbumMamezuDraw.MamezuOpenFile(ExMamezu, _
                                        emPicNum, cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo)

        If FlagMamezuMinimized = True Then
            btnMaximize.PerformClick()
        End If

        MakeMamezuPictureBitmap(emMamezuPicArray, True, EnumMamezuKind.MM_MamezuExchange)

        If FlagMamezuMinimized = True Then
            btnMaximize.PerformClick()
        End If

    End Sub


    ''' <summary>
    ''' Refreshes the six group captions from m_RegWordGroupName just before the submenu opens, so
    ''' renamed groups appear at once. Each caption gets an access key from A to F.
    ''' </summary>
    Private Sub mnuRegWordChangeGroupe_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRegWordChangeGroupe.DropDownOpening
        mnuGroupe(0).Text = m_RegWordGroupName(0) & "(&A)"
        mnuGroupe(1).Text = m_RegWordGroupName(1) & "(&B)"
        mnuGroupe(2).Text = m_RegWordGroupName(2) & "(&C)"
        mnuGroupe(3).Text = m_RegWordGroupName(3) & "(&D)"
        mnuGroupe(4).Text = m_RegWordGroupName(4) & "(&E)"
        mnuGroupe(5).Text = m_RegWordGroupName(5) & "(&F)"
    End Sub

    ''' <summary>
    ''' Sets the same captions on Click as on DropDownOpening.
    ''' </summary>
    Private Sub mnuRegWordChangeGroupe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRegWordChangeGroupe.Click

        mnuGroupe(0).Text = m_RegWordGroupName(0) & "(&A)"
        mnuGroupe(1).Text = m_RegWordGroupName(1) & "(&B)"
        mnuGroupe(2).Text = m_RegWordGroupName(2) & "(&C)"
        mnuGroupe(3).Text = m_RegWordGroupName(3) & "(&D)"
        mnuGroupe(4).Text = m_RegWordGroupName(4) & "(&E)"
        mnuGroupe(5).Text = m_RegWordGroupName(5) & "(&F)"


    End Sub
    ''' <summary>
    ''' Advances the selection to the next drawn object. It does nothing when no object is selected.
    ''' </summary>
    Private Sub MoveToNextObject()
        If GetUbound(SelectedObjectClass, 1) = -1 Then Exit Sub
        ChangeTextBoxSelectedModeToMove(True)
        ' ReDim Preserve can resize only the last dimension, so this keeps column 0 of
        ' SelectedObjectClass and drops every other selected object before the search.
        ReDim Preserve SelectedObjectClass(1, 0)
        ' The search starts from the currently selected index. DrawAutoShape then redraws so the
        ' new selection is visible.
        SeekNextObject(GetSelectedIndex(), 0)

        DrawAutoShape(Nothing)

    End Sub

    ' コントロールがダイアログキーを処理するかどうかを決定します。
    'フォームがKeyPreview=Trueの時にキーダウンの前にキーイベントが発生する
    'KeyPreview=Falseでもこの関数を経由すればキーイベントが発生する
    <Security.Permissions.UIPermission(Security.Permissions.SecurityAction.LinkDemand, Window:=Security.Permissions.UIPermissionWindow.AllWindows)> _
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' The modifier state is read live from Control.ModifierKeys instead of from keyData.
        Dim tmpkeyData As System.Windows.Forms.Keys
        tmpkeyData = Control.ModifierKeys

        ' Masking with KeyCode removes the modifiers, so Tab with Shift or Ctrl also moves to the
        ' next object. Returning True consumes the key before normal focus movement sees it.
        If (keyData And Keys.KeyCode) = Keys.Tab Then
            MoveToNextObject()
            'ただしこの関数を通すとTabキーが効かなくなる
            Return True

        ElseIf (keyData And Keys.KeyCode) = Keys.PageUp _
            Or (keyData And Keys.KeyCode) = Keys.PageDown _
            Or (keyData And Keys.KeyCode) = Keys.Home _
            Or (keyData And Keys.KeyCode) = Keys.End Then
            ' PageUp and PageDown map to Back and Forward, and Home and End map to First and Last.
            ' Each key is consumed.
            If (keyData And Keys.KeyCode) = Keys.PageUp Then
                btnBack.PerformClick()
                Return True
            ElseIf (keyData And Keys.KeyCode) = Keys.PageDown Then
                btnForward.PerformClick()
                Return True
            ElseIf (keyData And Keys.KeyCode) = Keys.Home Then
                btnFirst.PerformClick()
                Return True
            ElseIf (keyData And Keys.KeyCode) = Keys.End Then
                btnLast.PerformClick()
                Return True
            End If


        ElseIf (keyData And Keys.KeyCode) = Keys.Up _
            Or (keyData And Keys.KeyCode) = Keys.Down _
            Or (keyData And Keys.KeyCode) = Keys.Left _
            Or (keyData And Keys.KeyCode) = Keys.Right Then
            ' Arrow keys pressed with Alt are swallowed and do nothing.
            If (tmpkeyData And Keys.Alt) <> 0 Then
                Return True
            End If

            ' When objects are selected, the arrows move them. In PicView the move includes the
            ' current scroll offsets; in ExMamezu it uses target index 1 with zero offsets.
            If GetUbound(SelectedObjectClass, 1) >= 0 Then
                If SelectedPict Is PicView Then
                    MoveObject(PicView, 0, HScrollValue, VScrollvalue, keyData)
                Else
                    MoveObject(ExMamezu, 1, 0, 0, keyData)
                End If
                Return True
            Else
                ' When nothing is selected, Left and Right page through pictures, with Ctrl
                ' jumping to the first or last. Up and Down fall through to the default dialog-key
                ' handling.
                If (keyData And Keys.KeyCode) = Keys.Left Then
                    If (tmpkeyData And Keys.Control) <> 0 Then
                        btnFirst.PerformClick()
                        Return True
                    Else
                        btnBack.PerformClick()
                        Return True
                    End If
                ElseIf (keyData And Keys.KeyCode) = Keys.Right Then
                    If (tmpkeyData And Keys.Control) <> 0 Then
                        btnLast.PerformClick()
                        Return True
                    Else
                        btnForward.PerformClick()
                        Return True
                    End If
                End If

            End If

        End If

        Return MyBase.ProcessDialogKey(keyData)

    End Function

    ''' <summary>
    ''' Handles arrow keys for the four navigation buttons through their PreviewKeyDown events. Left
    ''' and Up go backward and Right and Down go forward. With Ctrl held they jump to the first or
    ''' last picture instead.
    ''' </summary>
    Private Sub PicMove(ByVal keyData As System.Windows.Forms.Keys)
        Dim tmpkeyData As System.Windows.Forms.Keys
        tmpkeyData = Control.ModifierKeys

        If (tmpkeyData And Keys.Control) <> 0 Then
            If (keyData And Keys.KeyCode) = Keys.Left Or (keyData And Keys.KeyCode) = Keys.Up Then
                btnFirst.PerformClick()
            ElseIf (keyData And Keys.KeyCode) = Keys.Right Or (keyData And Keys.KeyCode) = Keys.Down Then
                btnLast.PerformClick()
            End If
        Else
            If (keyData And Keys.KeyCode) = Keys.Left Or (keyData And Keys.KeyCode) = Keys.Up Then
                btnBack.PerformClick()
            ElseIf (keyData And Keys.KeyCode) = Keys.Right Or (keyData And Keys.KeyCode) = Keys.Down Then
                btnForward.PerformClick()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does the same mapping as PicMove, except that a bare arrow does nothing, leaving it free to
    ''' move the caret. Alt gives single-step Back/Forward and Ctrl jumps to either end.
    ''' </summary>
    Private Sub PicMoveCursorInTextBox(ByVal keyData As System.Windows.Forms.Keys)
        '  記録がないときはイベント発生しないので必要なし

        Dim tmpkeyData As System.Windows.Forms.Keys
        tmpkeyData = Control.ModifierKeys

        If (tmpkeyData And Keys.Control) <> 0 Then
            If (keyData And Keys.KeyCode) = Keys.Left Or (keyData And Keys.KeyCode) = Keys.Up Then
                btnFirst.PerformClick()
            ElseIf (keyData And Keys.KeyCode) = Keys.Right Or (keyData And Keys.KeyCode) = Keys.Down Then
                btnLast.PerformClick()
            End If
        ElseIf (tmpkeyData And Keys.Alt) <> 0 Then  'Altキーを押しているときにカーソルが消えるのを防ぐ
            If (keyData And Keys.KeyCode) = Keys.Left Or (keyData And Keys.KeyCode) = Keys.Up Then
                btnBack.PerformClick()
            ElseIf (keyData And Keys.KeyCode) = Keys.Right Or (keyData And Keys.KeyCode) = Keys.Down Then
                btnForward.PerformClick()
            End If

        End If


    End Sub

    Private Sub btnFirst_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles btnFirst.PreviewKeyDown
        PicMove(e.KeyData)
    End Sub

    Private Sub btnBack_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles btnBack.PreviewKeyDown
        PicMove(e.KeyData)
    End Sub

    Private Sub btnForward_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles btnForward.PreviewKeyDown
        PicMove(e.KeyData)
    End Sub

    Private Sub btnLast_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles btnLast.PreviewKeyDown
        PicMove(e.KeyData)
    End Sub

    ''' <summary>
    ''' Gives both group boxes the shared 3D look through GroupBoxDraw3DStyle.
    ''' </summary>
    Private Sub Frame1_Paint(ByVal sender As System.Object, _
                             ByVal e As System.Windows.Forms.PaintEventArgs) _
                             Handles Frame1.Paint

        GroupBoxDraw3DStyle(Frame1, e.Graphics)

    End Sub

    Private Sub Frame2_Paint(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.PaintEventArgs) _
                             Handles Frame2.Paint

        GroupBoxDraw3DStyle(Frame2, e.Graphics)

    End Sub

    ''' <summary>
    ''' These context-menu items forward to the main Edit menu items, so each command is implemented
    ''' in one place.
    ''' </summary>
    Private Sub 切り取りToolStripMenuItem24_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 切り取りToolStripMenuItem24.Click
        mnuTextCut.PerformClick()
    End Sub
    Private Sub コピーToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles コピーToolStripMenuItem.Click
        mnuTextCopy.PerformClick()
    End Sub

    Private Sub 貼り付けToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 貼り付けToolStripMenuItem.Click
        ' Paste is forwarded only when the clipboard holds text, so other clipboard formats are
        ' ignored.
        If My.Computer.Clipboard.ContainsText = False Then
            Exit Sub
        End If
        mnuTextPaste.PerformClick()
    End Sub


    ''' <summary>
    ''' After an arrow key is released in the title box, it runs SetTextTitleSel. Key codes 37 to 40
    ''' are Left, Up, Right and Down. It skips this while an IME composition is unfinished.
    ''' </summary>
    Private Sub TextTitle_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextTitle.KeyUp
        Dim KeyAscii As Integer = CInt(e.KeyCode)
        If CType(sender, RichTextBoxEx).FlagIMECompleted = False Then
            Exit Sub
        End If
        If KeyAscii = 38 Or _
            KeyAscii = 40 Or _
            KeyAscii = 37 Or _
            KeyAscii = 39 Then
            SetTextTitleSel()
        End If

    End Sub

    Private Sub TextComment_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextComment.LostFocus

        FlagTCGetFocus = False
    End Sub

    Private Sub TextTitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextTitle.LostFocus

        FlagTCGetFocus = False

    End Sub

    ''' <summary>
    ''' Exposes the current working bitmap handle. SethBitmap replaces the handle without deleting
    ''' the old one, so the caller stays responsible for it.
    ''' </summary>
    Public Function GethBitmap() As Integer

        GethBitmap = hBitmap

    End Function

    Public Sub SethBitmap(ByVal tmphBitmap As Integer)

        hBitmap = tmphBitmap

    End Sub
    ''' <summary>
    ''' Stores the original image handle and takes ownership of it. The previous original, if any,
    ''' is freed with DeleteObject first, and 0 means no original is held. The undo command name is
    ''' reset to the original-image label.
    ''' </summary>
    Public Sub SetOrghBitmap(ByVal tmphBitmap As Integer)
        If OrghBitmap <> 0 Then
            DeleteObject(OrghBitmap)
            OrghBitmap = 0
        End If

        OrghBitmap = tmphBitmap

        emUnDoCommandName = "原画像"

    End Sub
    ''' <summary>
    ''' Reads the bitmap's width and height into a BitmapEx structure and shows them in status item
    ''' 2. The bit depth shown comes from embitCount, not from the bitmap itself.
    ''' </summary>
    Private Sub ShowPicSize(ByVal tmphBitmap As Integer)
        Dim picWorkWidth As Integer
        Dim picWorkHight As Integer
        Dim tmpBitmap As BitmapEx

        GetBitmapObject(tmphBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx)), tmpBitmap)
        picWorkWidth = tmpBitmap.bmWidth
        picWorkHight = tmpBitmap.bmHeight
        StatusStrip1.Items(2).Text = "画像サイズ：" & Space(1) & picWorkWidth.ToString() & "×" & picWorkHight.ToString() & Space(1) & embitCount.ToString() & "bit"
    End Sub

    ''' <summary>
    ''' Records an image change for undo/redo. It shows the new size, reserves an entry for the new
    ''' handle, and then stores the previous handle in the slot just before emPicReDoUnDoIndex, for
    ''' example slot 2 when the index is 3. The write is skipped when that slot is outside the list
    ''' or when the previous handle is 0.
    ''' </summary>
    Public Sub SetPrePoshBitmap(ByVal tmpPrehBitmap As Integer, _
                                ByVal tmpPoshBitmap As Integer, _
                                ByVal strCommandName As String)

        ShowPicSize(tmpPoshBitmap)

        ReserveReDoUnDo(EnumReDoUnDoKind.MM_Pic, tmpPoshBitmap, strCommandName)
        If tmpPrehBitmap <> 0 Then
            If emPicReDoUnDoIndex - 1 >= 0 And emPicReDoUnDoIndex - 1 <= GetUboundArrayList(ReDoUnDohBitmap) Then
                ReDoUnDohBitmap(emPicReDoUnDoIndex - 1) = tmpPrehBitmap
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each picture menu command calls PerformClick on its toolbar button, so the menu and the
    ''' toolbar run the same handler.
    ''' </summary>
    Private Sub mnuUnDo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUnDo.Click
        アンドゥToolStripButton4.PerformClick()
    End Sub
    Private Sub mnuReDo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReDo.Click
        リドゥToolStripButton4.PerformClick()
    End Sub
    Private Sub mnuReSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReSet.Click
        リセットToolStripButton4.PerformClick()
    End Sub
    Private Sub mnuArrange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuArrange.Click
        明るさコントラストガンマ補正ToolStripButton4.PerformClick()
    End Sub

    Private Sub mnuHLSCorrect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHLSCorrect.Click
        色相彩度明度補正ToolStripButton4.PerformClick()
    End Sub

    Private Sub mnuColorBalance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuColorBalance.Click
        カラーバランス調整ToolStripButton4.PerformClick()
    End Sub

    Private Sub mnuLevelCorrect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLevelCorrect.Click
        レベル補正ヒストグラムToolStripButton4.PerformClick()
    End Sub

    Private Sub mnuAutoLevelCorrect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAutoLevelCorrect.Click
        自動レベル補正ToolStripButton4.PerformClick()
    End Sub

    Private Sub mnuAutoContrastCorrect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAutoContrastCorrect.Click
        自動コントラスト補正ToolStripButton4.PerformClick()
    End Sub

    Private Sub mnuUnSharpMask_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUnSharpMask.Click
        アンシャープマスクToolStripButton4.PerformClick()
    End Sub
    Private Sub mnuSharp1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSharp1.Click
        シャープToolStripButton4.PerformClick()
    End Sub

    Private Sub mnuSharp2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSharp2.Click
        シャープ強ToolStripButton4.PerformClick()
    End Sub

    Private Sub mnuRemoveNoize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveNoize.Click
        ノイズ除去ToolStripButton4.PerformClick()

    End Sub

    Private Sub mnuPicWrapUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPicWrapUp.Click
        画像を写真枠一杯に拡大ToolStripButton1.PerformClick()
    End Sub
    Private Sub mnuPicWrapUpShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPicWrapUpShortCut.Click
        画像を写真枠一杯に拡大ToolStripButton1.PerformClick()
    End Sub
    ''' <summary>
    ''' Fits the picture to the album frame in one of two ways, chosen in frmPictureFit. Side-cut
    ''' crops the bitmap to the frame's aspect ratio. The other option sets a stretch flag for this
    ''' picture or for every picture. A Cancel result leaves everything unchanged.
    ''' </summary>
    Private Sub 画像を写真枠一杯に拡大ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 画像を写真枠一杯に拡大ToolStripButton1.Click

        Dim AlbumPictureWidth As Single
        Dim AlbumPictureHight As Single

        Dim picBitmapWidth As Integer
        Dim picBitmapHight As Integer
        Dim BitmapAspect As Single
        Dim AlbumRectAspect As Single


        Dim tmpRECT As RECTEx
        Dim tmphBitmap As Integer

        ' Any running operation is interrupted and pending messages are processed before the modal
        ' dialog opens.
        InterruptProc()
        System.Windows.Forms.Application.DoEvents()
        frmPictureFit.ShowDialog(Me)

        If m_ReturnDialog = DialogResult.Cancel Then Exit Sub

        System.Windows.Forms.Application.DoEvents()

        If m_HowPicToFit = EnumHowPicToFit.MM_SideCut Then
            Dim AlbumPictureSize As SizeF
            GetAlbumPictureSize(emPageNum, AlbumPictureSize, m_FlagPaperSize, True)

            GetPicSizeLong(picBitmapWidth, picBitmapHight)
            ' Cropping happens only when the bitmap is larger than the frame in at least one
            ' dimension and the two aspect ratios differ when rounded to 2 decimals.
            If picBitmapWidth > AlbumPictureSize.Width Or _
                    picBitmapHight > AlbumPictureSize.Height Then
                AlbumPictureWidth = AlbumPictureSize.Width
                AlbumPictureHight = AlbumPictureSize.Height
                AlbumRectAspect = AlbumPictureWidth / AlbumPictureHight
                BitmapAspect = CSng(picBitmapWidth) / CSng(picBitmapHight)
                If Math.Round(BitmapAspect, 2) <> Math.Round(AlbumRectAspect, 2) Then
                    If BitmapAspect > AlbumRectAspect Then
                        ' This is a centred crop. For a 4000x3000 bitmap (aspect 1.33) and a
                        ' square frame, the kept width is 3000 × 1.0 = 3000, so left is 500, right
                        ' is 3500 and the full height is kept. A taller bitmap is cropped top and
                        ' bottom instead.
                        SetRect(tmpRECT, CInt((picBitmapWidth - picBitmapHight * AlbumRectAspect) / 2), 0, CInt((picBitmapWidth + picBitmapHight * AlbumRectAspect) / 2), picBitmapHight)
                    Else
                        SetRect(tmpRECT, 0, CInt((picBitmapHight - picBitmapWidth / AlbumRectAspect) / 2), picBitmapWidth, CInt((picBitmapHight + picBitmapWidth / AlbumRectAspect) / 2))
                    End If

                    tmphBitmap = CutBitmap(hBitmap, (tmpRECT.intLeft), (tmpRECT.intTop), (tmpRECT.intRight), (tmpRECT.intBottom))
                    ' A handle of 0 means the cut failed, and the current bitmap is then kept.
                    ' Otherwise the old and new handles are recorded for undo before hBitmap is
                    ' replaced, and the picture is repainted at its new size.
                    If tmphBitmap <> 0 Then
                        SetPrePoshBitmap(hBitmap, tmphBitmap, "画像を写真枠一杯に拡大(カット)")
                        hBitmap = tmphBitmap
                        GetPicSizeLong(picBitmapWidth, picBitmapHight)
                        PicturePaint(hBitmap, picBitmapWidth, picBitmapHight)
                        m_FlagGasituChange = True
                    End If


                End If
            End If

            ' The trim state is cleared after the cut. When all pictures are chosen,
            ' AllAlbumPicToFit processes the album and reports completion.
            SetTrimEmpty()

            If m_WhatPicToFit = EnumWhatPicToFit.MM_AllAlbumPic Then

                If AllAlbumPicToFit(Me) = True Then
                    MessageBox.Show("完了しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Else
            If m_WhatPicToFit = EnumWhatPicToFit.MM_ThisPic Then
                SetAlbumPicInfoFlagPicStretch(emPicNum, True)

            Else
                ' Stretch mode changes no pixels. It sets the flag for pictures 1 to the total
                ' count, and the undo entry then records the same handle as both before and after.
                Dim i As Integer
                Dim tmpTotalKosu As Integer
                tmpTotalKosu = GetTotalKosu(m_TotalpageNum)
                For i = 1 To tmpTotalKosu
                    SetAlbumPicInfoFlagPicStretch(i, True)
                Next
            End If

            SetPrePoshBitmap(hBitmap, hBitmap, "画像を写真枠一杯に拡大")
            GetPicSizeLong(picBitmapWidth, picBitmapHight)
            PicturePaint(hBitmap, picBitmapWidth, picBitmapHight)
        End If

    End Sub
    ''' <summary>
    ''' Resets the editor to a neutral state before undo or redo. It stops running work, closes the
    ''' fill-border options form, optionally clears the rectangle, lasso and polygon trims, and
    ''' commits any pasted trim. It then drops the selection, resets drawing modes, and returns
    ''' focus handling and YokoText to PicView.
    ''' </summary>
    Private Sub PreSet(ByVal FlagTrimEmpty As Boolean)

        InterruptProc()

        If IsFormShown("frmFillBorderOption") Then
            frmFillBorderOption.Close()
        End If

        If FlagTrimEmpty = True Then
            SetTrimRectEmpty()

            SetTrimLassoEmpty()
            SetTrimPolygonEmpty()

        End If

        m_FlagPolyLineType = EnumPolyLineType.mm_None
        SetTrimPicPasted()

        ChangeTextBoxSelectedModeToMove(True)
        EraseSelectedObjectClass()

        ' The views are refreshed after the selection has been erased, so the repaint shows the
        ' cleared state.
        PicView.Refresh()
        ExMamezu.Refresh()
        ResetEdgeTrim()

        SelectedPict = PicView

        YokoText.Parent = PicView

        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        オブジェクトを選択ToolStripButton2.Checked = False

        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False

        ResetObjectDrawMode(True)
        ShowStatusAddLineMsg()

    End Sub

    ''' <summary>
    ''' PreSet runs first so that no selection or trim in progress is left over on the image that
    ''' undo or redo restores.
    ''' </summary>
    Private Sub アンドゥToolStripButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles アンドゥToolStripButton4.Click
        PreSet(True)
        UnDo()
    End Sub

    Private Sub リドゥToolStripButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles リドゥToolStripButton4.Click
        PreSet(True)
        ReDo()
    End Sub


    ''' <summary>
    ''' True enables undo and reset but always disables redo. False disables all three. Both the
    ''' toolbar buttons and the matching menu items are updated so they stay in step.
    ''' </summary>
    Public Sub ReDoUnDoEnableChange(ByVal blnWk As Boolean)
        If blnWk = True Then

            アンドゥToolStripButton4.Enabled = blnWk
            リドゥToolStripButton4.Enabled = False
            リセットToolStripButton4.Enabled = blnWk

            mnuUnDo.Enabled = blnWk
            mnuReDo.Enabled = False
            mnuReSet.Enabled = blnWk

        Else

            アンドゥToolStripButton4.Enabled = blnWk
            リドゥToolStripButton4.Enabled = blnWk
            リセットToolStripButton4.Enabled = blnWk
            mnuUnDo.Enabled = blnWk
            mnuReDo.Enabled = blnWk
            mnuReSet.Enabled = blnWk
        End If
    End Sub

#End Region

End Class
End Namespace
