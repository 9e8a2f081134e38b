' Implements the stepwise zoom and the mouse-press handling of the panorama picture box Pict. 拡大描画
' and 縮小描画 move the shared zoom step Index by one notch and rescale bW and bH into PictW and
' PictH. They then rebuild VScroll1, HScroll1 and PicCorner so that the image point under the
' mouse stays under the mouse, updating the form-level offsets (HScrollValue, VScrollvalue,
' PicLeft, PicTop and their Old copies). Pict_MouseDown routes a left press by the trimming and
' mode flags: continue a polygon or lasso, arm a move of a shown shape, start a new one with the
' active tool, pick an edge-trim icon, record an angle point, or pan. Angle correction runs in
' order: ShowStatusAngleMsg prompts, four clicks fill AnglePointF1 and AnglePointF2,
' ReShowfrmAngle opens frmAngle and may call DoRotate, and ResetAngleDraw discards the session.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Public Class frmPanoramaSave
    Inherits System.Windows.Forms.Form
#Region "ドラッグ＆ドロップ データオブジェクト判断ルーチン"

    ''' <summary>
    ''' Raises the zoom one step and rebuilds the view around it: computes the new size, derives
    ''' each scrollbar offset that keeps the image point under the mouse fixed, lays out VScroll1
    ''' before HScroll1 (the horizontal step size reads VScroll1's fresh range), then moves the
    ''' cursor onto the remapped point. On Error Resume Next makes any failing assignment be skipped
    ''' while the rest of the layout still runs.
    ''' </summary>
    Private Sub 拡大描画()

        Dim lngHScrollMaxvalue As Integer ' 水平スクロールの最大値
        Dim lngNewValueScroll As Integer   ' スクロールバーのスクロール値
        Dim sngWinPicBottom As Single
        Dim sngHMaxValue As Single
        Dim sngVMaxValue As Single
        Dim lngHScrollHeight As Integer
        Dim lngVScrollWidth As Integer
        Dim sngHScrollValueKeep As Single
        Dim sngVScrollValueKeep As Single
        Dim lngPicBottom As Integer
        Dim lngPicLeft As Integer
        Dim sngMouseMovingX As Single
        Dim sngMouseMovingY As Single
        Dim sngPositionX As Single
        Dim sngPositionY As Single
        Dim sngNewPositionX As Single
        Dim blnCursor As Boolean
        Dim rc As Long
        Dim sngScale As Single
        Dim lngNewWidth As Integer, lngNewHeight As Integer
        Dim sngPictureHScroll As Single
        Dim sngPictureVscroll As Single
        Dim sngMoveLocationX As Single
        Dim sngMoveLocationY As Single
        Dim sngChangeNewPositionX As Single
        Dim sngOrgPicLeft As Single
        Dim sngOrgPicTop As Single

        ' エラーが発生した場合はリジュームする
        On Error Resume Next
        '画像がPicture1よりも大きい場合にＨScrollとVScrollが表示される

        sngOrgPicLeft = PicLeft
        ' PicLeft and PicTop are copied before the layout below overwrites them, because the
        ' cursor remapping needs the old offsets to turn the mouse's client position back into an
        ' image position.
        sngOrgPicTop = PicTop

        ' Index is the zoom step shared with 縮小描画; positive steps enlarge, zero keeps scale 1 and
        ' negative steps shrink.
        Index = Index + 1

        If Index > 0 Then
            ' Positive steps compound (1 + ChangeSizeRate), the rest compound (1 -
            ' ChangeSizeRate): with ChangeSizeRate 0.1, Index 2 gives 1.21, Index 0 gives 1 and
            ' Index -2 gives 0.81; bW and bH are multiplied by it and rounded.
            sngScale = (1 + ChangeSizeRate) ^ Index
            lngNewWidth = CInt(bW * sngScale)
            lngNewHeight = CInt(bH * sngScale)
        Else
            sngScale = (1 - ChangeSizeRate) ^ (-Index)
            lngNewWidth = CInt(bW * sngScale)
            lngNewHeight = CInt(bH * sngScale)
        End If

        ' The limit is checked only after the size is computed, but no shared value besides Index
        ' has changed yet, so stepping Index back and leaving keeps the view exactly as it was.
        If Index > Nmax Then
            Index = Index - 1
            Exit Sub
        End If

        ' The corner patch is hidden while the bars move and is shown again at the end only when
        ' both bars end up visible.
        PicCorner.Visible = False

        '拡大するので、縮尺は新しいサイズ／旧サイズではなく、新しいサイズ／１つ前のサイズ
        '旧サイズは、PictW、PictHなので、ここの縮尺は新しいサイズ／PictW、PictH
        If PictW > 0 Then
            ' The ratio is between consecutive sizes, not to the base size: PictW 1000 growing to
            ' 1100 gives 1.1, which then scales the old scroll offsets and the mouse's image
            ' position. A PictW of 0 falls back to 1 so nothing is divided by zero.
            sngMoveLocationX = lngNewWidth / PictW
        Else
            sngMoveLocationX = 1
        End If
        ' PictW and PictH may be replaced only after the ratio above has read the previous width.
        PictW = lngNewWidth
        PictH = lngNewHeight

        ' マウスの位置を取得
        sngMouseMovingX = Pict.PointToClient(Windows.Forms.Cursor.Position).X
        sngMouseMovingY = Pict.PointToClient(Windows.Forms.Cursor.Position).Y
        blnCursor = True

        ' With the pointer outside Pict the zoom is anchored on the picture box centre instead,
        ' and blnCursor keeps the pointer from being moved at the end.
        If Pict.ClientRectangle.Contains(CInt(sngMouseMovingX), CInt(sngMouseMovingY)) = False Then
            ' Pict内にカーソルが無い場合は、カーソル表示しない
            sngMouseMovingX = Pict.ClientRectangle.Width / 2
            sngMouseMovingY = Pict.ClientRectangle.Height / 2
            blnCursor = False
        End If

        If PictW > MaxPictW Then
            ' Keeps the image point under the mouse fixed: new offset = (old offset + mouse) ×
            ' ratio − mouse; HScrollValue 200, mouse X 300 and ratio 1.1 give 500 × 1.1 − 300 =
            ' 250.
            sngPositionX = HScrollValue + sngMouseMovingX
            sngPositionX = sngPositionX * sngMoveLocationX - sngMouseMovingX
            ' Only the lower bound can be applied here; the upper bound HMaxValue is known only
            ' after the bar's Maximum is set below.
            If sngPositionX < 0 Then
                sngPositionX = 0
            End If
            sngHScrollValueKeep = HScrollValue * sngMoveLocationX
            ' Both bar thicknesses are decided before either bar is placed, so VScroll1 can be
            ' shortened by HScroll1's height and HScroll1 by VScroll1's width; a zero means that
            ' bar will not be shown.
            lngHScrollHeight = HScroll1.Height
        Else
            sngPositionX = 0
            sngHScrollValueKeep = HScrollValue * sngMoveLocationX
            lngHScrollHeight = 0
        End If

        If PictH > MaxPictH Then
            sngPositionY = VScrollvalue + sngMouseMovingY
            ' The width ratio is reused vertically because width and height are scaled by the same
            ' sngScale and differ only by rounding.
            sngPositionY = sngPositionY * sngMoveLocationX - sngMouseMovingY
            If sngPositionY < 0 Then
                sngPositionY = 0
            End If
            sngVScrollValueKeep = VScrollvalue * sngMoveLocationX
            lngVScrollWidth = VScroll1.Width
        Else
            sngPositionY = 0
            sngVScrollValueKeep = VScrollvalue * sngMoveLocationX
            lngVScrollWidth = 0
        End If

        ' FlagScroll stays True over the whole span in which the bars' Value, Maximum and
        ' visibility are rewritten, and is cleared before the cursor is moved.
        FlagScroll = True

        With VScroll1
            .Visible = False
        End With

        If PictH > MaxPictH Then ' 拡大時に垂直スクロールが必要
            With VScroll1
                ' Value is zeroed before Maximum changes so it never lies outside the new range
                ' while the bar is rebuilt.
                .Value = 0
                PicTop = 0
                PicHeight = MaxPictH
                ' The bar runs down the right edge of the MaxPictW by MaxPictH view, ending above
                ' the horizontal bar when that one will also be shown.
                .SetBounds(MaxPictW - .Width, 0, .Width, MaxPictH - lngHScrollHeight)
                ' VScroll1を前面に移動する
                .BringToFront()
                ' A scrollbar's Value can reach only Maximum − LargeChange + 1, so adding
                ' LargeChange − 1 makes the reachable range exactly the hidden height: PictH 1200,
                ' MaxPictH 600 and a 17-pixel HScroll1 give VMaxValue 1200 − 583 = 617.
                .Maximum = PictH - (MaxPictH - lngHScrollHeight) + .LargeChange - 1
                ' スクロールの範囲の最大値を設定後、Value をリセットする
                VMaxValue = .Maximum - .LargeChange + 1
                ' Clamping at VMaxValue keeps the image bottom at the view bottom; the anchor
                ' point then no longer stays under the mouse, which the cursor remapping below
                ' takes into account.
                If sngPositionY > VMaxValue Then
                    sngPositionY = VMaxValue
                End If
                .Value = CInt(sngPositionY)
                ' ドラッグ＆ドロップ時のTrimRectは1つ前のサムネイルに対する相対位置に維持する
                OldVScrollValue = sngVScrollValueKeep
                ' VScrollvalue still holds the old offset here: mouse − old PicTop + old offset is
                ' the image row under the mouse, times the ratio is that row at the new size,
                ' minus the new offset is where it now appears. Without clamping and with an old
                ' PicTop of 0 this equals the original mouse Y.
                sngMouseMovingY = (sngMouseMovingY - sngOrgPicTop + VScrollvalue) * sngMoveLocationX - sngPositionY

                ' The shared offset is updated only after the remapping above has used its old
                ' value.
                VScrollvalue = sngPositionY
                .Visible = True
                .Refresh()
            End With

        Else
            With VScroll1
                .Visible = False
                .Value = 0
                ' A hidden bar gets a fixed reachable range of 500 rather than 0, so the
                ' horizontal SmallChange computation below divides by 500 instead of falling back
                ' to its default.
                .Maximum = 500 + .LargeChange - 1
                '画面の中心位置にする
                PicTop = CInt((MaxPictH - PictH) / 2)
                PicHeight = PictH
                ' Without a vertical bar the picture is centred, e.g. MaxPictH 600 and PictH 400
                ' give PicTop 100, so the remapped row adds the new PicTop instead of subtracting
                ' a scroll offset.
                sngMouseMovingY = (sngMouseMovingY - sngOrgPicTop + VScrollvalue) * sngMoveLocationX + PicTop
                VScrollvalue = 0
                OldVScrollValue = sngVScrollValueKeep
            End With
        End If
        With HScroll1
            .Visible = False
        End With


        If PictW > MaxPictW Then ' 拡大時に水平スクロールが必要
            With HScroll1
                .Value = 0
                PicLeft = 0
                PicWidth = MaxPictW
                .SetBounds(0, MaxPictH - .Height, MaxPictW - lngVScrollWidth, .Height)
                ' HScroll1 を前面に移動する
                .BringToFront()
                ' Same range rule as the vertical bar, using the visible width MaxPictW less
                ' VScroll1's width when that bar is shown.
                .Maximum = PictW - (MaxPictW - lngVScrollWidth) + .LargeChange - 1

                If VScroll1.Maximum - VScroll1.LargeChange + 1 <> 0 Then
                    ' The horizontal arrow step is scaled so one step covers the same fraction of
                    ' its range as VScroll1's step: SmallChange 10, horizontal range 1000 and
                    ' vertical range 500 give 20; results below 1 become 1.
                    lngHScrollMaxvalue = CInt(Int((VScroll1.SmallChange * (.Maximum - .LargeChange + 1)) / (VScroll1.Maximum - VScroll1.LargeChange + 1)))
                    If lngHScrollMaxvalue < 1 Then lngHScrollMaxvalue = 1 'エラーでた場合、デフォルト値
                Else
                    ' A zero vertical range would divide by zero, so a fixed step of 80 is used
                    ' instead.
                    lngHScrollMaxvalue = 80
                End If
                .SmallChange = lngHScrollMaxvalue
                ' スクロールの範囲の最大値を設定後、Value をリセットする
                HMaxValue = .Maximum - .LargeChange + 1
                If sngPositionX > HMaxValue Then
                    sngPositionX = HMaxValue
                End If
                .Value = CInt(sngPositionX)
                ' ドラッグ＆ドロップ時のTrimRectは1つ前のサムネイルに対する相対位置に維持する
                sngMouseMovingX = (sngMouseMovingX - sngOrgPicLeft + HScrollValue) * sngMoveLocationX - sngPositionX
                OldHScrollValue = sngHScrollValueKeep
                ' HScrollValue is replaced only after sngMouseMovingX has been remapped with the
                ' old offset, matching the vertical order.
                HScrollValue = sngPositionX
                .Visible = True
                .Refresh()
            End With


        Else
            With HScroll1
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                '画面の中心位置にする
                PicLeft = CInt((MaxPictW - PictW) / 2)
                PicWidth = PictW

                ' Centred case: MaxPictW 800 and PictW 600 give PicLeft 100, and the remapped
                ' column adds that offset.
                sngMouseMovingX = (sngMouseMovingX - sngOrgPicLeft + HScrollValue) * sngMoveLocationX + PicLeft
                HScrollValue = 0
                OldHScrollValue = sngHScrollValueKeep
            End With
        End If

        ' FlagScroll is cleared before SetCursor, so the pointer is moved only after the scroll
        ' rebuild is complete.
        FlagScroll = False
        If blnCursor = True Then
            ' SetCursor receives the remapped Pict client point and is called only when the
            ' pointer really was inside Pict.
            SetCursor(CInt(sngMouseMovingX), CInt(sngMouseMovingY))
        End If
        ' 次に PictureBox2 に両スクロールバーが隠す隅部を
        ' カバーするように PictureBox2 の配置を決定する。
        If HScroll1.Visible = True And VScroll1.Visible = True Then
            ' The corner square sits where the bars meet: its left is HScroll1's right end
            ' (MaxPictW − VScroll1 width), its top VScroll1's bottom end (MaxPictH − HScroll1
            ' height), with one bar's width and the other's height.
            With PicCorner
                .SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + _
                           VScroll1.Height, VScroll1.Width, HScroll1.Height)
                ' PictureBox2 を前面に移動する
                .BringToFront()
                ' 移動を終えたことで完成した隅を見せる。
                .Visible = True
            End With
        End If
        Pict.Refresh()
        ' These final assignments replace the values taken from the Keep variables above, so after
        ' the call OldVScrollValue and OldHScrollValue equal the new offsets.
        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue
    End Sub

    ''' <summary>
    ''' Lowers the zoom one step, or with blnAllShow True jumps to the lowest steps so the whole
    ''' picture fits, then follows the same layout as 拡大描画. In blnAllShow mode the scroll offsets
    ''' are still anchored on the mouse, but the cursor is neither remapped nor moved.
    ''' </summary>
    Private Sub 縮小描画(ByVal blnAllShow As Boolean)

        Dim lngHScrollMaxvalue As Integer ' 水平スクロールの最大値
        Dim lngNewValueScroll As Integer   ' スクロールバーのスクロール値
        Dim sngWinPicBottom As Single
        Dim sngHMaxValue As Single
        Dim sngVMaxValue As Single
        Dim lngHScrollHeight As Integer
        Dim lngVScrollWidth As Integer
        Dim sngHScrollValueKeep As Single
        Dim sngVScrollValueKeep As Single
        Dim lngPicBottom As Integer
        Dim lngPicLeft As Integer
        Dim sngMouseMovingX As Single
        Dim sngMouseMovingY As Single
        Dim sngPositionX As Single
        Dim sngPositionY As Single
        Dim sngNewPositionX As Single
        Dim blnCursor As Boolean
        Dim rc As Long
        Dim sngScale As Single
        Dim lngNewWidth As Integer, lngNewHeight As Integer
        Dim sngPictureHScroll As Single
        Dim sngPictureVscroll As Single
        Dim sngMoveLocationX As Single
        Dim sngMoveLocationY As Single
        Dim sngChangeNewPositionX As Single
        Dim sngOrgPicLeft As Single
        Dim sngOrgPicTop As Single

        ' エラーが発生した場合はリジュームする
        On Error Resume Next
        '画像がPicture1よりも大きい場合にＨScrollとVScrollが表示される

        sngOrgPicLeft = PicLeft
        sngOrgPicTop = PicTop

        If blnAllShow = False Then

            ' Decrementing first and undoing below mirrors 拡大描画, with −Nmin as the lowest accepted
            ' step.
            Index = Index - 1

            If Index < 0 Then
                ' Same compounding rule as 拡大描画: Index -3 with ChangeSizeRate 0.1 gives 0.9^3 =
                ' 0.729.
                sngScale = (1 - ChangeSizeRate) ^ (-Index)
                lngNewWidth = CInt(bW * sngScale)
                lngNewHeight = CInt(bH * sngScale)

            Else
                sngScale = (1 + ChangeSizeRate) ^ Index
                lngNewWidth = CInt(bW * sngScale)
                lngNewHeight = CInt(bH * sngScale)
            End If

            ' A step below −Nmin is rejected before any other shared value changes.
            If Index < -1 * Nmin Then
                Index = Index + 1
                Exit Sub
            End If
        Else
            ' Fit-to-view first tries one step above the minimum: Nmin 5 and ChangeSizeRate 0.1
            ' give Index -4 and scale 0.6561, so a bW of 2000 becomes 1312.
            Index = -1 * Nmin + 1
            sngScale = (1 - ChangeSizeRate) ^ (-Index)
            lngNewWidth = CInt(bW * sngScale)
            lngNewHeight = CInt(bH * sngScale)
            ' If that size still exceeds the view in either direction the minimum step −Nmin is
            ' taken (0.59049, giving 1181 in the example); the result is not checked again.
            If lngNewWidth > MaxPictW Or lngNewHeight > MaxPictH Then
                Index = -1 * Nmin
                sngScale = (1 - ChangeSizeRate) ^ (-Index)
                lngNewWidth = CInt(bW * sngScale)
                lngNewHeight = CInt(bH * sngScale)
            End If
        End If

        PicCorner.Visible = False

        '縮小なので、縮尺は新しいサイズ／PictW、PictHとなる
        If PictW > 0 Then
            ' Here the ratio is below 1: PictW 1000 shrinking to 900 gives 0.9, and the offsets
            ' and the anchor point shrink with it.
            sngMoveLocationX = lngNewWidth / PictW
        Else
            sngMoveLocationX = 1
        End If
        PictW = lngNewWidth
        PictH = lngNewHeight

        ' マウスの位置を取得
        sngMouseMovingX = Pict.PointToClient(Windows.Forms.Cursor.Position).X
        sngMouseMovingY = Pict.PointToClient(Windows.Forms.Cursor.Position).Y
        blnCursor = True

        If Pict.ClientRectangle.Contains(CInt(sngMouseMovingX), CInt(sngMouseMovingY)) = False Then
            ' Pict内にカーソルが無い場合は、カーソル表示しない
            sngMouseMovingX = Pict.ClientRectangle.Width / 2
            sngMouseMovingY = Pict.ClientRectangle.Height / 2
            blnCursor = False
        End If

        If PictW > MaxPictW Then
            ' Same anchoring as 拡大描画: HScrollValue 200, mouse 300 and ratio 0.9 give 500 × 0.9 −
            ' 300 = 150.
            sngPositionX = HScrollValue + sngMouseMovingX
            sngPositionX = sngPositionX * sngMoveLocationX - sngMouseMovingX
            sngHScrollValueKeep = HScrollValue * sngMoveLocationX
            If sngPositionX < 0 Then
                sngPositionX = 0
                sngHScrollValueKeep = HScrollValue * sngMoveLocationX
            End If
            lngHScrollHeight = HScroll1.Height
        Else
            sngPositionX = 0
            sngHScrollValueKeep = HScrollValue * sngMoveLocationX
            lngHScrollHeight = 0
        End If

        If PictH > MaxPictH Then
            sngPositionY = VScrollvalue + sngMouseMovingY
            sngPositionY = sngPositionY * sngMoveLocationX - sngMouseMovingY
            sngVScrollValueKeep = VScrollvalue * sngMoveLocationX
            If sngPositionY < 0 Then
                sngPositionY = 0
                sngVScrollValueKeep = VScrollvalue * sngMoveLocationX
            End If
            lngVScrollWidth = VScroll1.Width
        Else
            sngPositionY = 0
            sngVScrollValueKeep = VScrollvalue * sngMoveLocationX
            lngVScrollWidth = 0
        End If

        FlagScroll = True

        With VScroll1
            .Visible = False
        End With

        If PictH > MaxPictH Then ' 縮小時に垂直スクロールが必要
            With VScroll1
                .Value = 0
                .SetBounds(MaxPictW - .Width, 0, .Width, MaxPictH - lngHScrollHeight)
                ' VScroll1を前面に移動する
                .BringToFront()
                PicTop = 0
                PicHeight = MaxPictH
                .Maximum = PictH - (MaxPictH - lngHScrollHeight) + .LargeChange - 1
                ' スクロールの範囲の最大値を設定後、Value をリセットする
                VMaxValue = .Maximum - .LargeChange + 1
                If sngPositionY > VMaxValue Then
                    sngPositionY = VMaxValue
                End If
                .Value = CInt(sngPositionY)
                ' ドラッグ＆ドロップ時のTrimRectは1つ前のサムネイルに対する相対位置に維持する
                OldVScrollValue = sngVScrollValueKeep
                ' In fit-to-view mode the remapping is skipped because the cursor is not moved at
                ' the end.
                If blnAllShow = False Then
                    sngMouseMovingY = (sngMouseMovingY - sngOrgPicTop + VScrollvalue) * sngMoveLocationX - sngPositionY
                End If
                VScrollvalue = sngPositionY
                .Visible = True
                .Refresh()
            End With
        Else
            With VScroll1
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                '画面の中心位置にする
                PicTop = CInt((MaxPictH - PictH) / 2)
                PicHeight = PictH
                If blnAllShow = False Then
                    sngMouseMovingY = (sngMouseMovingY - sngOrgPicTop + VScrollvalue) * sngMoveLocationX + PicTop
                End If
                VScrollvalue = 0
                OldVScrollValue = sngVScrollValueKeep
            End With
        End If
        With HScroll1
            ' Value is zeroed before the bar is hidden, so a hidden bar keeps no stale offset.
            .Value = 0
            .Visible = False
        End With
        If PictW > MaxPictW Then ' 縮小時に水平スクロールが必要
            With HScroll1
                .Value = 0
                .SetBounds(0, MaxPictH - .Height, MaxPictW - lngVScrollWidth, .Height)
                ' HScroll1 を前面に移動する
                .BringToFront()
                PicLeft = 0
                PicWidth = MaxPictW
                .Maximum = PictW - (MaxPictW - lngVScrollWidth) + .LargeChange - 1
                ' Same proportional step as in 拡大描画, based on the VScroll1 range set just above.
                If VScroll1.Maximum - VScroll1.LargeChange + 1 <> 0 Then
                    lngHScrollMaxvalue = CInt(Int((VScroll1.SmallChange * (.Maximum - .LargeChange + 1)) / (VScroll1.Maximum - VScroll1.LargeChange + 1)))
                    If lngHScrollMaxvalue < 1 Then lngHScrollMaxvalue = 1 'エラーでた場合、デフォルト値
                Else
                    lngHScrollMaxvalue = 80
                End If
                .SmallChange = lngHScrollMaxvalue
                ' スクロールの範囲の最大値を設定後、Value をリセットする
                HMaxValue = .Maximum - .LargeChange + 1
                If sngPositionX > HMaxValue Then
                    sngPositionX = HMaxValue
                End If
                .Value = CInt(sngPositionX)
                ' ドラッグ＆ドロップ時のTrimRectは1つ前のサムネイルに対する相対位置に維持する
                OldHScrollValue = sngHScrollValueKeep
                If blnAllShow = False Then
                    sngMouseMovingX = (sngMouseMovingX - sngOrgPicLeft + HScrollValue) * sngMoveLocationX - sngPositionX
                End If
                HScrollValue = sngPositionX
                .Visible = True
                .Refresh()
            End With


        Else
            With HScroll1
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                '画面の中心位置にする
                PicLeft = CInt((MaxPictW - PictW) / 2)
                PicWidth = PictW
                If blnAllShow = False Then
                    sngMouseMovingX = (sngMouseMovingX - sngOrgPicLeft + HScrollValue) * sngMoveLocationX + PicLeft
                End If
                HScrollValue = 0
                OldHScrollValue = sngHScrollValueKeep
            End With
        End If

        FlagScroll = False

        'ビジブル設定は　描画処理を行った後に
        ' 次に PictureBox2 に両スクロールバーが隠す隅部を
        ' カバーするように PictureBox2 の配置を決定する。
        If HScroll1.Visible = True And VScroll1.Visible = True Then
            With PicCorner
                .SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + _
                           VScroll1.Height, VScroll1.Width, HScroll1.Height)
                ' PictureBox2 を前面に移動する
                .BringToFront()
                ' 移動を終えたことで完成した隅を見せる。
                .Visible = True
            End With
        End If
        ' The pointer is moved only for a stepwise zoom and only when it was inside Pict.
        If blnAllShow = False Then
            If blnCursor = True Then
                SetCursor(CInt(sngMouseMovingX), CInt(sngMouseMovingY))
            End If
        End If
        Pict.Refresh()
        ' As in 拡大描画, these final assignments leave the Old offsets equal to the new ones.
        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue
    End Sub
    ''' <summary>
    ''' Discards any polygon trimming and prepares an empty cPolygon for the next one: the shown
    ''' flag is cleared, the cursor becomes a cross, no vertex is selected (index −1) and
    ''' whole-polygon moving is the default mode. Pict_MouseDown calls it when a press lands away
    ''' from the current polygon.
    ''' </summary>
    Private Sub InitDrawPolygonClass()

        Pict.Refresh()
        m_TrimPolygon = Nothing
        NewDrawClass = Nothing
        FlagTrimPolygonShown = False
        Pict.Cursor = System.Windows.Forms.Cursors.Cross ' vbCrossHair
        m_PolygonIndex = -1
        m_DrawingPolygonNum = 0
        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
        NewDrawClass = New cPolygon
        With NewDrawClass
            ' Every new cPolygon starts with the same line weight index, colour index and dotted
            ' pen style.
            .LineWeightIndex = 3
            .LineColorIndex = 0
            .PenStyle = cPenStyle.mm_PS_DOT
        End With
    End Sub

    ''' <summary>
    ''' Empties the first status strip item and sets its colour to red, so the next message written
    ''' there appears in red; Refresh repaints it at once.
    ''' </summary>
    Private Sub ClearStatusBar()
        With StatusStrip1
            .Items(0).ForeColor = Color.Red
            .Items(0).Text = String.Empty
            .Refresh()
        End With
    End Sub
    ''' <summary>
    ''' frmAngle is closed only while m_frmAngleLoad reports it loaded.
    ''' </summary>
    Private Sub ClosefrmAngle()
        If m_frmAngleLoad = True Then
            frmAngle.Close()
        End If
    End Sub
    ''' <summary>
    ''' Prompts the next angle click, and only while emFlagAngleMode is on. The state is read from
    ''' the two arrays' upper bounds, −1 meaning no point: (−1,−1) first point of the reference
    ''' line, (0,−1) its second point, (1,−1) first point of the rotated line, (1,0) its second
    ''' point; any other pair clears the bar.
    ''' </summary>
    Public Sub ShowStatusAngleMsg()
        If emFlagAngleMode = True Then
            Call ClearStatusBar()
            If GetUbound(AnglePointF1, 0) = -1 And GetUbound(AnglePointF2, 0) = -1 Then
                StatusStrip1.Items(0).Text = Space(3) & "まず、基準線の2点をマウス指示してください。まず1点目を指示して下さい。"
            ElseIf GetUbound(AnglePointF1, 0) = 0 And GetUbound(AnglePointF2, 0) = -1 Then
                StatusStrip1.Items(0).Text = Space(3) & "次に、2点目を指示して下さい。"
            ElseIf GetUbound(AnglePointF1, 0) = 1 And GetUbound(AnglePointF2, 0) = -1 Then
                StatusStrip1.Items(0).Text = Space(3) & "次に、回転後の基準線の2点をマウス指示して指示して下さい。まず1点目を指示して下さい。"
            ElseIf GetUbound(AnglePointF1, 0) = 1 And GetUbound(AnglePointF2, 0) = 0 Then
                StatusStrip1.Items(0).Text = Space(3) & "次に、2点目を指示して下さい。"
            Else
                Call ClearStatusBar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Leaves angle correction: closes the dialog, drops both point arrays so the next session
    ''' begins at the first prompt, and clears the mode flag.
    ''' </summary>
    Private Sub ResetAngleDraw()
        Call ClosefrmAngle()
        AnglePointF1 = Nothing
        AnglePointF2 = Nothing
        emFlagAngleMode = False
    End Sub
    ''' <summary>
    ''' Called after the fourth angle click: derives a start angle from the reference line
    ''' AnglePointF1 and the rotated line AnglePointF2 through kaiten, negated, shows frmAngle
    ''' modally with it, and rotates when m_ReturnDialog is OK.
    ''' </summary>
    Private Sub ReShowfrmAngle()

        Dim sngStartAngle As Single
        If m_frmAngleLoad = True Then
            sngStartAngle = kaiten(AnglePointF1(0), AnglePointF1(1), AnglePointF2(0), AnglePointF2(1)) * -1
            ' Folds the angle toward −180..180: 270 becomes −90 and −200 becomes 160; exactly 180
            ' becomes −180 and exactly −180 becomes 180.
            If sngStartAngle >= 180 And sngStartAngle <= 360 Then
                sngStartAngle = sngStartAngle - 360
            ElseIf sngStartAngle >= -360 And sngStartAngle <= -180 Then
                sngStartAngle = sngStartAngle + 360
            End If
            frmAngle.SetAngle(sngStartAngle)
            ' ShowDialog blocks until frmAngle closes; the outcome is then read from
            ' m_ReturnDialog, not from ShowDialog's return value.
            frmAngle.ShowDialog(Me)
        End If
        ' Angle mode ends whether or not the dialog was shown, so the next press in Pict is no
        ' longer taken as an angle point.
        emFlagAngleMode = False
        Call ShowStatusAngleMsg()
        If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
            ' DoEvents processes queued window messages after the dialog closes, before DoRotate
            ' runs.
            Application.DoEvents()
            Call DoRotate()
        ElseIf m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
            emFlagAngleMode = False
            Call ShowStatusAngleMsg()
        End If
        Pict.Refresh()
        Me.Select()
    End Sub

    ''' <summary>
    ''' A double click delivers its presses to Pict_MouseDown first, so the vertices from those
    ''' presses are already added when TrimPolygonEnd closes the polygon.
    ''' </summary>
    Private Sub Pict_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pict.DoubleClick
        If FlagTrimPolygonDraw = True Then
            Call TrimPolygonEnd()
        End If
    End Sub

    ''' <summary>
    ''' Routes a press in Pict by button and by the trimming and mode flags. A left press continues
    ''' a polygon or lasso, arms a move of a shown rectangle, polygon or lasso, picks an edge-trim
    ''' icon, records an angle point, starts a new shape with the active tool, or else starts
    ''' panning. A right press only decides the context menu or clears the trimming.
    ''' </summary>
    Private Sub Pict_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseDown

        Dim sngX As Single
        Dim sngY As Single
        Dim tempRectEx As RECTEx
        Dim rc As Integer
        Dim sngLeft As Single
        Dim sngRight As Single
        Dim sngTop As Single
        Dim sngBottom As Single
        Dim ptX As Single
        Dim ptY As Single
        Dim ptOrg As Vector2f
        Dim sngEndX As Single
        Dim sngEndY As Single


        sngX = e.X

        sngY = e.Y
        FlagEdgeTrimMove = False

        ' Modifier keys are read at press time and kept in both m_KeyValues and emKeyValues, and
        ' the press point in m_MouseDownX/Y, for the later mouse handling.
        m_KeyValues = Control.ModifierKeys ' 修飾キーの状態を確保する
        emKeyValues = m_KeyValues ' 修飾キーの状態を確保する（標準モジュールにあるプロジェクトワイド変数にも代入する。）
        m_MouseDownX = sngX
        m_MouseDownY = sngY

        Select Case e.Button

            Case Windows.Forms.MouseButtons.Left   '左クリック
                OldX = sngX
                OldY = sngY

                ' Continuing a shape needs a polygon or lasso tool on, drawing already begun and
                ' m_PolygonIndex not −1; every other left press goes through the reset branch
                ' below.
                If (FlagTrimPolygonDrawStart = True Or FlagTrimLassoDrawStart = True) And (FlagTrimPolygonDraw = True Or FlagTrimLassoDraw = True) And m_PolygonIndex > -1 Then
                    ' 多角形トリミングの描画中の場合
                    If NewDrawClass IsNot Nothing Then
                        If NewDrawClass.NumPoint >= 1 Then
                            ' The last vertex is stored in image coordinates and is converted with
                            ' GetX and GetY into the click's coordinate space before AngleByStep
                            ' is applied with Shift held.
                            ptOrg = CType(NewDrawClass.Point(NewDrawClass.NumPoint - 1), Vector2f)
                            ptX = GetX(ptOrg.x)
                            ptY = GetY(ptOrg.y)
                            If (m_KeyValues And Windows.Forms.Keys.Shift) = Windows.Forms.Keys.Shift Then
                                '修飾キー（shift)が押されている時の処理
                                AngleByStep(ptX, ptY, sngX, sngY)
                            End If
                        End If
                    End If
                    ' The press is recorded in m_AddPolygonPoint, then DrawPolygonBorderLine
                    ' receives it with the modifier keys and the negated scroll offsets.
                    m_AddPolygonPoint.x = sngX
                    m_AddPolygonPoint.y = sngY
                    Call DrawPolygonBorderLine(Pict, m_KeyValues, sngX, sngY,
                                                 -HScrollValue, -VScrollvalue)

                Else
                    ' All draw, move and move-ready flags are cleared first, so only the branch
                    ' below matching the current shape re-arms one of them.
                    FlagTrimDraw = False
                    FlagTrimMove = False
                    FlagTrimMoveReady = False
                    FlagTrimPolygonDraw = False
                    FlagTrimPolygonMove = False
                    FlagTrimPolygonMoveReady = False
                    FlagTrimLassoDraw = False
                    FlagTrimLassoMove = False
                    FlagTrimLassoMoveReady = False
                    If FlagTrimShown = True Then
                        ' トリミング領域を既に描いている時
                        If TrimRectHandlePos = EnumRectHandlePos.mm_None Then
                            ' A press away from every rectangle handle discards the rectangle; a
                            ' press on a handle stops Timer2 and arms a move instead.
                            Timer2.Enabled = False
                            SetRectEmpty(m_TrimRect)
                            FlagTrimShown = False
                            CType(sender, System.Windows.Forms.PictureBox).Refresh()
                        Else
                            Timer2.Enabled = False
                            FlagTrimMoveReady = True
                        End If
                        ' The selected outline is redrawn in both cases with a new Graphics from
                        ' the sender.
                        TrimDrawSelectedLine(CType(sender, System.Windows.Forms.PictureBox).CreateGraphics)

                        ' With the rectangle tool still on, the press also starts a new rectangle;
                        ' otherwise nothing more happens for this press.
                        If FlagTrimDrawStart = True Then
                            FlagTrimDraw = True
                            Exit Sub
                        End If

                    Else
                        If FlagTrimPolygonShown = True Then
                            ' トリミング領域を（多角形トリミング）を既に描いている時
                            If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
                                ' In whole-polygon mode a press off the handles resets the polygon
                                ' through InitDrawPolygonClass, while a press on one arms a move
                                ' and ends the handler.
                                If TrimPolygonHandlePos = EnumRectHandlePos.mm_None Then
                                    Timer2.Enabled = False
                                    Call InitDrawPolygonClass()
                                Else
                                    Timer2.Enabled = False
                                    FlagTrimPolygonMoveReady = True
                                    CType(sender, System.Windows.Forms.PictureBox).Refresh()
                                    Exit Sub
                                End If
                            ElseIf m_PolygonMove = EnumPolygonMoveMode.mm_MoveOnePoint Then
                                ' In single-vertex mode the polygon is kept when the press is
                                ' inside it or m_PolygonIndex names a vertex; only a press outside
                                ' with no vertex selected resets it.
                                If TrimPolygonHandlePos <> EnumRectHandlePos.mm_InRect And m_PolygonIndex = -1 Then
                                    Timer2.Enabled = False
                                    Call InitDrawPolygonClass()
                                Else
                                    Timer2.Enabled = False
                                    FlagTrimPolygonMoveReady = True
                                    CType(sender, System.Windows.Forms.PictureBox).Refresh()
                                    Exit Sub
                                End If
                            End If


                            ' With the polygon tool still on, this press becomes the first point
                            ' of a new polygon; AngleByStep applies only when the fresh cPolygon
                            ' already holds a point.
                            If FlagTrimPolygonDrawStart = True Then
                                If NewDrawClass IsNot Nothing Then
                                    If NewDrawClass.NumPoint >= 1 Then
                                        ptOrg = CType(NewDrawClass.Point(NewDrawClass.NumPoint - 1), Vector2f)
                                        ptX = GetX(ptOrg.x)
                                        ptY = GetY(ptOrg.y)
                                        If (m_KeyValues And Windows.Forms.Keys.Shift) = Windows.Forms.Keys.Shift Then
                                            '修飾キー（shift)が押されている時の処理
                                            AngleByStep(ptX, ptY, sngX, sngY)
                                        End If
                                    End If
                                End If
                                m_AddPolygonPoint.x = sngX
                                m_AddPolygonPoint.y = sngY
                                FlagTrimPolygonDraw = True
                                Pict.Refresh()
                            End If


                            CType(sender, System.Windows.Forms.PictureBox).Refresh()
                            Exit Sub

                        ElseIf FlagTrimLassoShown = True Then
                            ' トリミング領域を（投げ縄）を既に描いている時
                            If TrimPolygonHandlePos = EnumRectHandlePos.mm_None Then
                                Timer2.Enabled = False
                                ' A click outside drops the lasso; with the tool still on, a new
                                ' one starts here.
                                Dim blnLassoTool As Boolean = FlagTrimLassoDrawStart
                                ' FlagTrimLassoDrawStart is copied before SetTrimLassoEmpty, and
                                ' the copy, not the flag, decides whether StartLassoDraw restarts
                                ' the tool.
                                Call SetTrimLassoEmpty()
                                If blnLassoTool Then
                                    Call StartLassoDraw()
                                    投げ縄ToolStripButton1.Checked = True
                                End If
                            Else
                                Timer2.Enabled = False
                                FlagTrimLassoMoveReady = True
                                CType(sender, System.Windows.Forms.PictureBox).Refresh()
                                Exit Sub
                            End If
                            ' With the tool on, the new lasso starts at this press under a pen
                            ' cursor made from m_PencurPtr.
                            If FlagTrimLassoDrawStart = True Then
                                m_PenCursor = CreatePenCursor(m_PencurPtr)
                                m_AddPolygonPoint.x = sngX
                                m_AddPolygonPoint.y = sngY
                                FlagTrimLassoDraw = True
                            End If

                            CType(sender, System.Windows.Forms.PictureBox).Refresh()
                            Exit Sub

                        ElseIf emFlagEdgeTrimMode = True Then

                            '縁トリミングの場合
                            emEdgeTrimKind = IsEdgeTrimIconSelected(sngX, sngY)
                            ' The press point is stored again next to the icon choice
                            ' emEdgeTrimKind derived from it.
                            m_MouseDownX = sngX
                            m_MouseDownY = sngY
                            CType(sender, System.Windows.Forms.PictureBox).Refresh()
                            Exit Sub

                        ElseIf emFlagAngleMode = True Then
                            '角度補正の場合
                            If GetUbound(AnglePointF1, 0) = -1 And GetUbound(AnglePointF2, 0) = -1 Then
                                ' The four angle clicks fill two two-element arrays in order;
                                ' ReDim Preserve grows each array by one slot and keeps the point
                                ' already stored.
                                ReDim Preserve AnglePointF1(0)
                                AnglePointF1(0).X = sngX
                                AnglePointF1(0).Y = sngY
                                Pict.Refresh()
                                Call ShowStatusAngleMsg()
                            ElseIf GetUbound(AnglePointF1, 0) = 0 And GetUbound(AnglePointF2, 0) = -1 Then
                                ptX = AnglePointF1(0).X
                                ptY = AnglePointF1(0).Y
                                sngEndX = e.X
                                sngEndY = e.Y


                                ' With Shift held, AngleByStep is applied to the second point of
                                ' each line with the first point as origin.
                                If (m_KeyValues And Windows.Forms.Keys.Shift) = Windows.Forms.Keys.Shift Then
                                    '修飾キー（shift)が押されている時の処理
                                    AngleByStep(ptX, ptY, sngEndX, sngEndY)
                                End If

                                ReDim Preserve AnglePointF1(1)
                                AnglePointF1(1).X = sngEndX
                                AnglePointF1(1).Y = sngEndY
                                Pict.Refresh()
                                Call ShowStatusAngleMsg()
                            ElseIf GetUbound(AnglePointF1, 0) = 1 And GetUbound(AnglePointF2, 0) = -1 Then
                                ReDim Preserve AnglePointF2(0)
                                AnglePointF2(0).X = sngX
                                AnglePointF2(0).Y = sngY
                                Pict.Refresh()
                                Call ShowStatusAngleMsg()
                            ElseIf GetUbound(AnglePointF1, 0) = 1 And GetUbound(AnglePointF2, 0) = 0 Then
                                ptX = AnglePointF2(0).X
                                ptY = AnglePointF2(0).Y
                                sngEndX = e.X
                                sngEndY = e.Y

                                If (m_KeyValues And Windows.Forms.Keys.Shift) = Windows.Forms.Keys.Shift Then
                                    '修飾キー（shift)が押されている時の処理
                                    AngleByStep(ptX, ptY, sngEndX, sngEndY)
                                End If

                                ReDim Preserve AnglePointF2(1)
                                AnglePointF2(1).X = sngEndX
                                AnglePointF2(1).Y = sngEndY
                                Pict.Refresh()
                                Call ShowStatusAngleMsg()
                                ' The fourth click completes both lines and opens the angle dialog
                                ' at once; returning here means no tool or panning starts from
                                ' this press, whereas the first three clicks fall through to the
                                ' tool checks below.
                                Call ReShowfrmAngle()
                                Exit Sub
                            End If
                        End If

                        ' Reached with no shape shown, including after the first three angle
                        ' clicks: the active tool starts a new rectangle, polygon or lasso at this
                        ' press.
                        If FlagTrimDrawStart = True Then
                            FlagTrimDraw = True

                        ElseIf FlagTrimPolygonDrawStart = True Then
                            ' 多角形トリミングの描画が開始された時の処理
                            m_AddPolygonPoint.x = sngX
                            m_AddPolygonPoint.y = sngY
                            FlagTrimPolygonDraw = True
                            Pict.Refresh()

                        ElseIf FlagTrimLassoDrawStart = True Then

                            ' 投げ縄描画が開始された時の処理
                            m_PenCursor = CreatePenCursor(m_PencurPtr)
                            m_AddPolygonPoint.x = sngX
                            m_AddPolygonPoint.y = sngY
                            FlagTrimLassoDraw = True
                        Else
                            ' With no tool active the press starts panning, but only along the
                            ' axes whose scrollbar is visible.
                            FlagScroll = True   'マウスによるスクロールフラグをTrueにする。
                            If HScroll1.Visible Then FlagPicMoveX = True
                            If VScroll1.Visible Then FlagPicMoveY = True
                        End If
                    End If
                End If

            Case Windows.Forms.MouseButtons.Right   '右クリック

                ' The menu is cleared first, so a menu appears for this right press only when a
                ' case below assigns one; setting it in MouseDown puts it in place before the
                ' control shows its context menu.
                CType(sender, System.Windows.Forms.PictureBox).ContextMenuStrip = Nothing


                If FlagTrimShown = True Then

                    ' If the rectangle's view size cannot be obtained, the handler returns without
                    ' clearing the trimming.
                    If GetRealTrimViewSize(sngLeft, sngTop, sngRight, sngBottom) = False Then
                        Exit Sub
                    End If
                    ' The rectangle is shifted by the scroll offsets into Pict client coordinates
                    ' before it is hit-tested against the press.
                    sngLeft = sngLeft - HScrollValue
                    sngRight = sngRight - HScrollValue
                    sngTop = sngTop - VScrollvalue
                    sngBottom = sngBottom - VScrollvalue
                    SetRect(tempRectEx, CInt(sngLeft), CInt(sngTop), CInt(sngRight), CInt(sngBottom))
                    ' PtInRect returns non-zero for a press inside the rectangle; only then does
                    ' the trimming popup appear.
                    rc = PtInRect(tempRectEx, CInt(sngX), CInt(sngY))

                    If rc <> 0 Then
                        CType(sender, System.Windows.Forms.PictureBox).ContextMenuStrip = mnuTrimPopup
                        Exit Sub
                    End If

                ElseIf FlagTrimPolygonShown = True Then

                    ' Inside a polygon the popup's vertex item toggles: in whole-polygon mode it
                    ' offers vertex editing, otherwise it offers to leave it.
                    If TrimPolygonHandlePos = EnumRectHandlePos.mm_InRect Then
                        If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
                            mnuVertex2.Text = "頂点の編集"
                        Else
                            mnuVertex2.Text = "頂点の編集解除"
                        End If
                        mnuVertex2.Visible = True
                        CType(sender, System.Windows.Forms.PictureBox).ContextMenuStrip = mnuTrimPolygonPopUp
                        Exit Sub
                    End If

                ElseIf FlagTrimLassoShown = True Then

                    ' A lasso uses the same popup with the vertex item hidden.
                    If TrimPolygonHandlePos = EnumRectHandlePos.mm_InRect Then
                        mnuVertex2.Visible = False
                        CType(sender, System.Windows.Forms.PictureBox).ContextMenuStrip = mnuTrimPolygonPopUp
                        Exit Sub
                    End If

                End If
                ' Any right press not inside a shown region, including when nothing is shown,
                ' clears the trimming through SetTrimEmpty.
                Call SetTrimEmpty()

        End Select

    End Sub


#End Region


End Class
End Namespace
