' Handles part of the CommentInfo form: focus loss in the title and comment text boxes, clearing
' of the rectangle, polygon and lasso trim selections, leaving object-draw mode, zooming the
' picture view in, out and back to full view, and the drop-down panels that apply line weight, pen
' style, pole width and brush, line or font colour to the selected object. The zoom routines share
' SizeIndex, SizeRate, HScrollValue, VScrollvalue and their Old* copies, and they rebuild both
' scrollbars before repainting through CommentInfoPictureShow. Each style handler follows the same
' order: return if nothing is selected, call SetDrawStyle, pass a FormatInfo with one field set to
' SetFormatInfo, then redraw with DrawAutoShape and ReDrawObjectWithTextBox.
Imports FreePhotomasterPro.NET.mCommentInfo
Imports FreePhotomasterPro.NET.cAlbumObjectDraw
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAlbum2
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoDef

Namespace FreePhotomasterPro.NET

Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "TimerTrim Tick Event  8.4 Modified"
    ''' <summary>
    ''' Returns True when focus is on any LabelColor label, on ToolStrip2 or on either font combo
    ''' box. The Leave handlers use it to keep the format buttons enabled when the user moves from a
    ''' text box into those controls.
    ''' </summary>
    Private Function IsToolStripFocused() As Boolean

        Dim de As Label

        For Each de In LabelColor
            If de.Focused = True Then Return True
        Next de
        If ToolStrip2.Focused Then
            Return True
        End If
        If ComboFontName2.Focused Then
            Return True
        End If
        If ComboFontSize2.Focused Then
            Return True
        End If
        Return False
    End Function
#End Region

#Region "FileCommentInfoEX.vb"
    Private Sub TextComment_Leave(sender As Object, e As System.EventArgs) Handles TextComment.Leave
        FlagCGetFocus = False
        ' A format change made while the comment box had focus is recorded as one undo step of
        ' kind MM_Comment when the box loses focus. The flag is then cleared so a later Leave does
        ' not record the same change twice.
        If m_FlagTextFormatChanged Then
            ReserveReDoUnDo(CommentInfo.EnumReDoUnDoKind.MM_Comment, 0, "")
            m_FlagTextFormatChanged = False
        End If

        ' Focus went to a format control, so the buttons stay enabled and the click can still
        ' apply to the text.
        If IsToolStripFocused() Then Exit Sub

        ToolBarFormatButtonsEnabledFalse()

    End Sub
    Private Sub TextTitle_Enter(sender As Object, e As System.EventArgs) Handles TextTitle.Enter
        FlagTGetFocus = True
        ' The flag is reset on entry, so only changes made during this visit cause an undo entry
        ' at Leave.
        m_FlagTextFormatChanged = False
        ExTitleGotFocus()
    End Sub
    Private Sub TextTitle_Leave(sender As Object, e As System.EventArgs) Handles TextTitle.Leave
        FlagTGetFocus = False
        If m_FlagTextFormatChanged Then
            ReserveReDoUnDo(CommentInfo.EnumReDoUnDoKind.MM_Title, 0, "")
            m_FlagTextFormatChanged = False
        End If

        If IsToolStripFocused() Then Exit Sub

        ToolBarFormatButtonsEnabledFalse()
    End Sub

    ''' <summary>
    ''' Disables the eight alignment, underline and bold buttons and both font combo boxes. Their
    ''' Checked state is left as it is.
    ''' </summary>
    Private Sub ToolBarFormatButtonsEnabledFalse()

        左寄せToolStripButton2.Enabled = False
        左右中央揃えToolStripButton2.Enabled = False
        右寄せToolStripButton2.Enabled = False
        上詰めToolStripButton2.Enabled = False
        上下中央揃えToolStripButton2.Enabled = False
        下詰めToolStripButton2.Enabled = False
        下線ToolStripButton2.Enabled = False
        文字太さToolStripButton2.Enabled = False

        ComboFontName2.Enabled = False
        ComboFontSize2.Enabled = False

    End Sub

#End Region
#Region "CommentInfo.frm用"


    ''' <summary>
    ''' Clears the rectangle trim: the drawing flags, the m_TrimRect bounds and the toolbar toggle.
    ''' PicView is refreshed so the outline is erased, and the cursor is reset.
    ''' </summary>
    Private Sub SetTrimRectEmpty()

        FlagTrimDrawStart = False
        SetRectEmpty(m_TrimRect)
        範囲設定ToolStripButton1.Checked = False

        ' Timer2 is stopped here and in both of the other trim resets.
        Timer2.Enabled = False
        FlagTrimShown = False

        PicView.Refresh()
        PicView.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Clears the polygon trim by dropping the point data in m_TrimPolygon and the NewDrawClass
    ''' object, unchecking its toolbar button and repainting PicView.
    ''' </summary>
    Private Sub SetTrimPolygonEmpty()

        Timer2.Enabled = False

        FlagTrimPolygonDraw = False
        FlagTrimPolygonDrawStart = False

        m_TrimPolygon = Nothing

        NewDrawClass = Nothing

        任意形範囲設定ToolStripButton1.Checked = False
        FlagTrimPolygonShown = False

        PicView.Refresh()
        PicView.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lasso counterpart of SetTrimPolygonEmpty. It stops Timer2, resets the lasso flags, discards
    ''' m_TrimLasso and NewDrawClass, and repaints.
    ''' </summary>
    Private Sub SetTrimLassoEmpty()
        Timer2.Enabled = False

        FlagTrimLassoDraw = False
        FlagTrimLassoDrawStart = False

        m_TrimLasso = Nothing
        NewDrawClass = Nothing

        FlagTrimLassoDrawStart = False

        投げ縄ToolStripButton1.Checked = False
        FlagTrimLassoShown = False

        PicView.Refresh()
        PicView.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Unchecks the same eight format buttons that ToolBarFormatButtonsEnabledFalse disables.
    ''' Enabled is left unchanged.
    ''' </summary>
    Private Sub ToolBar2CheckedFalse()
        左寄せToolStripButton2.Checked = False
        左右中央揃えToolStripButton2.Checked = False
        右寄せToolStripButton2.Checked = False
        上詰めToolStripButton2.Checked = False
        上下中央揃えToolStripButton2.Checked = False
        下詰めToolStripButton2.Checked = False
        下線ToolStripButton2.Checked = False
        文字太さToolStripButton2.Checked = False
    End Sub

#End Region

#Region "CommentInfo　オブジェクト描画モードを解除"
    ''' <summary>
    ''' Finishes a polygon object or a polygon trim that is still being drawn. ResetObjectDrawMode
    ''' returns early in both of these states, so ending them here is what lets a later reset take
    ''' effect.
    ''' </summary>
    Private Sub EndPolygonDraw()
        If FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Polygon Then
            PolygonEnd()
        End If
        If FlagObjectDraw And FlagTrimPolygonDraw Then
            TrimPolygonEnd()
        End If
    End Sub

    ''' <summary>
    ''' Leaves object-draw mode: it unchecks the select button, ends any drag selection, clears the
    ''' selected objects and refreshes toolbar state. CP = False skips recomputing the format
    ''' buttons' enabled state.
    ''' </summary>
    Private Sub ResetObjectDrawMode(Optional ByVal CP As Boolean = True)
        If FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Polygon Then Exit Sub
        If FlagObjectDraw And FlagTrimPolygonDraw Then Exit Sub

        'Toolbarのオブジェクト選択ボタンをアップする
        'toolbarボタン
        オブジェクトを選択ToolStripButton2.Checked = False

        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False
        PicView.Cursor = Cursors.Default
        ChangeTextBoxSelectedModeToMove(True)
        EraseSelectedObjectClass()
        ' Called after EraseSelectedObjectClass, so the z-order buttons are updated with the
        ' selection already cleared.
        Call ToolbarZorderButtonEnabledChange()
        Call ToolBar2CheckedFalse()
        If CP Then ToolBarFormatButtonsEnabledChange()
        DrawObjectClass = EnumObjectSelect.mm_NonObject
        FlagObjectDraw = False
        ' Runs after DrawObjectClass is set to mm_NonObject and FlagObjectDraw to False, so the
        ' redraw happens outside draw mode.
        DrawAutoShape(Nothing)
    End Sub

    '******** Commentinfoのサブルーチン mnuSATUEIBI_Click 被写体情報メニューの起動 ***********' 3'3
    Public Sub mnuSATUEIBI_Click(sender As Object, e As EventArgs) Handles mnuSATUEIBI.Click
        ' Records that the shared dialog was opened from this form before it is shown. ShowDialog
        ' blocks until the dialog closes, and Refresh then repaints the form.
        m_SATUEIBICallFrom = PictureFrom.MM_FromCommentInfo
        frmCommentInfoPicInfoFormat.ShowDialog(Me)
        Me.Refresh()
    End Sub

#End Region

#Region "ScrollBar位置設定 ###### PhotoMastarPro.Net  General proc #########"
    ''' <summary>
    ''' Re-parents VScroll1 to the form and places it at the inner right edge of BackPanel. The 4 px
    ''' inset and the offsets of Split1 and BackPanel are included. Its height is reduced by h, the
    ''' horizontal bar height, so the bars do not overlap. Example: ScaleW 600 and bar width 17 put
    ''' the left edge at Split1.Left + BackPanel.Left + 587.
    ''' </summary>
    Private Sub SetVScrollPos(ScaleW As Integer, ScaleH As Integer, h As Integer)
        With VScroll1
            .Parent = Me
            .SetBounds(Split1.Left + BackPanel.Left + 4 + ScaleW - .Width, _
                        Split1.Top + BackPanel.Top + 4, _
                         .Width, _
                         ScaleH - h)
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Places HScroll1 along the bottom inner edge of BackPanel in the same way. Its width is
    ''' reduced by w, the vertical bar width.
    ''' </summary>
    Private Sub SetHScrollPos(ScaleW As Integer, ScaleH As Integer, w As Integer)
        With HScroll1
            .Parent = Me
            .SetBounds(Split1.Left + BackPanel.Left + 4, _
                        Split1.Top + BackPanel.Top + 4 + ScaleH - .Height, _
                        ScaleW - w, _
                        .Height)
            .BringToFront()
        End With
    End Sub

#End Region

#Region "カーソル位置設定  ###### PhotoMastarPro.Net  General proc #########"
    ''' <summary>
    ''' Converts a PicView client point to screen coordinates and moves the mouse there. The Single
    ''' coordinates are rounded to integers when the Point is built.
    ''' </summary>
    Private Sub SetCursor(PX As Single, PY As Single)
        Cursor.Position = PicView.PointToScreen(New Point(PX, PY))
    End Sub
#End Region

#Region "イメージサイズを 拡大表示  ###### PhotoMastarPro.Net  General proc #########"
    ''' <summary>
    ''' Zooms in one step. The album point under the mouse stays under the mouse: the new offset is
    ''' (old offset + cursor position) × SizeRate − cursor position. Example: HScrollValue 100, pw
    ''' 200 and SizeRate 2 give HGet = 300 × 2 − 200 = 400, so album point 300 becomes 600 and is
    ''' shown at 600 − 400 = 200, where it was before.
    ''' </summary>
    Private Sub 拡大描画()

        Dim FlagretIn As Boolean
        Dim VHscroll As Integer, HHscroll As Integer, HHbar As Integer
        Dim VScrollMaxValue As Integer
        Dim HScrollMaxValue As Integer
        Dim HValue As Integer
        Dim VValue As Single

        Dim pw As Single
        Dim ph As Single
        Dim ScaleW As Integer
        Dim ScaleH As Integer
        Dim vdv As Single
        Dim HGet As Single

        ' Any runtime error, such as a scrollbar Value outside its range, is skipped and execution
        ' continues with the next statement.
        On Error Resume Next

        ' SizeIndex cannot go above Nmax. At the limit the increment is undone and nothing is
        ' redrawn.
        SizeIndex = SizeIndex + 1
        If SizeIndex > Nmax Then
            SizeIndex = SizeIndex - 1
            Exit Sub
        End If

        ' The zoom anchor is the cursor position in PicView client coordinates. If the cursor is
        ' outside PicView, the centre of PicView is used and FlagretIn stops the cursor from being
        ' moved later.
        pw = PicView.PointToClient(Cursor.Position).X
        ph = PicView.PointToClient(Cursor.Position).Y
        FlagretIn = True
        If PicView.ClientRectangle.Contains(pw, ph) = False Then
            pw = PicView.ClientRectangle.Width / 2
            ph = PicView.ClientRectangle.Height / 2
            FlagretIn = False
        End If

        ' Layout is rearranged before BackPanel's client size is read below.
        PicViewArrange()
        PanelCorner.Visible = False

        ScaleW = BackPanel.ClientRectangle.Width
        ScaleH = BackPanel.ClientRectangle.Height

        '水平範囲を越える場合 ! Hスクロール出力するとき
        If VirtualAlbumWidth > MaxPictW Then
            '水平方向のスクロール値を取得し
            'Hスクロール出力後のH水平の新しいスクロール値を取得　＝＞"HGet"に返す
            HGet = HScrollValue + pw
            'アルバムを拡大表示する時の水平の増える長さを差っ引く
            'Hスクロールバー出力時のH水平offset分を追加）
            HGet = HGet * SizeRate - pw
            '拡大表示のHオフセットを取得（ pw:CaputureImgageのHサイズ）
            If HGet < 0 Then
                ' The offset cannot be negative: when zooming near the left edge, the view starts
                ' at 0.
                HGet = 0
            End If
            ' The old offset scaled to the new zoom. It is stored in OldHScrollValue below.
            HValue = HScrollValue * SizeRate
            HHscroll = HScroll1.Height 'HScrollの高さ
        Else
            HGet = 0
            HValue = HScrollValue * SizeRate
            HHscroll = 0 'HScrollの高さ
        End If

        '垂直範囲を越える場合 ! Vスクロール出力するとき
        If VirtualAlbumHeight > ScaleH Then
            '垂直方向のスクロール値を取得し
            'Vスクロール出力後のV垂直の新しいスクロール値を取得　＝＞"VGet"に返す
            vdv = VScrollvalue + ph
            'アルバムを拡大表示する時の垂直方向の増える長さを差っ引く
            'Vスクロールバー出力時のV垂直offset分を追加）
            vdv = vdv * SizeRate - ph
            '拡大表示のVオフセットを取得（ ph:CaputureImgageのVサイズ）
            If vdv < 0 Then
                vdv = 0
            End If
            VHscroll = VScroll1.Width 'VScrollの幅
            VValue = VScrollvalue * SizeRate
        Else
            vdv = 0
            VValue = VScrollvalue * SizeRate
            VHscroll = 0              'VScrollの幅
        End If

        ' FlagScroll is True while scrollbar Value and Maximum are set from code. It is cleared
        ' once both bars are finished.
        FlagScroll = True
        With VScroll1
            ' The bar is hidden while it is reconfigured and shown again only if it is needed.
            .Visible = False
            '垂直方向のスクロール「要」
            If VirtualAlbumHeight > (ScaleH - HHscroll) Then
                ' Value is set to 0 before Maximum changes, so Value never lies above a smaller
                ' new Maximum.
                .Value = 0
                '垂直方向スクロールバーの位置決め
                SetVScrollPos(ScaleW, ScaleH, HHscroll)
                '垂直方向スクロールバーの最大値設定
                .Maximum = VirtualAlbumHeight - (ScaleH - HHscroll) + .LargeChange - 1
                '垂直方向バーの最大時の値更新(Set Vscroll_Change)
                VScrollMaxValue = .Maximum - .LargeChange + 1
                '垂直方向バーの値が垂直方向バーの最大時の値を越えるか否かの判断
                If vdv > VScrollMaxValue Then
                    vdv = VScrollMaxValue
                End If
                '垂直方向スクロールバーのvalueが最大のvalueを越えていないから更新
                .Value = vdv
                OldVScrollValue = VValue
                ' ph becomes the anchor's new client Y: its album position scaled by SizeRate,
                ' minus the offset actually applied. After clamping, this can differ from the old
                ' ph.
                ph = (ph + VScrollvalue) * SizeRate - vdv
                VScrollvalue = vdv

                .Visible = True
                .Refresh()
            Else
                '垂直方向のスクロール「否」
                .Visible = False
                .Value = 0
                ' When no vertical scrolling is needed, the hidden bar keeps a fixed placeholder
                ' range of 500 reachable steps.
                .Maximum = 500 + .LargeChange - 1
                ph = (ph + VScrollvalue) * SizeRate - vdv
                VScrollvalue = 0
                OldVScrollValue = VValue
            End If
        End With

        ''''  Scroll位置の決定
        HHbar = HHscroll
        With HScroll1
            .Visible = False
            If VirtualAlbumWidth > (ScaleW - HHscroll) Then
                .Value = 0
                '水平方向スクロールバーの位置決め
                SetHScrollPos(ScaleW, ScaleH, VHscroll)
                '水平方向スクロールバーの最大値設定
                .Maximum = VirtualAlbumWidth - (MaxPictW - VHscroll) + .LargeChange - 1
                ' The reachable vertical range is tested for nonzero before dividing. The
                ' horizontal SmallChange is then the vertical SmallChange scaled by the ratio of
                ' the two ranges. Example: vertical step 10, horizontal range 2000 and vertical
                ' range 1000 give 20. The result is at least 1, and 80 is used when the vertical
                ' range is zero.
                If VScroll1.Maximum - VScroll1.LargeChange + 1 Then
                    HHscroll = (VScroll1.SmallChange * (.Maximum - .LargeChange + 1) \ _
                                (VScroll1.Maximum - VScroll1.LargeChange + 1))
                    If HHscroll < 1 Then
                        HHscroll = 1
                    End If
                Else
                    HHscroll = 80               ' 8.2.5 最小値
                End If
                .SmallChange = HHscroll
                '最大値制限で問題なし
                HScrollMaxValue = .Maximum - .LargeChange + 1
                '水平方向バーの値が水平方向バーの最大時の値を越えるか否かの判断
                If HGet > HScrollMaxValue Then
                    HGet = HScrollMaxValue
                End If
                '水平方向スクロールバーのvalueが最大のvalueを越えていないから更新
                .Value = HGet
                ' pw becomes the anchor's new client X in the same way as ph above.
                pw = (pw + HScrollValue) * SizeRate - HGet
                OldHScrollValue = HValue
                HScrollValue = HGet

                .Visible = True
                .Refresh()
            Else
                '水平方向のスクロール「否」
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1           ' 8.2.5 最小値
                pw = (pw + HScrollValue) * SizeRate - HGet
                HScrollValue = 0
                OldHScrollValue = HValue
            End If
        End With
        FlagScroll = False
        ' The mouse is moved back onto the anchored point only when it started inside PicView.
        If FlagretIn Then
            SetCursor(pw, ph)
        End If
        ' HHbar keeps the horizontal bar height from before HHscroll was reused for SmallChange.
        ' When both bars are needed, PanelCorner covers the square where they meet.
        If VirtualAlbumHeight > (ScaleH - HHbar) And VirtualAlbumWidth > (ScaleW - HHbar) Then
            ''  水平縦スクロール両方出力時の”PanelCorner”出力処理
            With PanelCorner
                .Parent = Me
                .SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + VScroll1.Height, _
                    VScroll1.Width, HScroll1.Height)
                .BringToFront()
                .Visible = True
            End With
        Else
            PanelCorner.Visible = False
        End If
        ' The picture is repainted at the new zoom level and offsets. Afterwards the Old* values
        ' are set to the final offsets.
        Call CommentInfoPictureShow()
        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue

    End Sub

