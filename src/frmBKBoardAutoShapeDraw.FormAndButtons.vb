' Runs the auto-shape drawing dialog for a board: it handles the keyboard, the form's load and
' close lifecycle, the OK and Cancel buttons and the toolbar buttons. Load clears the drawing
' flags, the selection and the polygon state, then restores the window from the
' m_frmBKBoardAutoShape* fields that FormClosing saved on the previous close. KeyDown sends Delete
' and Escape to the first active mode in turn (measuring, object drawing, otherwise the
' selection), and ProcessDialogKey takes Tab and the arrow keys before focus navigation can use
' them. OK and Cancel set m_ReturnDialog before Close, and FormClosing reads it to decide whether
' to delete the temporary auto shape; FormClosed then frees the cursor resources.
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

    '描画領域



    'ペンカーソル

    'オリジナルカーソル取得用ポインタ

    'Publicに変更

    'unmanageリソース解放用

    '実行処理*********************************************
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Dim KeyModifiers As Keys = Control.ModifierKeys

        ' Masking with Keys.KeyCode strips the Shift/Ctrl/Alt bits, so Shift+Up still matches the
        ' arrow case, while the full keyData with modifiers is still passed on to MoveObject.
        Select Case (keyData And Keys.KeyCode)

            ' Returning True marks Tab as handled, so the base class never moves focus between the
            ' controls.
            Case Keys.Tab
                '無効キーの処理
                Return True

            ' Arrow keys are caught here because the base dialog processing would otherwise use
            ' them to move focus between controls.
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right

                'Select Caseを抜けたパーツに対する処理
                If GetUbound(SelectedObjectClass, 1) >= 0 Then

                    ' Reached only when SelectedObjectClass holds at least one entry (upper bound
                    ' of dimension 1 is 0 or more); with nothing selected the arrow falls through
                    ' to the base processing.
                    MoveObject(PicView, GetSelectedIndex, 0, 0, keyData)

                    ' Consumes the arrow so it moves the selection without also moving focus.
                    Return True
                End If

        End Select
        '何らかのコントロールからのキー入力を関数を呼び出し元へ返す
        'この返送を怠るとコントロールからのwm_keydownイベントが発生しない
        Return MyBase.ProcessDialogKey(keyData)

    End Function
    'フォームクローズ
    Private Sub frmBKBoardAutoShapeDraw_FormClosed(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' FormClosed runs after FormClosing, so the drawing state was already reset there; this
        ' part frees what is left.
        Call DeletePastedObject() '貼り付けられた一度しかない寿命オブジェクトを削除


        ' Clears the selection so the next opening of the form starts with nothing selected.
        Call CommentInfo.EraseSelectedObjectClass()


        ' The cursor is disposed and set to Nothing so that a later close cannot dispose it a
        ' second time.
        If Not (PenCursor Is Nothing) Then

            PenCursor.Dispose()

            PenCursor = Nothing

        End If

        ' curPtr holds an unmanaged icon handle that must be freed with DestroyIcon; it is reset
        ' to Zero so it is not released twice, and Load also sets it to Zero.
        If Not curPtr = IntPtr.Zero Then

            'ポイント解放
            DestroyIcon(curPtr)

            curPtr = IntPtr.Zero

        End If

        ' FormClosing has already stored the window state, so changing it here leaves the saved
        ' value untouched.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If

    End Sub

    'フォームクロージング
    Private Sub frmBKBoardAutoShapeDraw_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Load sets m_ReturnDialog to Cancel and only btnOK_Click changes it to OK, so every other
        ' way of closing, including the title-bar close box, deletes the temporary auto shape.
        If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then

            Call DeleteBKUnReggedAutoShape() '一時的に作った方の背景オートシェイプオブジェクトを削除

        End If

        Call cAlbum1.DoOpacity(Me)

        Call ResetAllDrawMode()

        Call ResetObjectDrawMode(True)

        ' Disposes the preview bitmap to release its GDI resources, and clears the reference so a
        ' disposed image is never painted.
        If Not (PicView.Image Is Nothing) Then

            PicView.Image.Dispose()
            PicView.Image = Nothing

        End If

        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()

        ' Load reads this on the next opening to decide between a normal and a maximized window.
        m_frmBKBoardAutoShapeWindowState = Me.WindowState

    End Sub
    'キープレス
    Private Sub frmBKBoardAutoShapeDraw_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Keys = e.KeyCode

        ' While a text box is being edited, Delete and Escape belong to its text, so the form's
        ' shortcuts are skipped.
        If FlagTextBoxFocused = True Then Exit Sub
        'テキストボックスにフォーカスがある場合


        Dim ScreenPosition As Drawing.Point
        Dim ClientPosition As Drawing.Point

        Dim RetCode As Integer

        'マウスの現在座標をスクリーン座標で取得する
        ScreenPosition = Cursor.Position

        'PictureBox1のクライアント座標に変換する
        ClientPosition = Me.PicView.PointToClient(ScreenPosition)

        ' The mouse position is taken in PicView client coordinates because DrawPolygonBorderLine
        ' redraws the polygon's border line toward the current pointer after a point is removed.
        Select Case KeyCode

            ' Delete is handled by mode in this order: measure mode first, then object drawing,
            ' and otherwise it deletes the selected object.
            Case Keys.Delete

                If FlagMeasureDrawMode = True Then

                    'Delete
                    If FlagMeasurePointFCompleted = False Then

                        ' Delete removes the last measure point. With 3 points the count becomes 2
                        ' and ReDim Preserve keeps indices 0..1. With 1 point the array becomes
                        ' Nothing, and with none the whole measure drawing is reset.
                        If MeasurePointNum > 1 Then

                            MeasurePointNum = MeasurePointNum - 1
                            ReDim Preserve MeasurePointF(0 To MeasurePointNum - 1)

                        ElseIf MeasurePointNum = 1 Then

                            MeasurePointNum = 0
                            MeasurePointF = Nothing

                        Else

                            Call ResetMeasureDraw()
                        End If

                        ' Repaints so the removed point disappears at once.
                        Me.PicView.Refresh()


                    End If

                ElseIf FlagObjectDraw = True Then

                    If DrawObjectClass = EnumObjectSelect.mm_Polygon Then

                        If Not (NewDrawClass Is Nothing) Then

                            '消そうとする点の後ろの点数を取得する
                            RetCode = NewDrawClass.NumPoint
                            ' NumPoint is the point count and the last point's index is count-1;
                            ' for example, with 4 points index 3 is removed. At least 2 points are
                            ' required, so the polygon always keeps its first point.
                            If RetCode >= 2 Then

                                ' m_PolygonIndex is kept one step behind in line with the point
                                ' count; it starts at -1 in Load, which means no polygon points.
                                m_PolygonIndex = m_PolygonIndex - 1

                                NewDrawClass.RemoveAtPoint(RetCode - 1)

                                Call DrawAutoShape(Nothing)

                                If m_PolygonIndex >= 0 Then

                                    Dim retFlag As Boolean

                                    ' The returned flag is stored in FlagAddPointToPolygon for the
                                    ' next mouse action.
                                    retFlag = DrawPolygonBorderLine(PicView, Keys.None, ClientPosition.X, ClientPosition.Y, 0, 0)

                                    FlagAddPointToPolygon = retFlag

                                End If

                            End If

                        End If

                    End If

                Else

                    ' With neither drawing mode active, Delete removes the selected object through
                    ' CommentInfo and then redraws all shapes.
                    Call CommentInfo.DeleteSelectedObject(GetSelectedIndex, 0, 0, True)

                    Call DrawAutoShape(Nothing)

                End If

            ' Escape cancels the first active state in this order: an object move, the sub-line
            ' angle mode, measuring, then polygon drawing.
            Case Keys.Escape

                ' Exits early so cancelling a move does not also end another mode on the same key
                ' press.
                If FlagObjectMove = True Then

                    FlagObjectMove = False
                    Me.PicView.Cursor = Cursors.Default
                    Me.PicView.Refresh()

                    Exit Sub
                End If

                If emFlagMeasureSubLineAngleMode = True Then

                    Me.PicView.Cursor = Cursors.Default

                    Call ResetSubLineAngle(True)

                    Me.PicView.Refresh()

                    ' The measure helper form is closed only when this dialog opened it, and the
                    ' flag is cleared so it is not closed twice.
                    If m_frmMeasureDrawLoad = True Then

                        frmMeasureDraw.Close()

                        m_frmMeasureDrawLoad = False

                    End If

                ElseIf FlagMeasureDrawMode = True Then

                    If FlagMeasurePointFCompleted = False Then

                        Me.PicView.Cursor = Cursors.Default

                        ' Two or more points complete the measurement and sort the points; with
                        ' fewer points the measurement is discarded instead.
                        If MeasurePointNum >= 2 Then

                            FlagMeasurePointFCompleted = True

                            Call MeasurePointFSort()

                            Me.PicView.Refresh()

                        ElseIf MeasurePointNum <= 1 Then

                            Call ResetMeasureDraw()
                            Me.PicView.Refresh()

                        End If


                    End If

                ElseIf FlagObjectDraw = True Then

                    If DrawObjectClass = EnumObjectSelect.mm_Polygon Then

                        PicView.Cursor = Cursors.Default
                        ' Ends the polygon that is being drawn, using the points already placed.
                        PolygonEnd()

                    End If

                End If

        End Select



    End Sub

    Private Sub frmBKBoardDraw_Load(ByVal sender As Object, _
   ByVal e As System.EventArgs) Handles Me.Load

        Me.Opacity = 100
        Call CommentInfo.EraseSelectedObjectClass()

        ' emIndex becomes 0 when OptPic is checked on frmBKBoardSetting, and 1 otherwise.
        If frmBKBoardSetting.OptPic.Checked = True Then
            emIndex = 0

        Else
            emIndex = 1

        End If


        Me.YokoText.Visible = False


        ' These resets make each opening start with no draw mode, no text focus and no shape being
        ' built.
        FlagFormShown = False

        NewDrawClass = Nothing
        FlagTextBoxFocused = False

        FlagMeasureDrawMode = False '描画モード　None
        オブジェクトを選択ToolStripButton2.Checked = False

        PicBrushButton2.Visible = True
        PicLineButton2.Visible = True
        PicFontButton2.Visible = True


        'ブラシ、描画モード付き矢印を配置
        Me.PanelBrush.Parent = Me
        ' The panels are re-parented to the form so they can float over the toolbar at form
        ' coordinates, which ToolStripCommonButtonClick computes from the button bounds.
        Me.PanelFontColor.Parent = Me

        Me.PanelLineWeight.Parent = Me
        Me.PanelPenStyle.Parent = Me
        Me.YokoText.Parent = Me
        Me.YokoText.Visible = False


        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint


        'グループ化前選択色初期化
        FlagDragUpSelectDraw = False

        Call CommentInfo.EraseSelectedObjectClass()

        Call ToolBarFormatButtonsEnabledChange()

        DrawObjectClass = EnumObjectSelect.mm_NonObject
        FlagObjectDraw = False '描画モード　None
        m_FlagGroupSelected = Nothing
        m_FlagMeasureSelected = Nothing
        m_FlagSingleMeasuredLineSelected = False
        m_FlagSingleMeasuredLineMove = False

        ' Each entry is cleared before the array itself is dropped, so no ungroup targets are left
        ' from an earlier session.
        For i As Integer = 0 To GetUbound(emUnGroupObjectArray, 0)

            emUnGroupObjectArray(i) = Nothing

        Next

        emUnGroupObjectArray = Nothing
        'グループ化解除前対象ｵﾌﾞｼﾞｪｸﾄ配置

        DeletePastedObject() '貼り付けられた一度しかない寿命オブジェクトを削除

        m_PolygonIndex = -1

        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint

        curPtr = IntPtr.Zero

        ' Defaults to Cancel so that closing without OK discards the temporary shape in
        ' FormClosing.
        m_ReturnDialog = DialogResult.Cancel

        ' This object is shared with frmBKBoardSetting; btnOK_Click writes the shapes into its
        ' m_cBKBoard.
        emBKBoardClipPicObject = frmBKBoardSetting.emBKBoardClipPicObject


        '特殊ブラシ等の機能を使用した場合（白塗り、白色透過,ビビット調整,スクラッチカード)
        Me.画像白色変換ToolStripButton2.Enabled = False

        ' OrgWidth/OrgHeight are captured only while frmBKBoardAutoShapeOnceLoad is False, and
        ' SetfrmBKBoardAutoShapeWindowPos uses them as the default size.
        If frmBKBoardAutoShapeOnceLoad = False Then

            OrgWidth = Me.Width
            OrgHeight = Me.Height

        End If


        ' A width or height of -1 means no geometry has been saved yet, so the window is centred
        ' over its owner.
        If m_frmBKBoardAutoShapeWidth = -1 Or m_frmBKBoardAutoShapeHeight = -1 Then

            '初回起動時

            Call SetfrmBKBoardAutoShapeWindowPos()

        End If

        ' Saved bounds that Thumbnail.IsLocationValid rejects are replaced by the centred default.
        If Thumbnail.IsLocationValid(m_frmBKBoardAutoShapeLeft, m_frmBKBoardAutoShapeTop, _
m_frmBKBoardAutoShapeWidth, m_frmBKBoardAutoShapeHeight, m_frmBKBoardAutoShapeWindowState) = False Then

            Call SetfrmBKBoardAutoShapeWindowPos()

        End If

        ' A saved Minimized state is restored as Normal, so the dialog never opens minimized.
        If m_frmBKBoardAutoShapeWindowState = FormWindowState.Normal Or m_frmBKBoardAutoShapeWindowState = FormWindowState.Minimized Then
            Me.SetBounds(m_frmBKBoardAutoShapeLeft, m_frmBKBoardAutoShapeTop, m_frmBKBoardAutoShapeWidth, m_frmBKBoardAutoShapeHeight)
            Me.WindowState = FormWindowState.Normal

        ElseIf m_frmBKBoardAutoShapeWindowState = FormWindowState.Maximized Then


            ' The bounds are set before maximizing, so they become the size the window returns to
            ' when it is restored.
            Me.SetBounds(m_frmBKBoardAutoShapeLeft, m_frmBKBoardAutoShapeTop, m_frmBKBoardAutoShapeWidth, m_frmBKBoardAutoShapeHeight)


            Me.WindowState = m_frmBKBoardAutoShapeWindowState

        End If

        Call SetPicButtons()

        Call PicViewArrange(InValidSizeF, False)

        Call lblBrushLoad()

        ' Builds the line-weight and pen-style panels that ToolStripCommonButtonClick later shows
        ' under their buttons.
        Call MakePanelLineWeight()
        Call MakePanelPenStyle()
        Call SetCombo()
        Call ReSetGroupingButton()

        Call ResetSubLineAngle(True)

        FlagEllipseDraw = False
        emFlagCancel = False

    End Sub

    ''' <summary>
    ''' Centres the form over Owner, so Owner must be set. For example, Owner.Left 100, Owner.Width
    ''' 1000 and a form width of 600 give Left = 100 + (1000 - 600) / 2 = 300. The centring uses the
    ''' current Me.Width and Me.Height, not OrgWidth.
    ''' </summary>
    Private Sub SetfrmBKBoardAutoShapeWindowPos()

        m_frmBKBoardAutoShapeWidth = OrgWidth
        m_frmBKBoardAutoShapeHeight = OrgHeight

        m_frmBKBoardAutoShapeLeft = _
    Owner.Left + (Owner.Width - Me.Width) / 2

        m_frmBKBoardAutoShapeTop = _
    Owner.Top + (Owner.Height - Me.Height) / 2

        m_frmBKBoardAutoShapeWindowState = FormWindowState.Normal

    End Sub


    ''' <summary>
    ''' m_ReturnDialog is set to OK before Close so that FormClosing keeps the temporary shape; the
    ''' shapes are then applied to the board held by emBKBoardClipPicObject.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Call cAlbum1.DoOpacity(Me)

        m_ReturnDialog = Windows.Forms.DialogResult.OK

        SetAllBKBoardMemberAutoShape(emBKBoardClipPicObject.m_cBKBoard, GetSelectedIndex)

        Me.Close()

    End Sub

    ''' <summary>
    ''' The Cancel path sets emFlagCancel and runs btnAllDelete's handler to clear the drawn
    ''' objects; FormClosing then also deletes the temporary auto shape because m_ReturnDialog is
    ''' Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Call cAlbum1.DoOpacity(Me)

        m_ReturnDialog = Windows.Forms.DialogResult.Cancel
        emFlagCancel = True

        Me.btnAllDelete.PerformClick()

        Me.Close()
    End Sub

    ''' <summary>
    ''' All these handlers pass the button's Text, so ToolStrip2ButtonClick chooses the action by
    ''' display text; changing a button's Text changes which action it runs.
    ''' </summary>
    Private Sub 左寄せToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左寄せToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 左右中央揃えToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左右中央揃えToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 右寄せToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 右寄せToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 上詰めToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上詰めToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 上下中央揃えToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上下中央揃えToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 下詰めToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 下詰めToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 下線ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 下線ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 文字太さToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 文字太さToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 文字サイズ縮小ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 文字サイズ縮小ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 文字サイズ拡大ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 文字サイズ拡大ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 横書きテキストボックスToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 横書きテキストボックスToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 縦書きテキストボックスToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 縦書きテキストボックスToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 矢印ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 矢印ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 楕円ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 楕円ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 長方形ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 長方形ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 直線ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 直線ToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 線吹き出しToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線吹き出しToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub フリーフォーム閉曲線ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フリーフォーム閉合線ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub フリーハンドToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フリーハンドToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub フリーフォーム連続線ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フリーフォーム連続線ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 曲線ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 曲線ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub


    'クリックされたボタンの色属性変更パネルを表示する（共通）
    Private Sub ToolStripCommonButtonClick(ByVal emToolStrip As ToolStrip, _
    ByVal emToolStripButton As ToolStripButton)

        ' The font-colour panel is hidden for every button before the action for the clicked
        ' button runs.
        Call PanelFontColorVisibleFalse()


        ' The choice is made on the button's Text; any text not listed here does nothing.
        Select Case emToolStripButton.Text

            Case "線の太さ"

                Me.PanelBrush.Visible = False
                Me.PanelPenStyle.Visible = False

                ' Acts as a toggle: a second click on the same button hides the panel that is
                ' already shown.
                If Me.PanelLineWeight.Visible = True Then

                    'LineWeightを表示する必要ないので
                    'パネルを隠す
                    Me.PanelLineWeight.Visible = False

                Else

                    ' With no selection (upper bound -1) the panel is shown in its False mode for
                    ' new drawings; otherwise it is shown in its True mode, for the selected
                    ' object's own width.
                    If GetUbound(SelectedObjectClass, 1) = -1 Then

                        '任意の描画オブジェクトが選択されていない場合

                        'S.O.C.のサイズ==ならば
                        'S.O.C.は初期化されているので、値はEMPTＹ
                        'パネルのLineWeightを符号なしで表示
                        Call PanelLineWeightEnabledChange(False)
                    Else

                        '任意の描画オブジェクトが選択されている場合
                        'すでに描画されている単一オブジェクトがある場合
                        'オブジェクト個別の線幅表示を行う

                        Call PanelLineWeightEnabledChange(True)

                    End If

                    With Me.PanelLineWeight

                        ' The panel sits just under the button. For example, a strip at Left 10
                        ' and Top 30 with a button at Bounds (40, 0) and height 24 places the
                        ' panel at (50, 54) in form coordinates.
                        .Left = emToolStrip.Left + emToolStripButton.Bounds.Left

                        .Top = emToolStrip.Top + emToolStripButton.Bounds.Top + emToolStripButton.Bounds.Height

                        .BringToFront()

                        .Visible = True

                    End With

                End If


            ' Works the same way as the line-weight case: it hides the other panels, toggles this
            ' one and positions it under the button.
            Case "線のスタイル"

                Me.PanelBrush.Visible = False
                Me.PanelLineWeight.Visible = False

                If Me.PanelPenStyle.Visible = True Then


                    'PenStyleを表示する必要ないので
                    'パネルを隠す
                    Me.PanelPenStyle.Visible = False

                Else

                    If GetUbound(SelectedObjectClass, 1) = -1 Then

                        '任意の描画オブジェクトが選択されていない場合

                        'S.O.C.のサイズ==ならば
                        'S.O.C.は初期化されているので、値はEMPTＹ
                        Call PanelPenStyleEnabledChange(False)

                    Else

                        '任意の描画オブジェクトが選択されている場合
                        'すでに描画されている単一オブジェクトがある場合

                        Call PanelPenStyleEnabledChange(True)

                    End If

                    With Me.PanelPenStyle

                        .Left = emToolStrip.Left + emToolStripButton.Bounds.Left

                        .Top = emToolStrip.Top + emToolStripButton.Bounds.Top + emToolStripButton.Bounds.Height

                        .BringToFront()

                        .Visible = True

                    End With

                End If

            ' Moving forward or backward needs a selection; with none the method returns without
            ' acting.
            Case "前面に移動"

                Call PanelPenBrushVisibleFalse()

                If GetUbound(SelectedObjectClass, 1) = -1 Then

                    Exit Sub
                End If

                Call CommentInfo.MoveToTop()

            Case "背面に移動"

                Call PanelPenBrushVisibleFalse()

                If GetUbound(SelectedObjectClass, 1) = -1 Then
                    Exit Sub
                End If

                Call CommentInfo.MoveToBottom()

            ' Grouping and ungrouping first hide the pen and brush panels so they do not stay open
            ' over the changed objects.
            Case "グループ化"

                Call PanelPenBrushVisibleFalse()

                Call Grouping()

            Case "グループ解除"

                Call PanelPenBrushVisibleFalse()

                Call UnGrouping()

        End Select

    End Sub

    ''' <summary>
    ''' ButtonClick fires only for the main part of a split button, not for its drop-down arrow.
    ''' </summary>
    Private Sub 線の色ToolStripSplitButton2_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線の色ToolStripSplitButton2.ButtonClick
        Call ToolStripCommonSplitButtonClick(CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton2_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 塗りつぶしの色ToolStripSplitButton2.ButtonClick
        Call ToolStripCommonSplitButtonClick(CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub フォントの色ToolStripSplitButton2_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton2.ButtonClick
        Call ToolStripCommonSplitButtonClick(CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub 線の色ToolStripSplitButton3_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ToolStripCommonSplitButtonClick(CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton3_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ToolStripCommonSplitButtonClick(CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub フォントの色ToolStripSplitButton3_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ToolStripCommonSplitButtonClick(CType(sender, ToolStripSplitButton))
    End Sub

    ''' <summary>
    ''' ToolStrip2 is passed in so that the panel's position is worked out against the strip that
    ''' holds the button.
    ''' </summary>
    Private Sub 線の太さToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線の太さToolStripButton2.Click
        Call ToolStripCommonButtonClick(ToolStrip2, CType(sender, ToolStripButton))
    End Sub


    Private Sub 線のスタイルToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線のスタイルToolStripButton2.Click
        Call ToolStripCommonButtonClick(ToolStrip2, CType(sender, ToolStripButton))
    End Sub

End Class
End Namespace
