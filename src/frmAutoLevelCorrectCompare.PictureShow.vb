Option Strict Off
Option Explicit On 

Imports System.IO ' FileInfoを使用するため必要
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices


Namespace FreePhotomasterPro.NET
Partial Public Class frmAutoLevelCorrectCompare
    Inherits System.Windows.Forms.Form

    ' 縮小描画Before
    Private Sub 縮小描画Before(ByVal blnAllShow As Boolean, Optional ByVal FlagCentering As Boolean = False)

        ' Any runtime error below is skipped and execution continues with the next statement, so
        ' no exception leaves this routine.
        On Error Resume Next

        ' A zero handle means no Before bitmap has been taken from the parent form yet, so there
        ' is nothing to size.
        If hBitmapCorrectBefore = 0 Then
            Exit Sub
        End If

        Dim NewZoomRatio As Single
        Dim ChangeRate As Single
        Dim wC As Integer
        Dim hC As Integer

        If blnAllShow = False Then ' 通常表示

            ' ============================================================
            ' ズーム計算
            ' ============================================================
            If Index < 0 Then
                ' Index counts zoom steps, and each step multiplies or divides by (1 ±
                ' ChangeSizeRate). For example, with ChangeSizeRate 0.1 and Index -3 the rate is
                ' 0.9^3 = 0.729, so a 2000-pixel-wide bitmap becomes 1458 wide; Index 2 gives
                ' 1.1^2 = 1.21.
                ChangeRate = (1 - ChangeSizeRate) ^ (0 - Index)
                wC = bWBefore * ChangeRate
                hC = bHBefore * ChangeRate
            Else
                ChangeRate = (1 + ChangeSizeRate) ^ Index
                wC = bWBefore * ChangeRate
                hC = bHBefore * ChangeRate
            End If

            ' 縮小のしすぎ
            If Index < -1 * Nmin Then
                ' A step below -Nmin is undone and the routine returns before anything is stored,
                ' so -Nmin is the smallest zoom step that can be reached.
                Index = Index + 1
                Exit Sub
            End If

        Else
            ' Fit-all mode jumps straight to the smallest step, -Nmin, which is also how
            ' PictureShow first shows a picture.
            Index = -1 * Nmin
            ChangeRate = (1 - ChangeSizeRate) ^ (0 - Index)
            wC = bWBefore * ChangeRate
            hC = bHBefore * ChangeRate
        End If

        ' This ratio of the new width to the width previously shown is used to rescale the scroll
        ' positions. Going from 1458 to 1604 pixels gives about 1.1.
        NewZoomRatio = wC / PictWBefore

        PictWBefore = wC
        PictHBefore = hC

        ' ============================================================
        ' 倍率表示
        ' ============================================================
        lblZoomBefore.Text = "ズーム：" & Space(1) & System.Math.Round(ChangeRate * 100, 2).ToString("0.00")
        ' Refresh repaints the label at once rather than waiting for the message loop.
        lblZoomBefore.Refresh()

        ' ============================================================
        ' HScrollBarの新しいValue計算とPanelとの関係値計算
        ' ============================================================
        Dim newHScrollvalue As Single
        Dim OldHScrollvalue As Single
        Dim newVScrollvalue As Single
        Dim OldVScrollvalue As Single

        ' When the zoomed picture is wider than the viewport, the new scroll value is chosen so
        ' the point at the view centre stays at the centre after zooming. When the picture fits,
        ' scrolling is off.
        If PictWBefore > MaxPictWBefore Then

            ' In centring mode the old position is ignored and the picture's middle is placed in
            ' the middle of the viewport. A 1200-wide picture in a 400-wide view gives a scroll
            ' value of 400.
            If FlagCentering = False Then

                ' 普通に縮小
                If PicLeftBefore = 0 Then
                    ' When the picture is flush left it is scrolling, so the view centre in
                    ' picture pixels is the scroll value plus half the panel. Otherwise the
                    ' picture was centred and half the BackPanel2 width is used.
                    newHScrollvalue = CInt(HScrollValueBefore + MaxPictWBefore / 2)
                Else
                    newHScrollvalue = CInt(BackPanel2.ClientRectangle.Width / 2)
                End If
                ' The old centre is scaled by the zoom ratio, and half the viewport is taken off
                ' to get the new left edge. For example, scroll 300 in a 400 view gives centre
                ' 500; at ratio 1.1 that becomes 550 - 200 = 350. A negative result is clamped to
                ' 0 below.
                newHScrollvalue = CInt(newHScrollvalue * NewZoomRatio - MaxPictWBefore / 2)

                OldHScrollvalue = HScrollValueBefore * NewZoomRatio
                If newHScrollvalue < 0 Then
                    newHScrollvalue = 0
                    OldHScrollvalue = HScrollValueBefore * NewZoomRatio
                End If
            Else
                ' 全体表示による縮小
                newHScrollvalue = CInt(PictWBefore / 2 - MaxPictWBefore / 2)
            End If

        Else

            ' The picture is no wider than the viewport, so there is no horizontal offset.
            newHScrollvalue = 0
            OldHScrollvalue = HScrollValueBefore * NewZoomRatio

        End If

        ' Vertical scrolling follows the same rules as horizontal, using the heights and
        ' PicTopBefore.
        If PictHBefore > MaxPictHBefore Then

            If FlagCentering = False Then

                ' 普通に縮小
                If PicTopBefore = 0 Then
                    newVScrollvalue = CInt(VScrollvalueBefore + MaxPictHBefore / 2)
                Else
                    newVScrollvalue = CInt(BackPanel2.ClientRectangle.Height / 2)
                End If
                newVScrollvalue = CInt(newVScrollvalue * NewZoomRatio - MaxPictHBefore / 2)

                If newVScrollvalue < 0 Then newVScrollvalue = 0

                OldVScrollvalue = VScrollvalueBefore * NewZoomRatio
                If newVScrollvalue < 0 Then
                    newVScrollvalue = 0
                    OldVScrollvalue = VScrollvalueBefore * NewZoomRatio
                End If
            Else
                ' 全体表示による縮小
                newVScrollvalue = CInt(PictHBefore / 2 - MaxPictHBefore / 2)
            End If

        Else

            newVScrollvalue = 0
            OldVScrollvalue = VScrollvalueBefore * NewZoomRatio

        End If

        ' ============================================================
        ' Left、WidthとTop、Heightとの計算
        ' ============================================================
        If PictHBefore > MaxPictHBefore Then
            '
            ' 縮小後の写真の高さが表示用Picture.Controlの高さより長い時は、
            ' Top、Heightを最大パネル高に設定する。
            ' また、垂直方向のスクロールを有効にする
            '
            PicTopBefore = 0
            PicHeightBefore = MaxPictHBefore
            ' The scroll range is the overflow. For example, a 900-high picture in a 600-high view
            ' can scroll 0 to 300, and the value is clamped so no blank strip shows below the
            ' picture.
            VMaxValueBefore = PictHBefore - MaxPictHBefore
            If newVScrollvalue > VMaxValueBefore Then
                ' 残り空白エリアがPicture.Controlの高さより
                ' 小さくならないように調整
                newVScrollvalue = VMaxValueBefore
            End If
            OldVScrollValueBefore = OldVScrollvalue
            VScrollvalueBefore = newVScrollvalue
        Else
            '
            ' 幅、高さを0にすれば良い。
            '
            PicTopBefore = CInt((MaxPictHBefore - PictHBefore) / 2)
            ' The picture fits vertically, so PicTopBefore is half the spare height (a 600 view
            ' and a 400 picture give 100). The whole picture height is drawn and vertical scroll
            ' resets to 0.
            PicHeightBefore = PictHBefore
            VScrollvalueBefore = 0
            OldVScrollValueBefore = OldVScrollvalue
        End If

        If PictWBefore > MaxPictWBefore Then
            '
            ' 縮小後の写真の幅が表示用Picture.Controlの幅より長い時は、
            ' Left、Widthを最大パネル巾に設定する。
            ' また、水平方向のスクロールを有効にする
            '
            PicLeftBefore = 0
            ' The drawn width is capped at the viewport, and the horizontal range is the overflow,
            ' clamped the same way as the vertical one.
            PicWidthBefore = MaxPictWBefore
            HMaxValueBefore = PictWBefore - MaxPictWBefore
            If newHScrollvalue > HMaxValueBefore Then
                ' 残り空白エリアがPicture.Controlの幅より
                ' 小さくならないように調整
                newHScrollvalue = HMaxValueBefore
            End If
            OldHScrollValueBefore = OldHScrollvalue
            HScrollValueBefore = newHScrollvalue
        Else
            '
            ' 巾、幅を0にすれば良い。
            '
            PicLeftBefore = CInt((MaxPictWBefore - PictWBefore) / 2)
            ' A picture narrower than the viewport is centred horizontally with no scroll offset.
            PicWidthBefore = PictWBefore
            HScrollValueBefore = 0
            OldHScrollValueBefore = OldHScrollvalue     ' 新〕
        End If

        ' The red frame is recomputed only after the Before layout is final, so it reflects the
        ' new zoom and scroll.
        SetRedRect()
        PictBefore.Refresh()
        ' The Old values set above are in effect only while PictBefore.Refresh paints
        ' synchronously. Afterwards they are made equal to the current values, so the next change
        ' starts from the position just drawn.
        OldVScrollValueBefore = VScrollvalueBefore
        OldHScrollValueBefore = HScrollValueBefore

    End Sub

    ' 縮小描画After
    Private Sub 縮小描画After(ByVal blnAllShow As Boolean, Optional ByVal FlagCentering As Boolean = False)
        On Error Resume Next

        ' A zero After handle, for example after a failed copy in PictureShow, leaves the After
        ' view un-laid-out.
        If hBitmapCorrectAfter = 0 Then
            Exit Sub
        End If

        Dim NewZoomRatio As Single
        Dim ChangeRate As Single
        Dim wC As Integer
        Dim hC As Integer

        If blnAllShow = False Then ' 通常表示

            ' ============================================================
            ' ズーム計算
            ' ============================================================
            If Index < 0 Then
                ' The step rate is multiplied by bWBefore / bWAfter so the After image is drawn at
                ' the same on-screen width as the Before image even if its pixel width differs.
                ' With Before 2000 wide, After 1000 wide and a step rate of 0.5, ChangeRate is 1.0
                ' and both show 1000 pixels wide.
                ChangeRate = (1 - ChangeSizeRate) ^ (0 - Index) * bWBefore / bWAfter
                wC = bWAfter * ChangeRate
                hC = bHAfter * ChangeRate
            Else
                ChangeRate = (1 + ChangeSizeRate) ^ Index * bWBefore / bWAfter
                wC = bWAfter * ChangeRate
                hC = bHAfter * ChangeRate
            End If

            ' 縮小のしすぎ
            If Index < -1 * Nmin Then
                Index = Index + 1
                Exit Sub
            End If

        Else
            ' Fit-all uses the same -Nmin step as the Before view, so both panes start at matching
            ' sizes.
            Index = -1 * Nmin

            ChangeRate = (1 - ChangeSizeRate) ^ (0 - Index) * bWBefore / bWAfter
            wC = bWAfter * ChangeRate
            hC = bHAfter * ChangeRate
        End If

        ' The ratio is taken against the previous After width, so the After scroll values rescale
        ' independently of the Before ones.
        NewZoomRatio = wC / PictWAfter

        PictWAfter = wC
        PictHAfter = hC

        ' ============================================================
        ' 倍率表示
        ' ============================================================
        lblZoomAfter.Text = "ズーム：" & Space(1) & System.Math.Round(ChangeRate * 100, 2).ToString("0.00")
        lblZoomAfter.Refresh()

        ' ============================================================
        ' HScrollBarの新しい幅と最大値との表示上のPictureとの関係値計算
        ' ============================================================
        Dim newHScrollvalue As Single
        Dim OldHScrollvalue As Single
        Dim newVScrollvalue As Single
        Dim OldVScrollvalue As Single

        If PictWAfter > MaxPictWAfter Then

            If FlagCentering = False Then

                ' 普通に縮小
                If PicLeftAfter = 0 Then
                    ' The viewport centre is measured against BackPanel3, the panel for the After
                    ' picture, mirroring BackPanel2 for Before.
                    newHScrollvalue = CInt(HScrollValueAfter + MaxPictWAfter / 2)
                Else
                    newHScrollvalue = CInt(BackPanel3.ClientRectangle.Width / 2)
                End If
                newHScrollvalue = CInt(newHScrollvalue * NewZoomRatio - MaxPictWAfter / 2)

                OldHScrollvalue = HScrollValueAfter * NewZoomRatio
                If newHScrollvalue < 0 Then
                    newHScrollvalue = 0
                    OldHScrollvalue = HScrollValueAfter * NewZoomRatio
                End If
            Else
                ' 全体表示による縮小
                newHScrollvalue = CInt(PictWAfter / 2 - MaxPictWAfter / 2)
            End If

        Else

            newHScrollvalue = 0
            OldHScrollvalue = HScrollValueAfter * NewZoomRatio

        End If

        If PictHAfter > MaxPictHAfter Then

            If FlagCentering = False Then

                ' 普通に縮小
                If PicTopAfter = 0 Then
                    newVScrollvalue = CInt(VScrollvalueAfter + MaxPictHAfter / 2)
                Else
                    newVScrollvalue = CInt(BackPanel3.ClientRectangle.Height / 2)
                End If
                newVScrollvalue = CInt(newVScrollvalue * NewZoomRatio - MaxPictHAfter / 2)

                If newVScrollvalue < 0 Then newVScrollvalue = 0

                OldVScrollvalue = VScrollvalueAfter * NewZoomRatio
                If newVScrollvalue < 0 Then
                    newVScrollvalue = 0
                    OldVScrollvalue = VScrollvalueAfter * NewZoomRatio
                End If
            Else
                ' 全体表示による縮小
                newVScrollvalue = CInt(PictHAfter / 2 - MaxPictHAfter / 2)
            End If

        Else

            newVScrollvalue = 0
            OldVScrollvalue = VScrollvalueAfter * NewZoomRatio

        End If

        ' ============================================================
        ' Left、WidthとTop、Heightとの計算
        ' ============================================================
        If PictHAfter > MaxPictHAfter Then
            '
            ' 縮小後の写真の高さが表示用Picture.Controlの高さより長い時は、
            ' Top、Heightを最大パネル高に設定する。
            ' また、垂直方向のスクロールを有効にする
            '
            PicTopAfter = 0
            PicHeightAfter = MaxPictHAfter
            ' The vertical scroll range and clamp match the Before view, using the After sizes.
            VMaxValueAfter = PictHAfter - MaxPictHAfter
            If newVScrollvalue > VMaxValueAfter Then
                newVScrollvalue = VMaxValueAfter
            End If
            OldVScrollValueAfter = OldVScrollvalue
            VScrollvalueAfter = newVScrollvalue
        Else
            '
            ' 幅、高さを0にすれば良い。
            '
            PicTopAfter = CInt((MaxPictHAfter - PictHAfter) / 2)
            ' The picture is centred vertically when it fits, for example 600 - 400 giving a top
            ' of 100.
            PicHeightAfter = PictHAfter
            VScrollvalueAfter = 0
            OldVScrollValueAfter = OldVScrollvalue     ' 新〕
        End If

        If PictWAfter > MaxPictWAfter Then
            '
            ' 縮小後の写真の幅が表示用Picture.Controlの幅より長い時は、
            ' Left、Widthを最大パネル巾に設定する。
            ' また、水平方向のスクロールを有効にする
            '
            PicLeftAfter = 0
            PicWidthAfter = MaxPictWAfter
            ' The horizontal overflow becomes the scroll range, and the new value is capped at it.
            HMaxValueAfter = PictWAfter - MaxPictWAfter
            If newHScrollvalue > HMaxValueAfter Then
                ' 残り空白エリアがPicture.Controlの幅より
                ' 小さくならないように調整
                newHScrollvalue = HMaxValueAfter
            End If
            OldHScrollValueAfter = OldHScrollvalue
            HScrollValueAfter = newHScrollvalue
        Else
            '
            ' 巾、幅を0にすれば良い。
            '
            PicLeftAfter = CInt((MaxPictWAfter - PictWAfter) / 2)
            PicWidthAfter = PictWAfter
            HScrollValueAfter = 0
            OldHScrollValueAfter = OldHScrollvalue     ' 新〕
        End If

        ' Only the After picture is repainted here; the red frame is refreshed by 縮小描画Before and
        ' by PictureShow.
        PictAfter.Refresh()
        OldVScrollValueAfter = VScrollvalueAfter
        OldHScrollValueAfter = HScrollValueAfter

    End Sub

    ' パネルに収まるように縮小した写真の位置とサイズを求める
    Private Sub GetResizedPicRect(ByRef pL As Integer, ByRef pw As Integer, ByRef pT As Integer, ByRef ph As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal PicH As Integer, ByVal PicW As Integer)
        ' Fits a bW × bH bitmap inside a PicW × PicH panel keeping its aspect ratio. It first fits
        ' to the panel height and centres horizontally. If that is too wide (pL below 0.1), it
        ' fits to the width and centres vertically instead. For example, 4000×2000 in a 300×200
        ' panel gives pw 400 and pL -50 at first, so the result becomes pw 300, ph 150, pL 0, pT
        ' 25. Note that the parameters pass PicH before PicW.
        ph = PicH
        pw = (bW * ph) / bH
        pL = ((PicW - pw)) / 2
        pT = 0
        ' picture.placeでマニュアル配置なので横の配置もマニュアルで設定
        If pL < 0.1 Then    ' たまに0.000...が返ってきて思わぬ動作を起こすことがある(Win7)
            pw = PicW
            ph = (bH * pw) / bW
            pL = 0
            pT = ((PicH - ph)) / 2
        End If
    End Sub

    Private Sub PictAll_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAll.MouseDown
        Dim Button As MouseButtons = e.Button
        Dim X As Single = CSng(e.X)
        Dim Y As Single = CSng(e.Y)

        ' The press point is stored so MouseMove can take per-event deltas from it.
        OldX = X                ' 新〕
        OldY = Y                ' 新〕

        FlagRedRectMove = False ' 新〕

        ' Dragging is armed only by a left press inside the red frame; any other press clears the
        ' flag.
        If Button = System.Windows.Forms.MouseButtons.Left Then ' 新〕

            ' 赤枠の中をクリックした場合
            If RedRect.Contains(CInt(X), CInt(Y)) Then  ' 新〕
                FlagRedRectMove = True  ' 新〕
            Else    ' 新〕
                FlagRedRectMove = False ' 新〕
            End If  ' 新〕

        End If  ' 新〕

    End Sub
    ''' <summary>
    ''' Shows a hand cursor over the red frame. While the frame is being dragged, it moves the frame
    ''' over the thumbnail and pans both zoomed views by the matching amount.
    ''' </summary>
    Private Sub PictAll_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAll.MouseMove
        Dim Button As MouseButtons = e.Button
        Dim X As Single = CSng(e.X)
        Dim Y As Single = CSng(e.Y)

        Dim rX1 As Single               ' 新〕
        Dim rX2 As Single               ' 新〕
        Dim rY1 As Single               ' 新〕
        Dim rY2 As Single               ' 新〕

        Dim pL As Integer
        Dim pW As Integer
        Dim pT As Integer
        Dim pH As Integer

        If RedRect.Contains(CInt(X), CInt(Y)) Then
            PictAll.Cursor = Cursors.Hand
        Else
            PictAll.Cursor = Cursors.Default
        End If

        If Button = System.Windows.Forms.MouseButtons.Left Then ' 新〕

            If FlagRedRectMove = True Then  ' 新〕

                ' 事前に赤枠が指定範囲をはみ出さないようにする処理を入れる ' 新〕
                GetResizedPicRect(pL, pW, pT, pH, bWBefore, bHBefore, BackPanel1.ClientRectangle.Height, BackPanel1.ClientRectangle.Width)

                ' 現在の位置にオフセットを加えると、赤枠が範囲をはみ出す場合だけ微調整する ' 新〕
                rX1 = RedRect.Left + X - OldX
                ' A trial frame is shifted by the mouse delta so each axis can be checked before
                ' it is applied.
                rX2 = RedRect.Right + X - OldX
                rY1 = RedRect.Top + Y - OldY
                rY2 = RedRect.Bottom + Y - OldY

                ' 水平方向の処理 ' 新〕
                If rX1 >= pL And rX2 <= pL + pW Then
                    ' はみ出さない
                    RedRect.Offset(X - OldX, 0)

                    ' スクロールバーを移動
                    HScrollValueBefore = HScrollValueBefore + (X - OldX) * PictWBefore / pW
                    ' A thumbnail-pixel delta is turned into zoomed-picture pixels by PictWBefore
                    ' / pW. For example, a 1600-wide view over a 400-wide thumbnail moves 4 scroll
                    ' pixels per mouse pixel. The After view is given the same value so both panes
                    ' pan together.
                    HScrollValueAfter = HScrollValueBefore

                End If

                ' 垂直方向の処理 ' 新〕
                If rY1 >= pT And rY2 <= pT + pH Then
                    ' はみ出さない
                    RedRect.Offset(0, Y - OldY)

                    ' スクロールバーを移動
                    VScrollvalueBefore = VScrollvalueBefore + (Y - OldY) * PictWBefore / pW
                    ' The vertical delta is converted with the same width ratio, and the After
                    ' pane is kept in step.
                    VScrollvalueAfter = VScrollvalueBefore

                End If

                ' The thumbnail and both zoomed panes are repainted so the frame and the panned
                ' views stay in sync.
                PictAll.Refresh()
                PictBefore.Refresh()
                PictAfter.Refresh()

            End If  ' 新〕

        End If  ' 新〕

        ' The reference point is updated on every move, so each event applies only the distance
        ' since the previous one.
        OldX = X
        OldY = Y

    End Sub
    Private Sub PictAll_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAll.MouseUp

        ' Releasing any button ends a frame drag.
        FlagRedRectMove = False ' 新〕

    End Sub
    Private Sub PictAll_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictAll.Paint
        ' Painting is suppressed while FlagPaint is set. Otherwise the thumbnail is drawn first
        ' and the red frame over it, so the frame stays visible.
        If FlagPaint = True Then Exit Sub

        PicturePaintAll(e.Graphics)
        DrawRedRect(e.Graphics)
    End Sub

    Private Sub txtPicNum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPicNum.KeyPress

        Dim nText As String
        Dim nMax As Integer
        Dim nNo As Integer

        Select Case e.KeyChar
            ' Enter commits the typed number. It is 1-based, while PictureShow takes a 0-based
            ' index, and numbers outside 1 to the total count are ignored without a message.
            Case ChrW(Keys.Return)

                If FlagText = False Then

                    nMax = GetTotalPicKosu()
                    nText = CType(sender, TextBox).Text
                    If Val(nText) >= 1 AndAlso Val(nText) <= nMax Then
                        nNo = Val(nText)
                        ' The current correction settings are saved before switching, so edits to
                        ' the shown picture are not lost.
                        SetLevelCorrect()
                        PictureShow(nNo - 1)
                    End If

                End If

                ' Focus moves to OK, and marking the key handled stops the Enter key from being
                ' processed further by the text box.
                btnOK.Select()
                e.Handled = True

            ' Only digits and Backspace reach the text box; every other character is swallowed in
            ' the Case Else branch.
            Case ChrW(Keys.Back), "0"c To "9"c
                ' 0～9とバックスペースは何もしない（そのまま入力）

            Case Else
                ' それ以外は入力しない
                e.Handled = True
        End Select

    End Sub
    ''' <summary>
    ''' Returns the sum of the four counts reported by frmAutoLevelCorrect, which is the total used
    ''' for range checks and the "n/total" labels.
    ''' </summary>
    Private Function GetTotalPicKosu() As Integer

        Dim BlackUnderExposureCorrectNum As Integer
        Dim WhiteOverExposureCorrectNum As Integer
        Dim BothCorrectNum As Integer
        Dim Kosu As Integer

        ' 全枚数のデータ
        frmAutoLevelCorrect.GetAutoLevelCorrectResultEx(Kosu, BlackUnderExposureCorrectNum, _
                    WhiteOverExposureCorrectNum, BothCorrectNum)

        ' 全枚数
        GetTotalPicKosu = Kosu + BlackUnderExposureCorrectNum + WhiteOverExposureCorrectNum + BothCorrectNum

    End Function

    ''' <summary>
    ''' Fills the count labels, the title and position text, and the correction controls for the
    ''' picture currently selected in frmAutoLevelCorrect.ListView1. It requires that list to have a
    ''' selection.
    ''' </summary>
    Private Sub ShowResult()
        Dim BlackUnderExposureCorrectNum As Integer
        Dim WhiteOverExposureCorrectNum As Integer
        Dim BothCorrectNum As Integer
        Dim Kosu As Integer

        Dim iSelected As Integer
        Dim OnlyCorrectKosu As Integer
        Dim sPicFileName As String

        Dim WP As Integer
        Dim SP As Integer

        ' ------------------------------------------------------------------------
        '               全枚数のデータ
        ' ------------------------------------------------------------------------
        frmAutoLevelCorrect.GetAutoLevelCorrectResultEx(Kosu, BlackUnderExposureCorrectNum, _
                    WhiteOverExposureCorrectNum, BothCorrectNum)

        ' ------------------------------------------------------------------------
        '               補正が必要な写真のみのデータ
        ' ------------------------------------------------------------------------
        OnlyCorrectKosu = BlackUnderExposureCorrectNum + WhiteOverExposureCorrectNum + BothCorrectNum

        lblBlackUnderExposureCorrect.Text = BlackUnderExposureCorrectNum.ToString
        lblBlackUnderExposureCorrect.Refresh()
        lblWhiteOverExposureCorrect.Text = WhiteOverExposureCorrectNum.ToString
        lblWhiteOverExposureCorrect.Refresh()
        lblBothCorrect.Text = BothCorrectNum.ToString
        lblBothCorrect.Refresh()
        lblTotalCorrectNum.Text = OnlyCorrectKosu.ToString
        lblTotalCorrectNum.Refresh()

        ' ------------------------------------------------------------------------
        '                 選択画像データの書き込み

        iSelected = frmAutoLevelCorrect.ListView1.SelectedIndices.Item(0)
        sPicFileName = frmAutoLevelCorrect.emSelectedPicFileNames
        If m_AutoLevelCorrectTargetPic = PicFromWhere.mm_Album Then
            ' For album pictures the first five characters of the stored name are dropped before
            ' display, matching the status bar text in PictureShow.
            sPicFileName = sPicFileName.Substring(5)
        End If

        GroupBox2.Text = "<" & (iSelected + 1).ToString & "/" & _
                            GetTotalPicKosu.ToString & ">" & Space(1) & sPicFileName
        GroupBox2.Refresh()

        ' ------------------------------------------------------------------------
        '            右列のGroupBox3の値を書き込む
        ' ------------------------------------------------------------------------
        OptAllPic.Text = "全対象写真(" & (Kosu + BlackUnderExposureCorrectNum + WhiteOverExposureCorrectNum + BothCorrectNum).ToString & ")"
        OptAllPic.Refresh()

        OptOnlyPicToCorrect.Text = "補正が必要な写真のみ (" & OnlyCorrectKosu.ToString & "枚)"
        OptOnlyPicToCorrect.Refresh()

        lblTotalCorrectPicNum.Text = "/" & GetTotalPicKosu.ToString & "枚"
        lblTotalCorrectPicNum.Refresh()

        txtPicNum.Text = (iSelected + 1).ToString
        txtPicNum.Refresh()

        Label7.Text = "自動補正値：SP="
        Label7.Refresh()

        Me.Text = "補正効果比較プレビュー" & Space(1) & "(" & sPicFileName & ")"
        ' ------------------------------------------------------------------------
        '              一応、レベル補正設定の処理も書き込んでおく
        ' ------------------------------------------------------------------------

        SP = frmAutoLevelCorrect.emSP
        ' SP and WP come from the parent form's stored settings rather than from the numeric
        ' controls.
        WP = frmAutoLevelCorrect.emWP

        ' 補正下限、補正上限の設定テキストボックスに表示
        emrh = frmAutoLevelCorrect.emrh
        emKh = frmAutoLevelCorrect.emKh
        emCh = frmAutoLevelCorrect.emCh
        ' 前回の値を記録
        emOldSP = SP
        emOldWP = WP
        emOldrh = emrh


        ShowCorrectLevel(SP, WP, emrh)


        ' 設定中の補正タイプを表示
        lblCorrectKindRefresh(WP, SP, emrh)

    End Sub

    ' 選択中の補正タイプをラベル表示する
    Private Sub lblCorrectKindRefresh(ByVal WP As Integer, ByVal SP As Integer, ByVal rh As Integer)

        ' Derives the correction kind from SP, WP and rh through SetLevelCorrectInfo and shows it
        ' in red, or in blue when no correction applies. It also updates the gamma label and the
        ' rh value label.
        Dim LevelCorrectInfoData As LevelCorrectInfo

        ' 設定値をもとに構造体を更新
        SetLevelCorrectInfo(LevelCorrectInfoData, SP, WP, rh, 0, 0)

        ' 補正タイプのラベル
        lblCorrectKind.ForeColor = Color.Red
        If LevelCorrectInfoData.LevelCorrectKind = EnumLevelCorrectKind.MM_None Then
            lblCorrectKind.ForeColor = Color.Blue
            lblCorrectKind.Text = "補正なし"
        ElseIf LevelCorrectInfoData.LevelCorrectKind = EnumLevelCorrectKind.MM_BlackUnderExposure Then
            lblCorrectKind.Text = "黒つぶれ補正"
        ElseIf LevelCorrectInfoData.LevelCorrectKind = EnumLevelCorrectKind.MM_WhiteOverExposure Then
            lblCorrectKind.Text = "白とび補正"
        ElseIf LevelCorrectInfoData.LevelCorrectKind = EnumLevelCorrectKind.MM_Both Then
            lblCorrectKind.Text = "白とび黒潰れ両補正"
        End If
        lblCorrectKind.Refresh()

        ' ガンマ補正値ラベル
        If rh <> 0 Then
            ' The offset text uses the field emKh, and is shown only when rh is non-zero.
            Label22.Text = "ガンマ補正値（偏心量：" & emKh.ToString("0.000") & ")"
        Else
            Label22.Text = "ガンマ補正値（偏心量： - )"
        End If
        Label22.Refresh()

        ' csvファイル用
        lblrh.Text = rh.ToString
        lblrh.Refresh()

    End Sub
    ' ------------------------------------------------------------------------------
    '           複数写真表示中に選択した写真を表示する
    '       Index : リストビューのインデックス番号を表す
    ' ------------------------------------------------------------------------------
    Private Sub PictureShow(ByVal Index As Integer)

        ' Shows the picture at a 0-based list position. It selects the item in the parent list,
        ' fills the status bar with name, file size and dimensions, refreshes the result labels,
        ' takes the bitmaps, and lays out all three views at fit-all zoom.
        Dim bpc As BitmapEx
        Dim x As Integer
        Dim n As Integer

        ' 明示的にカウンタを初期化する
        x = 0

        ' Once the form is shown, an out-of-range index is ignored and the parent list selection
        ' is moved to the new picture. Before that, no check or selection is made.
        If FlagFormShown = True Then    ' 新〕
            If Index < 0 Or Index > frmAutoLevelCorrect.ListView1.Items.Count - 1 Then Exit Sub
            frmAutoLevelCorrect.SetSelectListView(Index)
        End If

        ' 写真を表示するボックス自体の再表示は不要

        ' ********************************************************************************************
        '               ここから写真の読込∨
        ' ********************************************************************************************

        Dim strFile As String

        Dim sPicFileName As String
        sPicFileName = frmAutoLevelCorrect.emSelectedPicFileNames
        ' -----------------------
        '       選択している個々のタブページのデータ
        '       今開いている写真がどこにあるか？
        ' -----------------------
        Dim emTabIndex As Integer = frmAutoLevelCorrect.emTabIndex
        ' The folder part of the path depends on the source: an album temp folder for the current
        ' tab, or mstrPath for folder browsing.
        If m_AutoLevelCorrectTargetPic = PicFromWhere.mm_Album Then

            ' アルバムから選択したとき

            ' -----------------------
            '    選択している個々のタブページのデータ
            '
            strFile = GetAlbumTempDataFolderPath(emTabIndex)
            ' -----------------------

            ' -----------------------
            '       ステータスバーのタイトル
            '
            For n = 0 To GetUbound(OrgStatusStripItemWidth, 0)
                ' Album mode restores every item width and lets item 4 stretch. Status items are
                ' then filled in order: 0 group, 1 file name, 2 size, 3 dimensions.
                StatusStrip1.Items(n).Width = OrgStatusStripItemWidth(n)
            Next n
            ToolStripStatusLabel3.Spring = False
            ToolStripStatusLabel4.Spring = True
            '
            StatusStrip1.Items.Item(x).Text = "グループ名：" & Space(1) & GetAlbumGroupName(emTabIndex)
            x = x + 1
            StatusStrip1.Items.Item(x).Text = "ファイル名：" & Space(1) & sPicFileName.Substring(5)
            ' -----------------------


        Else

            ' フォルダから選択した場合

            ' -----------------------
            '    選択している個々のタブページのデータ
            '
            strFile = mstrPath
            ' -----------------------

            ' -----------------------
            '       ステータスバーのタイトル
            '
            For n = 0 To GetUbound(OrgStatusStripItemWidth, 0) - 1
                ' Folder mode has no group entry, so each item takes the width of the next
                ' original item and item 3 stretches. Items are then 0 file name, 1 size, 2
                ' dimensions.
                StatusStrip1.Items.Item(n).Width = OrgStatusStripItemWidth(n + 1)
            Next n
            ToolStripStatusLabel3.Spring = True
            ToolStripStatusLabel4.Spring = False
            '
            StatusStrip1.Items.Item(x).Text = "ファイル名：" & Space(1) & sPicFileName
            ' -----------------------

        End If

        x = x + 1

        Dim strFilePath As String
        strFilePath = ""
        Dim pSize As String
        pSize = ""
        Dim strTitle As String


        Dim FileSize As Single

        ' ********************   追 加   ********************
        strFilePath = strFile & sPicFileName
        ' ********************   追 加   ********************

        ' 2013.5.2 for OPDfile Exclude
        If File.Exists(strFilePath) Then

            ' ファイルオブジェクトを作成
            Dim objFileInfo As New FileInfo(strFilePath)

            FileSize = objFileInfo.Length                       ' ファイルサイズ
            FileSize = objFileInfo.Length / 1024.0F             ' ファイルサイズ
            ' The size is shown in KB, switching to MB from 1024 KB. For example, 2,560,000 bytes
            ' is 2500 KB, which shows as 2.44MB.
            pSize = FileSize.ToString("#####0.00") & "KB"
            If FileSize >= 1024 Then
                Dim KBSize As Single
                KBSize = FileSize / 1024
                pSize = KBSize.ToString("#####0.00") & "MB"
            End If

            Dim PicWidth As Integer
            Dim PicHeight As Integer
            Dim Bit As Integer

            GetPictureInfo(strFilePath, PicWidth, PicHeight, Bit)
            strTitle = PicWidth.ToString & _
                        "×" & PicHeight.ToString & _
                        Space(1) & Bit.ToString & "bit"

        Else

            ' A missing file leaves both the size and dimension texts empty.
            strTitle = ""

        End If

        ' ********************************************************************************************
        '                               ∧ここまで写真の読込
        ' ********************************************************************************************
        StatusStrip1.Items.Item(x).Text = "画像容量：" & Space(1) & pSize
        x = x + 1
        StatusStrip1.Items.Item(x).Text = "画像サイズ：" & Space(1) & strTitle
        ' ********************************************************************************************
        ShowResult()

        '---------------------------------------------------------------------------------------------
        '               新しい画像データを一旦保存
        '---------------------------------------------------------------------------------------------
        '       Before用補正画像を参照渡し
        hBitmapCorrectBefore = frmAutoLevelCorrect.hBitmapCorrectBefore

        '---------------------------------------------------------------------------------------------
        '               新しい画像データのオブジェクトを作成
        ' -------------------------------------------------------------------------------------------
        '       DeletehBitmap()では、hBitmapCorrectBeforeとhBitmapCorrectAfterの両方を削除する
        '       hBitmapCorrectBeforeは解除してはいけないので、先にAfterを削除してやるかたち
        ' ----------------------------
        '       After用補正画像のオブジェクトを作成して取り込む
        '---------------------------------------------------------------------------------------------
        DeletehBitmap()     ' 以前用が別の処理で設定されていたら、Beforeは消さないようにする
        ' The After bitmap is a copy made with CopyDIBSection, owned by this form. A failed copy
        ' only shows a warning, and 縮小描画After then returns early because the handle is 0.
        hBitmapCorrectAfter = CopyDIBSection(frmAutoLevelCorrect.hBitmapCorrectAfter)
        If hBitmapCorrectAfter = 0 Then
            MessageBox.Show("メモリが不足しています。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' The BITMAP header of each handle gives its pixel width and height, which the zoom
        ' routines need for sizing and for the Before/After width ratio.
        GetBitmapObject(hBitmapCorrectBefore, Marshal.SizeOf(GetType(BitmapEx)), bpc)
        ' 選択した写真の場合 
        bWBefore = bpc.bmWidth
        bHBefore = bpc.bmHeight

        GetBitmapObject(hBitmapCorrectAfter, Marshal.SizeOf(GetType(BitmapEx)), bpc)
        ' 選択した写真の場合 
        bWAfter = bpc.bmWidth
        bHAfter = bpc.bmHeight

        ' The step rate is fixed only after both bitmap sizes are known and before the layout
        ' routines use it.
        FixChangeSizeRate()

        If Index < -1 * Nmin Then Index = -1 * Nmin


        '------------------------------------------------------------------------------------------------
        '       倍率チェック

        縮小描画Before(True, False)
        縮小描画After(True, False)
        ' The red frame is set after both panes are laid out, then the thumbnail, histogram and
        ' both panes are redrawn.
        SetRedRect()
        ' -----------------------------------------------------
        '       RedRect設定
        PictAll.Refresh()
        DrawHistgram()
        PictBefore.Refresh()
        PictAfter.Refresh()

    End Sub

    ''' <summary>
    ''' Copies the numeric SP/WP values and the current rh/Kh/Ch back to frmAutoLevelCorrect and
    ''' asks it to reapply the correction. This happens only when a picture is selected there and
    ''' SP, WP or rh differ from the values ShowResult last recorded.
    ''' </summary>
    Private Sub SetLevelCorrect()
        Dim i As Integer
        Dim SP As Integer
        Dim WP As Integer

        ' ======================================= 
        ' 追加  2008.12.9
        If frmAutoLevelCorrect.ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        i = frmAutoLevelCorrect.ListView1.SelectedIndices.Item(0)

        ' ======================================= 

        ' ○Ｓｍａｒｔレベル補正
        SP = Convert.ToInt32(NumericLowerLevel.Value)
        WP = Convert.ToInt32(NumericUpperLevel.Value)

        ' 補正値が変化しているときのみ、データを更新
        If SP = emOldSP And WP = emOldWP And emrh = emOldrh Then
            Exit Sub
        End If

        ' 設定されたデータを保存
        frmAutoLevelCorrect.emSP = SP
        frmAutoLevelCorrect.emWP = WP
        frmAutoLevelCorrect.emrh = emrh
        frmAutoLevelCorrect.emKh = emKh
        frmAutoLevelCorrect.emCh = emCh

        ' ===========================================================

        frmAutoLevelCorrect.SetLevelCorrect()

    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click

        ' ファイル番号=0
        SetLevelCorrect()
        ' The parent selection is cleared here and set again inside PictureShow through
        ' SetSelectListView.
        frmAutoLevelCorrect.ListView1.SelectedItems.Clear()
        frmAutoLevelCorrect.ListView1.Refresh()
        PictureShow(0)

    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        Dim iPicFileNo As Integer

        SetLevelCorrect()
        ' 直前の選択データを取得
        If frmAutoLevelCorrect.ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        ' The current position is read before the selection is cleared, and at the first picture
        ' the button does nothing.
        iPicFileNo = frmAutoLevelCorrect.ListView1.SelectedIndices.Item(0)

        ' 一つ前のファイル
        iPicFileNo = iPicFileNo - 1
        If iPicFileNo < 0 Then Exit Sub
        frmAutoLevelCorrect.ListView1.SelectedItems.Clear()
        frmAutoLevelCorrect.ListView1.Refresh()
        PictureShow(iPicFileNo)
    End Sub

    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForward.Click
        ' ＞＞ボタン

        Dim iPicFileNo As Integer

        SetLevelCorrect()
        ' 直前の選択データを取得
        If frmAutoLevelCorrect.ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        iPicFileNo = frmAutoLevelCorrect.ListView1.SelectedIndices.Item(0)

        ' 一つ先のファイル
        iPicFileNo = iPicFileNo + 1
        ' Moving past the last item is ignored, so the selection is left as it was.
        If iPicFileNo > frmAutoLevelCorrect.ListView1.Items.Count - 1 Then Exit Sub
        frmAutoLevelCorrect.ListView1.SelectedItems.Clear()
        frmAutoLevelCorrect.ListView1.Refresh()
        PictureShow(iPicFileNo)

    End Sub


    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click

        Dim i As Integer

        SetLevelCorrect()

        frmAutoLevelCorrect.ListView1.SelectedItems.Clear()
        frmAutoLevelCorrect.ListView1.Refresh()

        ' With an empty list this is -1, which PictureShow rejects once the form is shown.
        i = frmAutoLevelCorrect.ListView1.Items.Count - 1
        PictureShow(i)

    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox3.Paint

        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)

        ' 区切り線の描画
        Dim pe1 As New Pen(Color.Black, 1)
        Dim V1x As Single = Label12.Left - 5    ' 新〕
        ' The separator is drawn halfway down the gap between lblBothCorrect and
        ' lblTotalCorrectNum, from just left of Label12 to the right edge of Label17.
        Dim V1y As Single = lblBothCorrect.Top + lblBothCorrect.Height + (lblTotalCorrectNum.Top - lblBothCorrect.Top - lblBothCorrect.Height) / 2
        Dim V2y As Single = V1y
        Dim V2x As Single = Label17.Left + Label17.Width
        e.Graphics.DrawLine(pe1, V1x, V1y, V2x, V2y)
        ' The pen is disposed once the line is drawn, because Paint runs on every repaint.
        pe1.Dispose()

    End Sub

    Private Sub GroupBox4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox4.Paint
        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' The histogram checkbox state is kept in FlagShowKinji and the settings are committed
        ' before the OK result is recorded and the form closes.
        DoOpacity(Me)

        ' ヒストグラムチェック状態記録
        FlagShowKinji = CheckShowKinji.Checked

        ' ======================================= 
        ' 追加  2008.12.9
        SetLevelCorrect()
        ' ======================================= 
        ' 追加  2009.12.8
        m_ReturnDialog = Windows.Forms.DialogResult.OK
        ' ======================================= 
        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancel does not push the current numeric values to the parent form, but settings already
    ''' saved by earlier navigation stay saved.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' ======================================= 
        ' 追加  2008.12.9
        m_ReturnDialog = Windows.Forms.DialogResult.Cancel
        ' ======================================= 
        Me.Close()
    End Sub


    Private Sub CheckShowKinji_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckShowKinji.CheckedChanged
        ' Changes made while the form is still initialising are ignored, so the histogram is drawn
        ' only once the form is shown.
        If FlagFormShown = False Then Exit Sub
        DrawHistgram()
    End Sub

End Class
End Namespace