#End Region

#Region "イメージサイズを 縮小表示  ###### PhotoMastarPro.Net  General proc #########"
    ''' <summary>
    ''' Zooms out one step with the same cursor-anchored offset formula as 拡大描画. SizeIndex stays at
    ''' 0 or above. Unlike zooming in, both overflow tests compare the album size directly with
    ''' ScaleW and ScaleH.
    ''' </summary>
    Private Sub 縮小描画()
        Dim retIn As Boolean
        Dim VHscroll As Integer, HHscroll As Integer
        Dim VScrollMaxValue As Integer
        Dim HScrollMaxValue As Integer
        Dim HValue As Integer
        Dim VValue As Single

        Dim pw As Single
        Dim ph As Single

        Dim ScaleW As Integer
        Dim ScaleH As Integer
        Dim vdv As Single
        Dim HGet As Single

        On Error Resume Next

        ' At SizeIndex 0 the decrement is undone and the routine returns without redrawing.
        SizeIndex = SizeIndex - 1
        If SizeIndex < 0 Then
            SizeIndex = SizeIndex + 1
            Exit Sub
        End If

        ' Cursor anchor in PicView client coordinates, falling back to the PicView centre as in
        ' 拡大描画.
        pw = PicView.PointToClient(Cursor.Position).X
        ph = PicView.PointToClient(Cursor.Position).Y
        retIn = True
        If PicView.ClientRectangle.Contains(pw, ph) = False Then
            pw = PicView.ClientRectangle.Width / 2
            ph = PicView.ClientRectangle.Height / 2
            retIn = False
        End If

        PicViewArrange()
        ScaleW = BackPanel.ClientRectangle.Width
        ScaleH = BackPanel.ClientRectangle.Height

        '水平範囲を越える場合 ! Hスクロール出力するとき
        If VirtualAlbumWidth > ScaleW Then
            '水平方向のスクロール値を取得し
            'Hスクロール出力後のH水平の新しいスクロール値を取得　＝＞"HGet"に返す
            HGet = HScrollValue + pw
            'アルバムを縮小表示する時の水平の増える長さを差っ引く
            'Hスクロールバー出力時のH水平offset分を追加）
            HGet = HGet * SizeRate - pw
            ' The old offset scaled to the new zoom. It is saved in OldHScrollValue when the
            ' horizontal bar is set.
            HValue = HScrollValue * SizeRate
            '縮小表示のHオフセットを取得（ pw:CaputureImgageのHサイズ）
            If HGet < 0 Then
                HGet = 0
                HValue = HScrollValue * SizeRate
            End If
            HHscroll = HScroll1.Height
        Else
            HGet = 0
            HValue = HScrollValue * SizeRate
            HHscroll = 0
        End If


        '垂直範囲を越える場合 ! Vスクロール出力するとき
        If VirtualAlbumHeight > ScaleH Then
            '垂直方向のスクロール値を取得し
            'Vスクロール出力後のV垂直の新しいスクロール値を取得　＝＞"VGet"に返す
            vdv = VScrollvalue + ph
            'アルバムを縮小表示する時の垂直方向の増える長さを差っ引く
            'Vスクロールバー出力時のV垂直offset分を追加）
            vdv = vdv * SizeRate - ph
            '縮小表示のVオフセットを取得（ ph:CaputureImgageのVサイズ）
            If vdv < 0 Then
                vdv = 0
            End If
            VValue = VScrollvalue * SizeRate

            If vdv < 0 Then
                vdv = 0
                VValue = VScrollvalue * SizeRate
            End If
            VHscroll = VScroll1.Width
        Else
            vdv = 0
            VValue = VScrollvalue * SizeRate
            VHscroll = 0
        End If

        FlagScroll = True
        With VScroll1
            .Visible = False
            '垂直方向のスクロール「要」
            If VirtualAlbumHeight > ScaleH Then
                ' Value is reset before the range shrinks so it cannot exceed the new Maximum.
                .Value = 0
                '垂直方向スクロールバーの位置決め
                SetVScrollPos(ScaleW, ScaleH, HHscroll)
                '垂直方向スクロールバーの最大値設定
                .Maximum = VirtualAlbumHeight - (ScaleH - HHscroll) + .LargeChange - 1
                '垂直方向バーの最大時の値更新(Set Vscroll_Change)
                VScrollMaxValue = .Maximum - .LargeChange + 1
                '垂直方向バーの値が垂直方向バーの最大時の値を越えるか否かの判断
                If vdv > VScrollMaxValue Then
                    vdv = VScrollMaxValue
                End If
                '垂直方向スクロールバーのvalueが最大のvalueを越えていないから更新
                .Value = vdv
                OldVScrollValue = VValue
                ' New client Y of the anchor after the clamped offset is applied.
                ph = (ph + VScrollvalue) * SizeRate - vdv
                VScrollvalue = vdv

                .Visible = True
                .Refresh()
            Else
                '垂直方向のスクロール「否」
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                ph = (ph + VScrollvalue) * SizeRate - vdv
                VScrollvalue = 0
                OldVScrollValue = VValue
            End If
        End With

        ''  水平方向のスクロール処理
        With HScroll1
            ' Value is zeroed before the bar is hidden and its Maximum is recomputed.
            .Value = 0
            .Visible = False
            If VirtualAlbumWidth > ScaleW Then
                .Value = 0
                '水平方向スクロールバーの位置決め
                SetHScrollPos(ScaleW, ScaleH, VHscroll)
                '水平方向スクロールバーの最大値設定
                .Maximum = VirtualAlbumWidth - (ScaleW - VHscroll) + .LargeChange - 1      'PictureBox.Width
                ' Same nonzero guard and range-ratio step as in 拡大描画, with a minimum of 1 and 80
                ' when the vertical range is zero.
                If VScroll1.Maximum - VScroll1.LargeChange + 1 Then
                    HHscroll = (VScroll1.SmallChange * (.Maximum - .LargeChange + 1) \ _
                                (VScroll1.Maximum - VScroll1.LargeChange + 1))
                    If HHscroll < 1 Then
                        HHscroll = 1
                    End If
                Else
                    HHscroll = 80                   '  8.2.5　最小値
                End If
                .SmallChange = HHscroll
                '最大値制限で問題なし
                HScrollMaxValue = .Maximum - .LargeChange + 1
                '水平方向バーの値が水平方向バーの最大時の値を越えるか否かの判断
                If HGet > HScrollMaxValue Then
                    HGet = HScrollMaxValue
                End If
                '水平方向スクロールバーのvalueが最大のvalueを越えていないから更新
                .Value = HGet

                ''  カウンター値の代入
                OldHScrollValue = HValue
                ' New client X of the anchor after the clamped horizontal offset.
                pw = (pw + HScrollValue) * SizeRate - HGet

                HScrollValue = HGet

                .Visible = True
                .Refresh()

            Else
                '水平方向のスクロール「否」
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1          '  8.2.5　最小値
                pw = (pw + HScrollValue) * SizeRate - HGet
                HScrollValue = 0
                OldHScrollValue = HValue
            End If
        End With
        FlagScroll = False
        ' The cursor is moved back only if it started over PicView.
        If retIn Then
            SetCursor(pw, ph)
        End If
        ''  Hスクロール　／　Vスクロール両方存在したらコーナーに四角出力を定義出力（４角形）
        If VirtualAlbumHeight > ScaleH And VirtualAlbumWidth > ScaleW Then
            ''  水平縦スクロール両方出力時の”PanelCorner”出力処理
            With PanelCorner
                .Parent = Me
                .SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + VScroll1.Height, _
                    VScroll1.Width, HScroll1.Height)
                .BringToFront()
                .Visible = True
            End With
        Else
            ''  HScrollとVScrollが重ならない場合　PanelCornerを消す
            PanelCorner.Visible = False
        End If
        ' Repaint, then sync the Old* offsets with the applied ones.
        Call CommentInfoPictureShow()
        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue
    End Sub
#End Region

#Region "全体表示 ###### PhotoMastarPro.Net  General proc #########"
    '(8.3.6) 拡大/縮小ボタンの便宜上追加
    Private Sub 全体表示()
        ' Returns to zoom level 0 with both offsets at 0 and no scrollbars. Zoom out is disabled
        ' because SizeIndex cannot go below 0, and zoom in is enabled.
        SizeIndex = 0
        HScroll1.Visible = False
        VScroll1.Visible = False
        HScrollValue = 0
        VScrollvalue = 0

        '中央表示　した場合のスクロールバーの消去
        PanelCorner.Visible = False
        拡大ToolStripButton1.Enabled = True
        縮小ToolStripButton1.Enabled = False
        ToolStrip1.Refresh()

        PicViewArrange()
        CommentInfoPictureShow()

    End Sub

#End Region


    ''' <summary>
    ''' Hides all four style drop-down panels, unchecks the line-weight and line-style buttons, and
    ''' clears FlagPanelBrushShow.
    ''' </summary>
    Private Sub PanelPenBrushVisibleFalse()
        PanelBrush.Visible = False
        PanelLineWeight.Visible = False
        PanelPenStyle.Visible = False
        PanelPoleWidth.Visible = False
        線の太さToolStripButton2.Checked = False
        線のスタイルToolStripButton2.Checked = False
        FlagPanelBrushShow = False
    End Sub

    ''' <summary>
    ''' Hides the font colour panel and clears its shown flag.
    ''' </summary>
    Private Sub PanelFontColorVisibleFalse()
        PanelFontColor.Visible = False
        FlagPanelFontColorShow = False
    End Sub

    ''' <summary>
    ''' Applies the line weight picked from the panel. The button index comes from the PictureBox
    ''' Tag. With no selected object, nothing changes and the panel stays open.
    ''' </summary>
    Private Sub LineWeight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim F As mCommentInfo.FormatInfo

        Index = CType(sender, PictureBox).Tag
        If GetUbound(SelectedObjectClass, 1) = -1 Then
            'オブジェクトが選択されていない場合何もしない
            Exit Sub
        End If

        PanelLineWeight.Visible = False
        ' Marks the clicked weight with the selected colour before the panel closes.
        LineWeight(Index).BackColor = ToColor(PenSelectedColor)
        SetDrawStyle(Index, EnumDrawStyle.MM_LineWeight)
        ' Only LineWeightIndex is filled in on F. The string passed with it names the property
        ' being changed.
        F.LineWeightIndex = Index
        Call SetFormatInfo(GetSelectedIndex, "線の太さ", F)
        DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)

    End Sub

    ''' <summary>
    ''' A click on the panel's background, outside the option boxes, closes the panel.
    ''' </summary>
    Private Sub PanelPenStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelPenStyle.Click
        Dim Frm As Panel
        Frm = CType(sender, Panel)
        Frm.Visible = False
    End Sub
    '*************** CommentInfo.vb　ペンスタイル選択　PenStyle_Click ************
    Private Sub PenStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim p As Integer
        Dim F As mCommentInfo.FormatInfo

        ' Same flow as LineWeight_Click. The clicked index is first converted to a pen style
        ' value, which the code's own note gives as 0–5.
        Index = CType(sender, PictureBox).Tag
        If GetUbound(SelectedObjectClass, 1) = -1 Then
            'オブジェクトが選択されていない場合何もしない
            Exit Sub
        End If

        PenStyle(Index).BackColor = ToColor(PenSelectedColor)
        PanelPenStyle.Visible = False

        p = GetPenStyle(Index)    '0ー5
        SetDrawStyle(p, EnumDrawStyle.MM_LineStyle)
        F.PenStyle = p
        Call SetFormatInfo(GetSelectedIndex, "線のスタイル", F)
        ' Keeps the applied pen style in OldPenStyle.
        OldPenStyle = p

        DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)
    End Sub

    '************* 支柱幅   CommentInfo.vb　支柱幅選択　PoleWidth_Click ****************
    Private Sub PoleWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim Pole As Single
        Dim F As mCommentInfo.FormatInfo

        ' Applies a pole width picked from the panel. The seven boxes map in order to 0.5, 1, 1.5,
        ' 2, 2.5, 3 and 5. Any other Tag leaves Pole at 0.
        Index = CType(sender, PictureBox).Tag
        If GetUbound(SelectedObjectClass, 1) = -1 Then
            'オブジェクトが選択されていない場合何もしない
            Exit Sub
        End If

        PoleWidth(Index).BackColor = ToColor(PenSelectedColor)
        PanelPoleWidth.Visible = False
        Select Case Index
            Case 0
                Pole = 0.5
            Case 1
                Pole = 1
            Case 2
                Pole = 1.5
            Case 3
                Pole = 2
            Case 4
                Pole = 2.5
            Case 5
                Pole = 3
            Case 6
                Pole = 5
        End Select

        F.PoleWidth = Pole
        Call SetFormatInfo(GetSelectedIndex, "支柱幅", F)
        DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)
    End Sub

    ''' <summary>
    ''' Hover highlight for the pole-width boxes. With no selection or several objects selected, the
    ''' hovered box gets the hover colour and the others get the plain colour, except boxes already
    ''' in the selected colour.
    ''' </summary>
    Private Sub PoleWidth_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Index As Integer
        Dim i As Integer
        Dim Pole As Single

        Dim 描画対象オブジェクト As Object
        Dim oldColor As Integer

        Dim Button1 As Windows.Forms.MouseButtons
        Index = CType(sender, PictureBox).Tag

        Button1 = e.Button
        If GetUbound(SelectedObjectClass, 1) = -1 Or GetUbound(SelectedObjectClass, 1) > 0 Then
            For i = 0 To GetUbound(PoleWidth, 0)
                If PoleWidth(i).BackColor <> ToColor(PenSelectedColor) Then
                    If i = Index Then
                        PoleWidth(i).BackColor = ToColor(PenMouseMoveColor)
                    Else
                        PoleWidth(i).BackColor = System.Drawing.SystemColors.Control    '  選択不可状態に戻す
                    End If
                End If
            Next i
            Exit Sub
        End If
        描画対象オブジェクト = GetSelectedObjectClass(GetSelectedIndex, 0)
        If 描画対象オブジェクト Is Nothing Then Exit Sub
        Pole = 描画対象オブジェクト.PoleWidth
        Select Case Pole
            Case 0.5
                oldColor = 0
            Case 1
                oldColor = 1
            Case 1.5
                oldColor = 2
            Case 2
                oldColor = 3
            Case 2.5
                oldColor = 4
            Case 3
                oldColor = 5
            Case 5
                oldColor = 6
        End Select
        For i = 0 To GetUbound(PoleWidth, 0)
            If i <> oldColor Then
                If i = Index Then
                    PoleWidth(i).BackColor = ToColor(PenMouseMoveColor)
                Else
                    PoleWidth(i).BackColor = System.Drawing.SystemColors.Control    '  選択不可状態に戻す
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Applies a palette colour to the target chosen by BrushSelect: fill, line or font. The index
    ''' comes from the label's Tag, and a selected object is required only in mm_ExPic mode.
    ''' </summary>
    Private Sub lblBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lb As System.Windows.Forms.Label
        Dim Index As Integer
        Dim aX As Integer
        Dim aY As Integer
        Dim bX As Integer
        Dim bY As Integer
        Dim g As Graphics
        Dim F As mCommentInfo.FormatInfo

        Index = CType(sender, Label).Tag
        If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
            If GetUbound(SelectedObjectClass, 1) = -1 Then
                'オブジェクトが選択されていない場合何もしない
                Exit Sub
            End If
        End If

        lb = lblBrush(Index)
        ' Frame around the clicked swatch on PanelBrush: 2 px left of and 3 px above the label,
        ' ending at its right and bottom edges. It is drawn with a temporary Graphics that is
        ' disposed right away.
        aX = lb.Left - 2 'Pen幅＝１
        aY = lb.Top - 3
        bX = lb.Left + lb.Width
        bY = lb.Top + lb.Height

        g = PanelBrush.CreateGraphics()
        g.DrawRectangle(Pens.Black, aX, aY, bX - aX, bY - aY)
        g.Dispose()

        PanelBrush.Visible = False
        FlagPanelBrushShow = False

        If BrushSelect = EnumBrushSelect.mm_BrushColor Then
            SetDrawStyle(Index, EnumDrawStyle.MM_BrushColor)
            ' The toolbar fill button shows the chosen colour, and its border is removed while a
            ' fill colour is set.
            PicBrushButton2.BackColor = ToColor(mObjectDraw.retColor(Index))
            PicBrushButton2.BorderStyle = BorderStyle.None
            PicBrushButton2.Refresh()
            F.BackColorIndex = Index
            Call SetFormatInfo(GetSelectedIndex, "塗りつぶしの色", F)
            DrawAutoShape(Nothing)
        ElseIf BrushSelect = EnumBrushSelect.mm_LineColor Then
            ' Line colour is applied only in mm_ExPic mode. In other modes this branch changes
            ' nothing except the final redraw.
            If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                SetDrawStyle(Index, EnumDrawStyle.MM_LineColor)
                PicLineButton2.BackColor = ToColor(mObjectDraw.retColor(Index))
                PicLineButton2.BorderStyle = BorderStyle.None
                PicLineButton2.Refresh()
                F.LineColorIndex = Index
                Call SetFormatInfo(GetSelectedIndex, "線の色", F)
                DrawAutoShape(Nothing)
            End If
        ElseIf BrushSelect = EnumBrushSelect.mm_FontColor Then
            SetDrawStyle(Index, EnumDrawStyle.MM_FontColor)
            PicFontButton2.BackColor = ToColor(mObjectDraw.retColor(Index))
            PicFontButton2.Refresh()
            F.RectFontColorIndex = Index
            Call SetFormatInfo(GetSelectedIndex, "フォントの色", F)
            DrawAutoShape(Nothing)
        End If

        ' Redrawn for every branch, including when no branch matched.
        ReDrawObjectWithTextBox(True)

    End Sub

    ''' <summary>
    ''' Handles the "no colour" option. For fill, index −1 is stored and the button gets the plain
    ''' colour with a border. For line, the line colour is set to −1 and the line style to 5, and
    ''' the format change is sent as a null pen style (mm_PS_NULL) through PenStyle, not
    ''' LineColorIndex.
    ''' </summary>
    Private Sub lblNoBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNoBrush.Click

        Dim F As mCommentInfo.FormatInfo


        If GetUbound(SelectedObjectClass, 1) = -1 Then
            'オブジェクトが選択されていない場合何もしない
            Exit Sub
        End If

        lblNoBrush.BackColor = ToColor(PenSelectedColor)
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
        ' The font colour target has no branch here, so it only gets the closing and redraw steps.
        If BrushSelect = EnumBrushSelect.mm_BrushColor Then
            SetDrawStyle(-1, EnumDrawStyle.MM_BrushColor)
            PicBrushButton2.BackColor = System.Drawing.SystemColors.Control
            PicBrushButton2.BorderStyle = BorderStyle.FixedSingle
            PicBrushButton2.Refresh()
            F.BackColorIndex = -1
            Call SetFormatInfo(GetSelectedIndex, "塗りつぶしの色", F)
            DrawAutoShape(Nothing)
        ElseIf BrushSelect = EnumBrushSelect.mm_LineColor Then
            SetDrawStyle(-1, EnumDrawStyle.MM_LineColor)
            SetDrawStyle(5, EnumDrawStyle.MM_LineStyle)
            PicLineButton2.BackColor = System.Drawing.SystemColors.Control
            PicLineButton2.BorderStyle = BorderStyle.FixedSingle
            PicLineButton2.Refresh()
            F.PenStyle = cPenStyle.mm_PS_NULL
            Call SetFormatInfo(GetSelectedIndex, "線のスタイル", F)
            DrawAutoShape(Nothing)
        End If

        ReDrawObjectWithTextBox(True)
    End Sub

    ''' <summary>
    ''' A click on the brush panel's background closes it and clears the shown flag.
    ''' </summary>
    Private Sub PanelBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelBrush.Click
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
    End Sub
    '3'24以降のバージョンに付加
    Private Sub PicLineWeight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Closes the weight panel and unchecks the ToolStrip2 item looked up by the key "線の太さ".
        PanelLineWeight.Visible = False
        CType(ToolStrip2.Items("線の太さ"), ToolStripButton).Checked = False
    End Sub

    ''' <summary>
    ''' Hover highlight for the ten line-weight boxes, indices 0–9. It runs only with exactly one
    ''' selected object, and the box matching that object's LineWeightIndex keeps its colour.
    ''' </summary>
    Private Sub LineWeight_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Index As Integer
        Dim i As Integer

        Dim 描画対象オブジェクト As Object
        Dim oldColor As Integer

        Index = CType(sender, PictureBox).Tag

        If GetUbound(SelectedObjectClass, 1) = -1 Or GetUbound(SelectedObjectClass, 1) > 0 Then
            'オブジェクトが選択されていない場合、あるいは 複数選択中の場合、何もしない
            Exit Sub
        End If
        描画対象オブジェクト = GetSelectedObjectClass(GetSelectedIndex, 0)
        If 描画対象オブジェクト Is Nothing Then Exit Sub
        oldColor = 描画対象オブジェクト.LineWeightIndex
        For i = 0 To 9
            If i <> oldColor Then
                If i = Index Then
                    LineWeight(i).BackColor = ToColor(PenMouseMoveColor)
                Else
                    LineWeight(i).BackColor = System.Drawing.SystemColors.Control    '  選択不可状態に戻す
                End If
            End If
        Next i
    End Sub

    Private Sub PanelLineWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelLineWeight.Click
        Dim Frm As Panel
        Frm = CType(sender, Panel)
        Frm.Visible = False
    End Sub
    ''' <summary>
    ''' Moving over the panel background, between or outside the boxes, clears every hover highlight
    ''' except the box of the selected object's current weight.
    ''' </summary>
    Private Sub PanelLineWeight_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLineWeight.MouseMove
        Dim Button1 As Windows.Forms.MouseButtons
        Dim i As Integer

        Dim 描画対象オブジェクト As Object
        Dim oldColor As Integer

        Button1 = e.Button
        If GetUbound(SelectedObjectClass, 1) = -1 Or GetUbound(SelectedObjectClass, 1) > 0 Then
            'オブジェクトが選択されていない場合、あるいは 複数選択中の場合、何もしない
            Exit Sub
        End If
        描画対象オブジェクト = GetSelectedObjectClass(GetSelectedIndex, 0)
        If 描画対象オブジェクト Is Nothing Then Exit Sub
        oldColor = 描画対象オブジェクト.LineWeightIndex
        For i = 0 To 9
            If i <> oldColor Then
                LineWeight(i).BackColor = System.Drawing.SystemColors.Control    '  選択不可状態に戻す
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Same clearing for the pen-style panel. The object's stored pen style is first converted back
    ''' to a box index by GetSelectedPenStyleIndex.
    ''' </summary>
    Private Sub PanelPenStyle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPenStyle.MouseMove
        Dim i As Integer

        Dim 描画対象オブジェクト As Object
        Dim oldColor As Integer

        If GetUbound(SelectedObjectClass, 1) = -1 Or GetUbound(SelectedObjectClass, 1) > 0 Then
            'オブジェクトが選択されていない場合、あるいは 複数選択中の場合、何もしない
            Exit Sub
        End If
        描画対象オブジェクト = GetSelectedObjectClass(GetSelectedIndex, 0)
        If 描画対象オブジェクト Is Nothing Then Exit Sub
        oldColor = GetSelectedPenStyleIndex(描画対象オブジェクト.PenStyle)
        For i = 0 To GetUbound(PenStyle, 0)
            If i <> oldColor Then
                PenStyle(i).BackColor = System.Drawing.SystemColors.Control    '  選択不可状態に戻す
            End If
        Next i
    End Sub


End Class 'CommentInfo

End Namespace 'FreePhotomasterPro.NET
