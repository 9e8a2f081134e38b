' Keeps the two zoomable photo views of the second stage and the thumbnail strip in step with each
' other and with the working folders on disk. Files enter through CopyFileAndMakeBitmap1, and each
' thumbnail is rebuilt by ThumbNailShow from the copy in ThumbNailThisShowFolder. GoToStageTwo
' copies those files into ThisShowFolder and OrgFolder and loads the first two into the views with
' ReadFile. Zooming moves the emIndex counters, and 縮小描画1/縮小描画2 turn them into display sizes,
' scroll bars and offsets that GetPicX/GetMapX then use. ControlSetting must set PresentStage
' before the layout and enable helpers run, because they branch on it.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
''' <summary>
''' パノラマ写真作成フォームの残りの部品: 表示座標と画像座標の変換、拡大縮小、作業フォルダ、
''' サムネイル欄（1段目は並べ替えと選択、2段目は合成の進み具合を表示）、段の切り替え。
''' 作業フォルダは emstrParentFolderPath の下に ThumbNailOrgFolder（取り込んだ元の写真）、
''' ThumbNailThisShowFolder（1段目で編集中の写真）、ThisShowFolder／OrgFolder（2段目の写真と
''' その控え）、PreFolder／PosFolder（アンドゥ・リドゥ用）を置く。
''' </summary>
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    ''' <summary>サムネイルの並べ替え: 押した写真の番号（-1 はなし）と押した位置。</summary>
    Private DragThumbNailIndex As Integer = -1
    Private DragStartPoint As Point
    Private DragInsertIndex As Integer = -1
    ''' <summary>
    ''' Each view takes this as its starting ChangeSizeRate in ReadFile, so a zoom step scales by
    ''' 1.15 going up and by 0.85 going down.
    ''' </summary>
    Private Const ZoomStepRate As Single = 0.15F
    ''' <summary>
    ''' Margin in pixels that ControlArrange keeps between the form edge and the panels, and between
    ''' the two stage-two views.
    ''' </summary>
    Private Const FormBT As Integer = 12

#Region "座標変換"
    ''' <summary>
    ''' 画像の X 座標（ピクセル）を表示ビュー上の X 座標にする。表示が枠より大きい時は
    ''' PicLeft が 0 でスクロール量を引き、小さい時はスクロール量が 0 で PicLeft だけずれる。
    ''' </summary>
    Private Function GetPicX(ByVal X As Single, ByVal tmpPicViewKind As EnumPicViewKind) As Single
        ' Width and height share one factor (PictW/embW) because 縮小描画1/2 scale both sides by the
        ' same multiRate, so the aspect ratio is kept.
        If tmpPicViewKind = EnumPicViewKind.MM_Two Then
            ' A zero bitmap width means no image is loaded, so the coordinate is passed through
            ' unchanged rather than dividing by zero.
            If embW2 = 0 Then Return X
            Return PicLeft2 - HScrollValue2 + X * PictW2 / embW2
        Else
            If embW1 = 0 Then Return X
            ' Example: embW1 = 4000, PictW1 = 1000, PicLeft1 = 0, HScrollValue1 = 200, X = 1000
            ' gives 0 - 200 + 1000*1000/4000 = 50.
            Return PicLeft1 - HScrollValue1 + X * PictW1 / embW1
        End If
    End Function

    Private Function GetPicY(ByVal Y As Single, ByVal tmpPicViewKind As EnumPicViewKind) As Single
        If tmpPicViewKind = EnumPicViewKind.MM_Two Then
            If embW2 = 0 Then Return Y
            ' The vertical mapping also uses the width ratio, which equals the height ratio
            ' because both sides are scaled by one factor.
            Return PicTop2 - VScrollValue2 + Y * PictW2 / embW2
        Else
            If embW1 = 0 Then Return Y
            Return PicTop1 - VScrollValue1 + Y * PictW1 / embW1
        End If
    End Function

    ''' <summary>GetPicX の逆: 表示ビュー上の X 座標を画像の X 座標（ピクセル）にする。</summary>
    Private Function GetMapX(ByVal X As Single, ByVal tmpPicViewKind As EnumPicViewKind) As Single
        If tmpPicViewKind = EnumPicViewKind.MM_Two Then
            If PictW2 = 0 Then Return X
            ' Inverse of the earlier example: (50 + 200 - 0) * 4000 / 1000 = 1000, so the image
            ' point is recovered.
            Return (X + HScrollValue2 - PicLeft2) * embW2 / PictW2
        Else
            If PictW1 = 0 Then Return X
            Return (X + HScrollValue1 - PicLeft1) * embW1 / PictW1
        End If
    End Function

    Private Function GetMapY(ByVal Y As Single, ByVal tmpPicViewKind As EnumPicViewKind) As Single
        If tmpPicViewKind = EnumPicViewKind.MM_Two Then
            If PictW2 = 0 Then Return Y
            Return (Y + VScrollValue2 - PicTop2) * embW2 / PictW2
        Else
            If PictW1 = 0 Then Return Y
            Return (Y + VScrollValue1 - PicTop1) * embW1 / PictW1
        End If
    End Function

    ''' <summary>多角形の頂点ハンドルの矩形（頂点を中心に上下左右 HandleBT）。</summary>
    Private Function GetMoveOnePointRect(ByVal X As Single, ByVal Y As Single) As cAPIFunctions.RECTEx
        Dim rc As cAPIFunctions.RECTEx
        ' The resulting square has sides of 2*HandleBT, centred on the vertex, and is rounded to
        ' whole pixels.
        cAPIFunctions.SetRect(rc, CInt(X - HandleBT), CInt(Y - HandleBT), CInt(X + HandleBT), CInt(Y + HandleBT))
        Return rc
    End Function

    ''' <summary>マウスカーソルをビュー上の (X, Y) に移す（拡大縮小で同じ画像の点の上に戻す）。</summary>
    Private Sub SetCursor(ByVal pic As System.Windows.Forms.Control, ByVal X As Single, ByVal Y As Single)
        Try
            ' Any failure while moving the cursor (for example a control without a handle) is
            ' swallowed, so zooming never stops over cursor placement.
            System.Windows.Forms.Cursor.Position = pic.PointToScreen(New Point(CInt(X), CInt(Y)))
        Catch
        End Try
    End Sub
#End Region

#Region "拡大縮小"
    ''' <summary>
    ''' 縮小（blnAllShow = True は全体表示）。1段目はサムネイルの大きさ、2段目は選んでいるビュー
    ''' （どちらも選んでいなければ両方）の表示倍率を変える。
    ''' </summary>
    Private Sub 縮小(ByVal blnAllShow As Boolean)
        If PresentStage = EnumStage.MM_OneStage Then
            If blnAllShow Then
                ' Whole-view display for the strip resets to the smallest thumbnail step, 1. A
                ' plain shrink stops at 1 and returns without redrawing.
                emIndex = 1
            ElseIf emIndex > 1 Then
                emIndex -= 1
            Else
                Exit Sub
            End If
            ' Stage one only resizes the thumbnails; the picture views are not touched.
            Call ThumbNailShow()
            Exit Sub
        End If
        ' With no view chosen (neither MM_One nor MM_Two), every view that holds a bitmap is
        ' shrunk or refitted.
        If PicViewKind = EnumPicViewKind.MM_One Then
            If PicView1hBitmap <> 0 Or blnAllShow Then 縮小描画1(blnAllShow)
        ElseIf PicViewKind = EnumPicViewKind.MM_Two Then
            If PicView2hBitmap <> 0 Or blnAllShow Then 縮小描画2(blnAllShow)
        Else
            If PicView1hBitmap <> 0 Then 縮小描画1(blnAllShow)
            If PicView2hBitmap <> 0 Then 縮小描画2(blnAllShow)
        End If
    End Sub

    Private Sub 拡大()
        If PresentStage = EnumStage.MM_OneStage Then
            ' サムネイルは欄の高さに収まる間だけ大きくする
            If emIndex >= MaxemIndex Then Exit Sub
            ' The next size grows by 1.5 per step. For example, with ThumbNailHeightConst1 = 60
            ' and emIndex = 2 the next height is 135.
            Dim nextH As Integer = CInt(ThumbNailHeightConst1 * (1.5 ^ emIndex))
            ' The grown thumbnail plus label row, margins and horizontal bar must still fit in the
            ' strip's height. Otherwise emIndex stays unchanged.
            If nextH + LabelRowBT + PanoramaBT + ThumbNailColBT1 * 2 > PanelThumbNail.ClientSize.Height - HScroll0.Height Then Exit Sub
            emIndex += 1
            Call ThumbNailShow()
            Exit Sub
        End If
        If PicViewKind = EnumPicViewKind.MM_One Then
            拡大描画1()
        ElseIf PicViewKind = EnumPicViewKind.MM_Two Then
            拡大描画2()
        Else
            拡大描画1()
            拡大描画2()
        End If
    End Sub

    ''' <summary>
    ''' ビュー1を一段拡大する。縮小描画1 は段を一つ下げてから描き直すので、二つ上げて呼ぶと
    ''' 一段上がった倍率で（カーソルの下の点を保ったまま）描き直される。
    ''' </summary>
    Private Sub 拡大描画1()
        ' A view without a bitmap, or one already at its top step Nmax1, is left alone.
        If PicView1hBitmap = 0 Then Exit Sub
        If emIndex1 >= Nmax1 Then Exit Sub
        ' Raising by two and letting 縮小描画1 take one away gives a net step of +1. For example, 0
        ' becomes 2, then 1, giving a scale of 1.15.
        emIndex1 += 2
        縮小描画1(False)
    End Sub

    Private Sub 拡大描画2()
        If PicView2hBitmap = 0 Then Exit Sub
        If emIndex2 >= Nmax2 Then Exit Sub
        emIndex2 += 2
        縮小描画2(False)
    End Sub

    ''' <summary>ビュー1 について 縮小描画2 と同じことをする。</summary>
    Private Sub 縮小描画1(ByVal blnAllShow As Boolean)
        Dim tmpH As Integer
        Dim tmpX As Single
        Dim tmpY As Single
        Dim blnInside As Boolean

        tmpX = PicLeft1
        tmpY = PicTop1
        On Error Resume Next

        Dim curX As Single, curY As Single
        Dim multiRate As Single
        Dim newW1 As Integer, newH1 As Integer
        ' A normal step lowers emIndex1 by one. Negative steps scale by (1 - rate)^-index and zero
        ' or positive steps by (1 + rate)^index, with width and height both multiplied.
        If blnAllShow = False Then
            emIndex1 -= 1
            If emIndex1 < 0 Then
                ' Example: rate 0.15 and emIndex1 = -2 give 0.85^2 = 0.7225, so an image 4000 wide
                ' becomes 2890 wide.
                multiRate = CSng((1.0F - ChangeSizeRate1) ^ -emIndex1)
                newW1 = CInt(embW1 * multiRate)
                newH1 = CInt(embH1 * multiRate)
            Else
                ' Example: emIndex1 = 3 gives 1.15^3 ≈ 1.521, so an image 4000 wide becomes 6083
                ' wide.
                multiRate = CSng((1.0F + ChangeSizeRate1) ^ emIndex1)
                newW1 = CInt(embW1 * multiRate)
                newH1 = CInt(embH1 * multiRate)
            End If

            ' Below the lowest step -Nmin1 the index is put back and nothing is redrawn, so
            ' shrinking stops at the floor.
            If emIndex1 < (-1 * Nmin1) Then
                emIndex1 = emIndex1 + 1
                Exit Sub
            End If
        Else
            ' Whole-view display starts one step above the floor. Only when both sides still
            ' overflow the view does it drop to the floor itself; a single overflowing side keeps
            ' the scroll bar.
            emIndex1 = -1 * Nmin1 + 1
            multiRate = CSng((1.0F - ChangeSizeRate1) ^ -emIndex1)
            newW1 = CInt(embW1 * multiRate)
            newH1 = CInt(embH1 * multiRate)
            If newW1 > MaxPictW1 And newH1 > MaxPictH1 Then
                emIndex1 = -1 * Nmin1
                multiRate = CSng((1.0F - ChangeSizeRate1) ^ -emIndex1)
                newW1 = CInt(embW1 * multiRate)
                newH1 = CInt(embH1 * multiRate)
            End If
        End If
        PicCorner1.Visible = False

        Dim resizeRate As Single
        ' resizeRate is the ratio of new to old display width, and it scales the scroll offsets.
        ' When PictW1 is 0 (right after ReadFile) it is 1, so nothing is carried over from a
        ' previous image.
        If PictW1 > 0 Then
            resizeRate = newW1 / PictW1
        Else
            resizeRate = 1
        End If
        PictW1 = newW1
        PictH1 = newH1
        ' The point under the cursor is the zoom anchor. If the cursor is outside the view, the
        ' view centre is used and the cursor will not be moved afterwards.
        curX = PicView1.PointToClient(Cursor.Position).X
        curY = PicView1.PointToClient(Cursor.Position).Y
        blnInside = True
        If PicView1.ClientRectangle.Contains(CInt(curX), CInt(curY)) = False Then
            curX = PicView1.ClientRectangle.Width / 2.0#
            curY = PicView1.ClientRectangle.Height / 2.0#
            blnInside = False
        End If

        Dim tmpPLeftX As Single
        Dim tmpPLeftX2 As Single
        Dim tmpVBMax As Integer

        ' When the scaled image is wider than the view, a scroll bar is needed. The offset is
        ' chosen so that the image point under curX stays under curX.
        If PictW1 > MaxPictW1 Then
            ' Example: scroll 100, curX 200, resizeRate 2 gives (100 + 200) * 2 - 200 = 400, so
            ' the point that was at 300 (now at 600) stays 200 from the left edge.
            tmpPLeftX = HScrollValue1 + curX
            tmpPLeftX = tmpPLeftX * resizeRate - curX
            tmpPLeftX2 = HScrollValue1 * resizeRate
            If tmpPLeftX < 0 Then
                tmpPLeftX = 0
                tmpPLeftX2 = HScrollValue1 * resizeRate
            End If
            ' This holds the horizontal bar's height, which later shortens the vertical bar so the
            ' two bars do not overlap.
            tmpVBMax = HScroll1.Height
        Else
            tmpPLeftX = 0
            ' A narrower image needs no horizontal scrolling, so the offset is 0 and the image is
            ' centred further down.
            tmpPLeftX2 = HScrollValue1 * resizeRate
            tmpVBMax = 0
        End If
        Dim tmpHBMax As Integer
        Dim tmpPLeftY As Single
        Dim tmpPLeftY2 As Single
        ' The vertical axis follows the same rules as the horizontal one. A negative offset, which
        ' happens when zooming near the top, is clamped to 0.
        If PictH1 > MaxPictH1 Then
            tmpPLeftY = VScrollValue1 + curY
            tmpPLeftY = tmpPLeftY * resizeRate - curY
            If tmpPLeftY < 0 Then
                tmpPLeftY = 0
            End If
            tmpPLeftY2 = VScrollValue1 * resizeRate
            If tmpPLeftY < 0 Then
                tmpPLeftY = 0
                tmpPLeftY2 = VScrollValue1 * resizeRate
            End If
            tmpHBMax = VScroll1.Width
        Else
            tmpPLeftY = 0
            tmpPLeftY2 = VScrollValue1 * resizeRate
            tmpHBMax = 0
        End If

        FlagScroll = True
        With VScroll1
            .Visible = False
            If PictH1 > MaxPictH1 Then
                .Value = 0
                ' The vertical bar hugs the right edge, and it is shortened by the horizontal
                ' bar's height only when that bar will also show.
                .SetBounds(MaxPictW1 - .Width, 0, .Width, MaxPictH1 - tmpVBMax)
                .BringToFront()
                PicTop1 = 0
                PicHeight1 = MaxPictH1
                ' With this Maximum the bar's Value can reach exactly PictH1 minus the visible
                ' height. For example, 1500 - (600 - 17) = 917.
                .Maximum = PictH1 - (MaxPictH1 - tmpVBMax) + .LargeChange - 1
                ' VMaxValue1 is the largest reachable offset. The anchor offset is clamped to it
                ' so the bottom of the image never scrolls past the view.
                VMaxValue1 = .Maximum - .LargeChange + 1
                If tmpPLeftY > VMaxValue1 Then
                    tmpPLeftY = VMaxValue1
                End If
                .Value = CInt(tmpPLeftY)
                OldVScrollValue1 = tmpPLeftY2
                If blnAllShow = False Then
                    ' VScrollValue1 still holds the old offset here and is replaced on the next
                    ' line, so this new cursor position must be computed first.
                    curY = (curY - tmpPLeftY + VScrollValue1) * resizeRate - tmpPLeftY2
                End If
                VScrollValue1 = tmpPLeftY
                .Visible = True
                .Refresh()
            Else
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                ' A shorter image is centred vertically. For example, a view 600 high showing an
                ' image 400 high puts PicTop1 at 100.
                PicTop1 = (MaxPictH1 - PictH1) / 2
                PicHeight1 = PictH1
                If blnAllShow = False Then
                    curY = (curY - tmpPLeftY + VScrollValue1) * resizeRate + PicTop1
                End If
                VScrollValue1 = 0
                OldVScrollValue1 = tmpPLeftY2
            End If
        End With
        With HScroll1
            .Value = 0
            .Visible = False
            If PictW1 > MaxPictW1 Then
                .Value = 0
                .SetBounds(0, MaxPictH1 - .Height, MaxPictW1 - tmpHBMax, .Height)
                .BringToFront()
                PicLeft1 = 0
                PicWidth1 = MaxPictW1
                ' The horizontal range is built the same way as the vertical one, reduced by the
                ' vertical bar's width when that bar is shown.
                .Maximum = PictW1 - (MaxPictW1 - tmpHBMax) + .LargeChange - 1
                If ((Me.VScroll1.Maximum - Me.VScroll1.LargeChange + 1) <> 0) Then
                    ' The horizontal SmallChange scales the vertical one by the ratio of the two
                    ' ranges, with a minimum of 1. If the vertical range is zero,
                    ' ThumbNailHeightConst2 is used instead.
                    tmpH = CInt(Int((VScroll1.SmallChange * (.Maximum - .LargeChange + 1)) / (VScroll1.Maximum - VScroll1.LargeChange + 1)))
                    If tmpH < 1 Then
                        tmpH = 1
                    End If
                Else
                    tmpH = ThumbNailHeightConst2
                End If
                .SmallChange = tmpH
                HMaxValue1 = .Maximum - .LargeChange + 1
                If tmpPLeftX > HMaxValue1 Then
                    tmpPLeftX = HMaxValue1
                End If
                .Value = CInt(tmpPLeftX)
                OldHScrollValue1 = tmpPLeftX2
                If blnAllShow = False Then
                    curX = (curX - tmpPLeftX + HScrollValue1) * resizeRate - tmpPLeftX2
                End If
                HScrollValue1 = tmpPLeftX
                .Visible = True
                .Refresh()
            Else
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                ' A narrower image is centred horizontally in the same way as the vertical case.
                PicLeft1 = (MaxPictW1 - PictW1) / 2
                PicWidth1 = PictW1
                If blnAllShow = False Then
                    curX = (curX - tmpPLeftX + HScrollValue1) * resizeRate + PicLeft1
                End If
                HScrollValue1 = 0
                OldHScrollValue1 = tmpPLeftX2
            End If
        End With
        FlagScroll = False
        ' The corner block fills the square where the two bars meet, and it is only shown when
        ' both bars are visible.
        If HScroll1.Visible = True And VScroll1.Visible = True Then
            With PicCorner1
                .SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + VScroll1.Height, VScroll1.Width, HScroll1.Height)
                .BringToFront()
                .Visible = True
            End With
        End If
        If blnAllShow = False Then

            ' The cursor is moved only if it was inside the view, so a zoom started from a toolbar
            ' button does not pull the pointer into the picture.
            If blnInside = True Then
                Call SetCursor(PicView1, curX, curY)
            End If
        End If
        PicView1.Refresh()
        ' The Old values are synced to the new offsets last, so later scroll handling starts from
        ' the zoomed state.
        OldVScrollValue1 = VScrollValue1
        OldHScrollValue1 = HScrollValue1

    End Sub
#End Region

#Region "画像の読み込み"
    ''' <summary>
    ''' 写真ファイルをビューに読み込み、全体が見える倍率で表示する。前の画像は捨てる。
    ''' </summary>
    Private Sub ReadFile(ByVal strFilePath As String, ByVal tmpPicViewKind As EnumPicViewKind)
        Dim hBitmap As Integer
        Dim w, h As Integer
        If Not My.Computer.FileSystem.FileExists(strFilePath) Then Exit Sub
        Dim status As Integer = cDrawPicture.DrawPic(strFilePath, hBitmap, 0, 0, False, w, h, 0, True, False)
        ' A nonzero status or a zero handle counts as failure. The view then keeps its current
        ' image and bitmap.
        If status <> 0 Or hBitmap = 0 Then Exit Sub
        ' w and h are read back from the bitmap handle, so embW/embH always match the bitmap
        ' actually stored.
        Call GetBitmapSize(hBitmap, w, h)

        If tmpPicViewKind = EnumPicViewKind.MM_Two Then
            If PicView2.Image IsNot Nothing Then
                PicView2.Image.Dispose()
                PicView2.Image = Nothing
            End If
            ' The previous GDI bitmap is deleted before the new handle is stored, so each view
            ' owns at most one handle.
            DeletePicViewhBitmap(EnumPicViewKind.MM_Two)
            PicView2hBitmap = hBitmap
            embW2 = w
            embH2 = h
            MaxPictW2 = PicView2.ClientSize.Width
            MaxPictH2 = PicView2.ClientSize.Height
            ChangeSizeRate2 = ZoomStepRate
            emIndex2 = 0
            ' Zeroing PictW2 and the scroll values makes the next 縮小描画2 use resizeRate 1 with no
            ' carried-over offset.
            PictW2 = 0
            HScrollValue2 = 0
            VScrollValue2 = 0
            Call FixChangeSizeRate2()
            ' PictW2 is cleared again so it is zero when 縮小描画2 runs, whatever FixChangeSizeRate2
            ' left in it.
            PictW2 = 0
            縮小描画2(True)
        Else
            If PicView1.Image IsNot Nothing Then
                PicView1.Image.Dispose()
                PicView1.Image = Nothing
            End If
            DeletePicViewhBitmap(EnumPicViewKind.MM_One)
            PicView1hBitmap = hBitmap
            embW1 = w
            embH1 = h
            ' The view's current client size sets the limits for fitting, so ReadFile must run
            ' after the view has been laid out.
            MaxPictW1 = PicView1.ClientSize.Width
            MaxPictH1 = PicView1.ClientSize.Height
            ChangeSizeRate1 = ZoomStepRate
            emIndex1 = 0
            PictW1 = 0
            HScrollValue1 = 0
            VScrollValue1 = 0
            Call FixChangeSizeRate1()
            PictW1 = 0
            縮小描画1(True)
        End If
    End Sub

    Private Sub DeletePicViewhBitmap(ByVal tmpPicViewKind As EnumPicViewKind)
        If tmpPicViewKind = EnumPicViewKind.MM_Two Then
            If PicView2hBitmap <> 0 Then
                cAPIFunctions.DeleteObject(PicView2hBitmap)
                PicView2hBitmap = 0
            End If
        Else
            If PicView1hBitmap <> 0 Then
                cAPIFunctions.DeleteObject(PicView1hBitmap)
                PicView1hBitmap = 0
            End If
        End If
    End Sub

    ''' <summary>ビューの大きさが変わった時、表示倍率の範囲を取り直して全体表示し直す。</summary>
    Private Sub RefitPicViews()
        ' The new client sizes are read first, because FixChangeSizeRate and the whole-view redraw
        ' both depend on them.
        MaxPictW1 = PicView1.ClientSize.Width
        MaxPictH1 = PicView1.ClientSize.Height
        MaxPictW2 = PicView2.ClientSize.Width
        MaxPictH2 = PicView2.ClientSize.Height
        ' A view with no bitmap, or one that has collapsed to zero width (for example while
        ' minimised), is skipped.
        If PicView1hBitmap <> 0 AndAlso MaxPictW1 > 0 Then
            Call FixChangeSizeRate1()
            縮小描画1(True)
        End If
        If PicView2hBitmap <> 0 AndAlso MaxPictW2 > 0 Then
            Call FixChangeSizeRate2()
            縮小描画2(True)
        End If
    End Sub
#End Region

#Region "作業フォルダ"
    ''' <summary>作業フォルダの下にフォルダを作る（既にあれば何もしない）。作れなければ False。</summary>
    Private Function CreateFolder(ByVal FolderName As String) As Boolean
        ' The path is joined by plain concatenation, so the separator must already be part of
        ' emstrParentFolderPath or of the folder name.
        Dim strFolderPath As String = emstrParentFolderPath & FolderName
        If Not My.Computer.FileSystem.DirectoryExists(strFolderPath) Then
            Try
                My.Computer.FileSystem.CreateDirectory(strFolderPath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End Try
        End If
        Return True
    End Function

    ''' <summary>作業フォルダの下のフォルダの中のファイルを全部消す（無ければ作る）。</summary>
    Private Sub SubMakeTempFolderEmpty(ByVal strFolderName As String)
        Dim strFolderPath As String = emstrParentFolderPath & strFolderName
        If My.Computer.FileSystem.DirectoryExists(strFolderPath) Then
            Dim files() As String = Nothing
            Try
                ' Only files directly inside the folder are removed; subfolders are kept. A failed
                ' listing or a file that cannot be deleted is skipped silently.
                files = System.IO.Directory.GetFiles(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)
            Catch
            End Try
            If files IsNot Nothing Then
                For Each f As String In files
                    Try
                        System.IO.File.Delete(f)
                    Catch
                    End Try
                Next
            End If
        Else
            ' A missing folder is created instead, so on return the folder exists and is empty
            ' unless creation or deletion failed.
            Call CreateFolder(strFolderName)
        End If
    End Sub

    ''' <summary>
    ''' アンドゥ・リドゥ用のフォルダを空にしてアンドゥ等を使えなくする。FlagAll が True なら
    ''' 写真の入ったフォルダ（サムネイル用と2段目用）も空にする。
    ''' </summary>
    Private Sub MakeTempFolderEmpty(ByVal FlagAll As Boolean)
        ' The undo and redo folders are always cleared, and undo/redo is switched off at the end
        ' so the buttons do not point at deleted files.
        SubMakeTempFolderEmpty(PreFolderName)
        SubMakeTempFolderEmpty(PosFolderName)
        If FlagAll Then
            SubMakeTempFolderEmpty(ThumbNailThisShowFolderName)
            SubMakeTempFolderEmpty(ThumbNailOrgFolderName)
            SubMakeTempFolderEmpty(ThisShowFolderName)
            SubMakeTempFolderEmpty(OrgFolderName)
        End If
        Call UnDoReDoEnableChange(False)
    End Sub

    ''' <summary>
    ''' 2段目で合成に使う写真の元（取り込んだままの写真）があるフォルダ。保存画面が撮影情報
    ''' （GPS 等）を読む。
    ''' </summary>
    Public Function GetStage2ParentFolderPath() As String
        ' Callers outside the form read the untouched copies of the imported photos through this
        ' path.
        Return emstrParentFolderPath & ThumbNailOrgFolderName
    End Function

    ''' <summary>ビュー2 に出している写真の番号（emstrFileNameArray の添字）。無ければ -1。</summary>
    Private Function GetPicView2strFileNameIndex() As Integer
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(emstrFileNameArray, 0)
            ' Names are compared ignoring case, matching the case-insensitive check used when
            ' imported names are made unique.
            If String.Compare(emstrFileNameArray(i), PicView2strFileName, True) = 0 Then Return i
        Next
        Return -1
    End Function

    ''' <summary>写真の番号（0 から）を丸数字にする。</summary>
    Private Function GetStringNum(ByVal Index As Integer) As String
        ' Indexes 0 to 19 map to the circled digits ① to ⑳ (U+2460 upward). Index 20 gives "(21)",
        ' and a negative index gives an empty string.
        If Index >= 0 And Index < 20 Then
            Return ChrW(&H2460 + Index).ToString()
        End If
        If Index < 0 Then Return String.Empty
        Return "(" & CStr(Index + 1) & ")"
    End Function
#End Region

#Region "サムネイル"
    ''' <summary>
    ''' サムネイル用の DIB（bmi の大きさ、白地）に hSrcBitmap を縦横比を保って収めて返す。
    ''' FlagDeleteSrc が True なら hSrcBitmap は捨てる。
    ''' </summary>
    Private Function SubMakeThumbNail(ByVal hDC As Integer, ByRef bmi As cPublicVar.BITMAPINFO, ByVal hSrcBitmap As Integer, ByVal FlagDeleteSrc As Boolean) As Integer
        Dim bits As Integer
        Dim tW As Integer = bmi.bmiHeader.biWidth
        ' A negative biHeight (top-down DIB) still gives a positive height. A zero width or height
        ' yields no bitmap and returns 0.
        Dim tH As Integer = Math.Abs(bmi.bmiHeader.biHeight)
        If tW <= 0 Or tH <= 0 Then Return 0
        ' The DIB takes its size and format from bmi. The caller owns the returned handle and must
        ' delete it.
        Dim hDIB As Integer = cAPIFunctions.CreateDIBSection(hDC, bmi, cAPIFunctions.DIB_RGB_COLORS, bits, 0, 0)
        If hDIB = 0 Then Return 0

        Dim hDstDC As Integer = cAPIFunctions.CreateCompatibleDC(hDC)
        Dim hOldDst As Integer = cAPIFunctions.SelectObject(hDstDC, hDIB)
        Dim rc As cAPIFunctions.RECTEx
        ' The whole cell is filled white first, so the margins left when the photo's aspect ratio
        ' differs from the cell's stay white.
        cAPIFunctions.SetRect(rc, 0, 0, tW, tH)
        Dim hBrush As Integer = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        cAPIFunctions.FillRect(hDstDC, rc, hBrush)
        cAPIFunctions.DeleteObject(hBrush)

        If hSrcBitmap <> 0 Then
            Dim bW, bH As Integer
            Call GetBitmapSize(hSrcBitmap, bW, bH)
            If bW > 0 And bH > 0 Then
                Dim x, w, y, h As Single
                ' GetPicRect supplies the placement of the photo inside the tW × tH cell, and
                ' StretchBlt draws the full source into that rectangle.
                cPictureShow.GetPicRect(x, w, y, h, bW, bH, tH, tW)
                Dim hSrcDC As Integer = cAPIFunctions.CreateCompatibleDC(hDC)
                Dim hOldSrc As Integer = cAPIFunctions.SelectObject(hSrcDC, hSrcBitmap)
                cAPIFunctions.SetStretchBltMode(hDstDC, cAPIFunctions.HALFTONE)
                ' HALFTONE stretching needs the brush origin reset after the mode is set;
                ' otherwise the dithering pattern can be misaligned.
                cAPIFunctions.SetBrushOrgEx(hDstDC, 0, 0, 0)
                cAPIFunctions.StretchBlt(hDstDC, CInt(x), CInt(y), CInt(w), CInt(h), hSrcDC, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)
                ' The source bitmap is selected out and its DC deleted before the bitmap itself
                ' may be deleted, because a bitmap still selected into a DC cannot be freed.
                cAPIFunctions.SelectObject(hSrcDC, hOldSrc)
                cAPIFunctions.DeleteDC(hSrcDC)
            End If
            If FlagDeleteSrc Then cAPIFunctions.DeleteObject(hSrcBitmap)
        End If

        ' The DIB is selected out of the work DC before returning, so the caller receives a handle
        ' that is free to select elsewhere.
        cAPIFunctions.SelectObject(hDstDC, hOldDst)
        cAPIFunctions.DeleteDC(hDstDC)
        Return hDIB
    End Function

    ''' <summary>写真ファイルからサムネイル用の DIB を作る。読めなければ 0。</summary>
    Private Function MakeThumbNail(ByVal hDC As Integer, ByRef bmi As cPublicVar.BITMAPINFO, ByVal strFilePath As String) As Integer
        Dim hBitmap As Integer
        If Not My.Computer.FileSystem.FileExists(strFilePath) Then Return 0
        Dim status As Integer = cDrawPicture.DrawPic(strFilePath, hBitmap, 0, 0, False, 0, 0, 0, True, False)
        If status <> 0 Or hBitmap = 0 Then Return 0
        Return SubMakeThumbNail(hDC, bmi, hBitmap, True)
    End Function

    Private Function MakeThumbNailBitmapInfo() As cPublicVar.BITMAPINFO
        Dim bmi As cPublicVar.BITMAPINFO = Nothing
        bmi.Initialize()
        ' 24 bits per pixel with a positive height gives an uncompressed, bottom-up DIB of the
        ' current thumbnail size.
        bmi.bmiHeader.biSize = Marshal.SizeOf(bmi.bmiHeader)
        bmi.bmiHeader.biBitCount = 24
        bmi.bmiHeader.biHeight = ThumbNailHeight
        bmi.bmiHeader.biWidth = ThumbNailWidth
        bmi.bmiHeader.biPlanes = 1
        bmi.bmiHeader.biCompression = cAPIFunctions.BI_RGB
        Return bmi
    End Function

    ''' <summary>サムネイル欄の一こま（写真と番号札）の幅。</summary>
    Private Function ThumbNailCellWidth() As Integer
        Return ThumbNailWidth + ThumbNailColBT
    End Function

    ''' <summary>Index 番目のサムネイル（写真部分）の PicPanel 上の矩形。</summary>
    Private Function GetThumbNailRect(ByVal Index As Integer) As Rectangle
        Dim hs As Integer = 0
        Dim vs As Integer = 0
        If HScroll0.Visible Then hs = HScroll0.Value
        If VScroll0.Visible Then vs = VScroll0.Value
        ' Cells sit side by side in one row. For example, with ThumbNailColBT = 10 and a cell
        ' width of 110, index 2 starts at 230 minus the horizontal scroll.
        Return New Rectangle(ThumbNailColBT + Index * ThumbNailCellWidth() - hs, ThumbNailTop - vs, ThumbNailWidth, ThumbNailHeight)
    End Function

    Private Function GetThumbNailLabelRect(ByVal Index As Integer) As Rectangle
        Dim r As Rectangle = GetThumbNailRect(Index)
        ' The number label sits LabelRowBT below the photo and has the same width.
        Return New Rectangle(r.Left, r.Bottom + LabelRowBT, r.Width, LabelHeightConst)
    End Function

    ''' <summary>PicPanel 上の点にあるサムネイルの番号。無ければ -1。</summary>
    Private Function GetThumbNailIndex(ByVal X As Integer, ByVal Y As Integer) As Integer
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(emstrFileNameArray, 0)
            Dim r As Rectangle = GetThumbNailRect(i)
            ' Hit testing uses the union of photo and label, so clicking the number label also
            ' selects the photo.
            r = Rectangle.Union(r, GetThumbNailLabelRect(i))
            If r.Contains(X, Y) Then Return i
        Next
        Return -1
    End Function

    Private Function IsThumbNailSelected(ByVal Index As Integer) As Boolean
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(SelectedIndexArray, 0)
            If SelectedIndexArray(i) = Index Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' サムネイルを今の大きさで作り直し、スクロールバーを合わせて描き直す。
    ''' </summary>
    Private Sub ThumbNailShow()
        Call SetThumbNailSize()
        ThumbNailTop = ThumbNailColBT
        Dim n As Integer = cDrawPicture.GetUbound(emstrFileNameArray, 0)
        If n >= 0 Then
            ' The handle array is resized to the name list, keeping existing handles so they can
            ' be deleted before being replaced.
            If cDrawPicture.GetUbound(hBitmapArray, 0) <> n Then ReDim Preserve hBitmapArray(n)
            Dim bmi As cPublicVar.BITMAPINFO = MakeThumbNailBitmapInfo()
            Dim g As Graphics = PicPanel.CreateGraphics()
            Dim hDC As Integer = CInt(g.GetHdc())
            Dim i As Integer
            For i = 0 To n
                ' Every old thumbnail is freed before a new one is made, so resizing never leaks
                ' GDI bitmaps.
                If hBitmapArray(i) <> 0 Then
                    cAPIFunctions.DeleteObject(hBitmapArray(i))
                    hBitmapArray(i) = 0
                End If
                ' Thumbnails come from the edited copies, so rotations and corrections made in
                ' stage one show in the strip.
                hBitmapArray(i) = MakeThumbNail(hDC, bmi, emstrParentFolderPath & ThumbNailThisShowFolderName & emstrFileNameArray(i))
            Next
            ' The device context is given back before the scroll layout and repaint, because the
            ' Graphics object cannot be used while its HDC is held.
            g.ReleaseHdc(hDC)
            g.Dispose()
        End If
        Call ArrangeThumbNailScroll()
        FlagThumbNailShowCompleted = True
        PicPanel.Refresh()
    End Sub

    ''' <summary>サムネイル欄のスクロールバーと PicPanel の大きさを並べる写真の数に合わせる。</summary>
    Private Sub ArrangeThumbNailScroll()
        Dim areaW As Integer = PanelThumbNail.ClientSize.Width
        Dim areaH As Integer = PanelThumbNail.ClientSize.Height
        If areaW <= 0 Or areaH <= 0 Then Exit Sub
        Dim n As Integer = cDrawPicture.GetUbound(emstrFileNameArray, 0) + 1
        ' Content width is one cell per photo plus the left margin. Content height is one row of
        ' photo and label plus margins.
        Dim contentW As Integer = ThumbNailColBT + n * ThumbNailCellWidth()
        Dim contentH As Integer = ThumbNailTop + ThumbNailHeight + LabelRowBT + LabelHeightConst + ThumbNailColBT

        Dim needH As Boolean = contentW > areaW
        ' The vertical bar is needed if the content is taller than the area left after a
        ' horizontal bar, when that bar is needed.
        Dim needV As Boolean = contentH > areaH - If(needH, HScroll0.Height, 0)
        ' A vertical bar narrows the area, which can make a horizontal bar necessary after all, so
        ' the width is checked once more.
        If needV And Not needH Then needH = contentW > areaW - VScroll0.Width
        Dim viewW As Integer = areaW - If(needV, VScroll0.Width, 0)
        Dim viewH As Integer = areaH - If(needH, HScroll0.Height, 0)
        If viewW < 1 Then viewW = 1
        If viewH < 1 Then viewH = 1

        PicPanel.SetBounds(0, 0, viewW, viewH)
        With HScroll0
            If needH Then
                .SetBounds(0, viewH, viewW, .Height)
                .Minimum = 0
                .LargeChange = viewW
                .SmallChange = Math.Max(1, ThumbNailCellWidth() \ 4)
                ' With LargeChange equal to the visible width and Maximum at contentW - 1, the
                ' largest Value is contentW - viewW. A Value left past that after shrinking is
                ' pulled back.
                .Maximum = contentW - 1
                If .Value > contentW - viewW Then .Value = Math.Max(0, contentW - viewW)
                .Visible = True
            Else
                .Value = 0
                .Visible = False
            End If
        End With
        With VScroll0
            If needV Then
                .SetBounds(viewW, 0, .Width, viewH)
                .Minimum = 0
                .LargeChange = viewH
                .SmallChange = Math.Max(1, ThumbNailHeight \ 4)
                .Maximum = contentH - 1
                If .Value > contentH - viewH Then .Value = Math.Max(0, contentH - viewH)
                .Visible = True
            Else
                .Value = 0
                .Visible = False
            End If
        End With
        emPicCol = 0
        ' emPicCol is the index of the first column at least partly scrolled into view. For
        ' example, a scroll of 250 with cells 110 wide gives 2.
        If HScroll0.Visible AndAlso ThumbNailCellWidth() > 0 Then emPicCol = HScroll0.Value \ ThumbNailCellWidth()
    End Sub

    ''' <summary>
    ''' Index 番目のサムネイルを hDC に描く（ColIndex は表示中の先頭からの位置）。
    ''' </summary>
    Private Sub DrawDetailThumbNail(ByVal hDC As Integer, ByVal ColIndex As Integer, ByVal Index As Integer)
        If hDC = 0 Then Exit Sub
        ' The Graphics wraps the given HDC and is disposed here. Position comes only from
        ' GetThumbNailRect, so the scroll offset is applied there.
        Using g As Graphics = Graphics.FromHdc(CType(hDC, IntPtr))
            Call DrawThumbNailCell(g, Index)
        End Using
    End Sub

    ''' <summary>
    ''' サムネイル一こまを描く: 写真、選択枠（1段目）、番号札（2段目は合成中の組を桃色、合成済みを
    ''' 灰色にする）。
    ''' </summary>
    Private Sub DrawThumbNailCell(ByVal g As Graphics, ByVal Index As Integer)
        If Index < 0 Or Index > cDrawPicture.GetUbound(hBitmapArray, 0) Then Exit Sub
        Dim r As Rectangle = GetThumbNailRect(Index)
        Dim hBitmap As Integer = hBitmapArray(Index)
        ' A missing thumbnail (the file could not be read) is drawn as a white box, so the index
        ' still has a visible cell.
        If hBitmap <> 0 Then
            Dim hDC As IntPtr = g.GetHdc()
            Try
                Dim hMemDC As Integer = cAPIFunctions.CreateCompatibleDC(CInt(hDC))
                Dim hOld As Integer = cAPIFunctions.SelectObject(hMemDC, hBitmap)
                ' The thumbnail DIB is already the cell size, so a 1:1 BitBlt is enough.
                cAPIFunctions.BitBlt(CInt(hDC), r.Left, r.Top, r.Width, r.Height, hMemDC, 0, 0, cAPIFunctions.SRCCOPY)
                cAPIFunctions.SelectObject(hMemDC, hOld)
                cAPIFunctions.DeleteDC(hMemDC)
            Finally
                ' The HDC is released in Finally because the later GDI+ calls on g would fail
                ' while it is still held.
                g.ReleaseHdc(hDC)
            End Try
        Else
            g.FillRectangle(Brushes.White, r)
        End If
        g.DrawRectangle(Pens.Gray, r.Left, r.Top, r.Width - 1, r.Height - 1)

        Dim lr As Rectangle = GetThumbNailLabelRect(Index)
        Dim back As Color = SystemColors.Control
        Dim fore As Color = Color.Black
        ' In stage two a finished pair turns its labels the done colour with white text, which
        ' wins over the pink colour of the current pair.
        If PresentStage = EnumStage.MM_TwoStage Then
            If IsInStage2DoneIndex(Index) Then
                back = cAlbum2.ToColor(LabelStage2DoneIndexColor)
                fore = Color.White
            ElseIf Index = Stage2SelectedIndexArray(0) Or Index = Stage2SelectedIndexArray(1) Then
                back = cAlbum2.ToColor(LabelStage2SelectedIndexColor)
            End If
        ElseIf IsThumbNailSelected(Index) Then
            back = Color.FromArgb(51, 153, 255)
            fore = Color.White
        End If
        Using b As New SolidBrush(back)
            g.FillRectangle(b, lr)
        End Using
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Using b As New SolidBrush(fore)
            g.DrawString(GetStringNum(Index), Me.Font, b, New RectangleF(lr.Left, lr.Top, lr.Width, lr.Height), sf)
        End Using
        sf.Dispose()

        ' The thick blue frame marks the selection only in stage one, since stage two uses label
        ' colours instead.
        If PresentStage = EnumStage.MM_OneStage AndAlso IsThumbNailSelected(Index) Then
            Using p As New Pen(Color.FromArgb(51, 153, 255), 3)
                g.DrawRectangle(p, r.Left - 2, r.Top - 2, r.Width + 3, r.Height + 3)
            End Using
        End If
    End Sub

    Private Function IsInStage2DoneIndex(ByVal Index As Integer) As Boolean
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(Stage2DoneIndexArray, 0)
            If Stage2DoneIndexArray(i) = Index Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' 写真ファイルを取り込む: 作業フォルダ（元の控えと編集用）に写し、サムネイルを作って欄の
    ''' 末尾に足す。一度に扱えるのは LimitKosu 枚まで。同じ名前は番号を付けて分ける。
    ''' </summary>
    Private Sub CopyFileAndMakeBitmap1(ByVal strFileNames() As String)
        If strFileNames Is Nothing Then Exit Sub
        If PresentStage = EnumStage.MM_TwoStage Then Exit Sub
        CreateFolder(ThumbNailOrgFolderName)
        CreateFolder(ThumbNailThisShowFolderName)
        Call SetThumbNailSize()
        Dim bmi As cPublicVar.BITMAPINFO = MakeThumbNailBitmapInfo()
        Dim g As Graphics = PicPanel.CreateGraphics()
        Dim hDC As Integer = CInt(g.GetHdc())
        Dim FlagOver As Boolean = False
        Me.Cursor = Cursors.WaitCursor
        Try
            For Each src As String In strFileNames
                If String.IsNullOrEmpty(src) Then Continue For
                If Not My.Computer.FileSystem.FileExists(src) Then Continue For
                ' The check runs before each copy, so the strip stops at exactly LimitKosu photos.
                ' The rest are dropped and the user is told once afterwards.
                If cDrawPicture.GetUbound(emstrFileNameArray, 0) + 1 >= LimitKosu Then
                    FlagOver = True
                    Exit For
                End If
                ' The unique name is used for both copies and for the list, so the three always
                ' agree.
                Dim name As String = GetUniqueThumbNailFileName(System.IO.Path.GetFileName(src))
                Try
                    ' Both the untouched copy and the working copy are made. If either copy fails,
                    ' the photo is skipped and not added to the list.
                    My.Computer.FileSystem.CopyFile(src, emstrParentFolderPath & ThumbNailOrgFolderName & name, True)
                    My.Computer.FileSystem.CopyFile(src, emstrParentFolderPath & ThumbNailThisShowFolderName & name, True)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Continue For
                End Try
                ' The name and thumbnail arrays grow together, so each index refers to the same
                ' photo in both.
                Dim n As Integer = cDrawPicture.GetUbound(emstrFileNameArray, 0) + 1
                ReDim Preserve emstrFileNameArray(n)
                ReDim Preserve hBitmapArray(n)
                emstrFileNameArray(n) = name
                hBitmapArray(n) = MakeThumbNail(hDC, bmi, emstrParentFolderPath & ThumbNailThisShowFolderName & name)
            Next
        Finally
            g.ReleaseHdc(hDC)
            g.Dispose()
            Me.Cursor = Cursors.Default
        End Try
        If FlagOver Then
            MessageBox.Show("一度に合成できる写真は" & CStr(LimitKosu) & "枚までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' Moving on to stage two needs at least two photos, which means an upper bound of 1 or
        ' more.
        btnNext1.Enabled = (cDrawPicture.GetUbound(emstrFileNameArray, 0) >= 1)
        Call ArrangeThumbNailScroll()
        Call ShowStatusBar()
        PicPanel.Refresh()
    End Sub

    Private Function GetUniqueThumbNailFileName(ByVal strName As String) As String
        Dim baseName As String = System.IO.Path.GetFileNameWithoutExtension(strName)
        Dim ext As String = System.IO.Path.GetExtension(strName)
        Dim name As String = strName
        Dim k As Integer = 1
        ' Numbers are tried in turn from the original base name. For example, if img.jpg is taken
        ' the result is img(1).jpg, then img(2).jpg, never img(1)(1).jpg.
        Do While NameIsUsed(name)
            name = baseName & "(" & CStr(k) & ")" & ext
            k += 1
        Loop
        Return name
    End Function

    Private Function NameIsUsed(ByVal strName As String) As Boolean
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(emstrFileNameArray, 0)
            If String.Compare(emstrFileNameArray(i), strName, True) = 0 Then Return True
        Next
        ' A name also counts as used when a file of that name is already in the working folder,
        ' even if it is not in the list.
        Return My.Computer.FileSystem.FileExists(emstrParentFolderPath & ThumbNailThisShowFolderName & strName)
    End Function

    ''' <summary>サムネイルの並びで From 番目を To 番目へ移す（名前とサムネイルを一緒に動かす）。</summary>
    Private Sub MoveThumbNail(ByVal FromIndex As Integer, ByVal ToIndex As Integer)
        Dim n As Integer = cDrawPicture.GetUbound(emstrFileNameArray, 0)
        If FromIndex < 0 Or FromIndex > n Then Exit Sub
        If ToIndex < 0 Then ToIndex = 0
        If ToIndex > n Then ToIndex = n
        ' Out-of-range targets are clamped to the ends, and moving a photo onto itself changes
        ' nothing, including the selection.
        If FromIndex = ToIndex Then Exit Sub
        Dim name As String = emstrFileNameArray(FromIndex)
        Dim hb As Integer = hBitmapArray(FromIndex)
        Dim i As Integer
        ' Moving right shifts the ones in between left. For example, [A,B,C,D,E] moving 1 to 3
        ' gives [A,C,D,B,E].
        If FromIndex < ToIndex Then
            For i = FromIndex To ToIndex - 1
                emstrFileNameArray(i) = emstrFileNameArray(i + 1)
                hBitmapArray(i) = hBitmapArray(i + 1)
            Next
        Else
            ' Moving left shifts the ones in between right. For example, [A,B,C,D,E] moving 3 to 1
            ' gives [A,D,B,C,E].
            For i = FromIndex To ToIndex + 1 Step -1
                emstrFileNameArray(i) = emstrFileNameArray(i - 1)
                hBitmapArray(i) = hBitmapArray(i - 1)
            Next
        End If
        emstrFileNameArray(ToIndex) = name
        hBitmapArray(ToIndex) = hb
        ' Afterwards only the moved photo is selected, at its new index, which also becomes the
        ' anchor for range selection.
        ReDim SelectedIndexArray(0)
        SelectedIndexArray(0) = ToIndex
        LastSelectedIndex = ToIndex
        FlagThumbNailSelected = True
    End Sub
#End Region

#Region "段の切り替えと画面の状態"
    ''' <summary>
    ''' 画面の部品を段に合わせて出し入れし、並べる。FlagStageOne が True なら1段目（写真を並べる）、
    ''' False なら2段目（2枚ずつ接合点を指示して合成する）。
    ''' </summary>
    Private Sub ControlSetting(ByVal FlagStageOne As Boolean)
        If FlagStageOne Then
            ' PresentStage is set first because ImageCorrectionEnabledChange, ControlArrange and
            ' the strip drawing all branch on it.
            PresentStage = EnumStage.MM_OneStage
        Else
            PresentStage = EnumStage.MM_TwoStage
        End If
        lblDescription.Visible = FlagStageOne
        PanelButton1.Visible = FlagStageOne
        PanelButton2.Visible = Not FlagStageOne
        PanelView1.Visible = Not FlagStageOne
        PanelView2.Visible = Not FlagStageOne
        lblFirst.Visible = Not FlagStageOne
        lblSecond.Visible = Not FlagStageOne
        btnInstruction.Visible = Not FlagStageOne
        PanelThumbNail.Visible = True
        ' Stage one has no chosen view. In stage two the toolbar stays disabled until a view is
        ' chosen.
        If FlagStageOne Then
            GroupBoxInstruction.Visible = False
            GroupBoxPreview.Visible = False
            PicViewKind = EnumPicViewKind.MM_None
            ToolStrip1.Enabled = True
            btnNext1.Enabled = (cDrawPicture.GetUbound(emstrFileNameArray, 0) >= 1)
        Else
            If PicViewKind = EnumPicViewKind.MM_None Then ToolStrip1.Enabled = False
        End If
        開くToolStripButton1.Enabled = FlagStageOne
        全選択ToolStripButton1.Enabled = FlagStageOne
        全解除ToolStripButton1.Enabled = FlagStageOne
        Dim stage2Only As Boolean = Not FlagStageOne
        範囲設定ToolStripButton1.Enabled = stage2Only
        任意形範囲設定ToolStripButton1.Enabled = stage2Only
        範囲枠取り消しToolStripButton1.Enabled = stage2Only
        画像のトリミングToolStripButton1.Enabled = stage2Only
        If FlagStageOne Then
            ' Stage one's rotate and delete buttons depend on the current thumbnail selection. In
            ' stage two, rotation is always available and delete and reverse are not.
            Call ThumbNailSelectedToolStripEnabledChange()
        Else
            左90度ToolStripButton1.Enabled = True
            右90度ToolStripButton1.Enabled = True
            回転角入力ToolStripButton1.Enabled = True
            削除ToolStripButton1.Enabled = False
            並びを左右反転ToolStripButton1.Enabled = False
        End If
        ' The layout runs after the visibility changes, since ControlArrange places only the
        ' controls of the current stage.
        Call ImageCorrectionEnabledChange()
        Call ControlArrange()
        Call ShowStatusBar()
    End Sub

    ''' <summary>フォームの大きさと段に合わせて部品を並べる。</summary>
    Private Sub ControlArrange()
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Dim cw As Integer = Me.ClientSize.Width
        Dim top0 As Integer = ToolStrip1.Bottom + 6
        Dim bottom0 As Integer = StatusStrip1.Top - 6
        If PresentStage = EnumStage.MM_OneStage Then
            ' In stage one the description spans the width left of the button panel, and the strip
            ' fills the space below it down to the status bar.
            lblDescription.SetBounds(FormBT, top0, Math.Max(100, cw - FormBT * 3 - PanelButton1.Width), lblDescription.Height)
            Label1.Location = New Point(lblDescription.Left + 139, lblDescription.Top + 24)
            Label1.BringToFront()
            PanelButton1.Location = New Point(cw - FormBT - PanelButton1.Width, lblDescription.Bottom + 6)
            PanelThumbNail.SetBounds(FormBT, lblDescription.Bottom + 6, Math.Max(50, PanelButton1.Left - FormBT * 2), Math.Max(50, bottom0 - lblDescription.Bottom - 6))
        Else
            ' Stage two puts the buttons at the right. The preview and instruction boxes share one
            ' spot to their left, and the strip takes the remaining width at the top.
            Dim rightCol As Integer = cw - FormBT - PanelButton2.Width
            Dim boxW As Integer = Math.Max(GroupBoxPreview.Width, GroupBoxInstruction.Width)
            Dim boxLeft As Integer = rightCol - FormBT - boxW
            GroupBoxPreview.Location = New Point(boxLeft, top0)
            GroupBoxInstruction.Location = New Point(boxLeft, top0)
            Dim boxH As Integer = Math.Max(GroupBoxPreview.Height, GroupBoxInstruction.Height)
            btnInstruction.Left = rightCol
            Dim shown As GroupBox = If(GroupBoxPreview.Visible, GroupBoxPreview, GroupBoxInstruction)
            btnInstruction.Top = shown.Top + shown.Height - btnInstruction.Height
            PanelThumbNail.SetBounds(FormBT, top0, Math.Max(50, boxLeft - PanoramaBT - FormBT), boxH)

            Dim lblTop As Integer = top0 + boxH + 6
            Dim viewTop As Integer = lblTop + lblFirst.Height + 2
            Dim areaW As Integer = rightCol - FormBT * 2
            ' The two views share the width below the strip equally, with one FormBT gap between
            ' them, and each is at least 50 pixels.
            Dim viewW As Integer = Math.Max(50, (areaW - FormBT) \ 2)
            Dim viewH As Integer = Math.Max(50, bottom0 - viewTop)
            PanelView1.SetBounds(FormBT, viewTop, viewW, viewH)
            PanelView2.SetBounds(PanelView1.Right + FormBT, viewTop, viewW, viewH)
            lblFirst.SetBounds(PanelView1.Left, lblTop, viewW, lblFirst.Height)
            lblSecond.SetBounds(PanelView2.Left, lblTop, viewW, lblSecond.Height)
            PanelButton2.Location = New Point(rightCol, viewTop)
            ' Each picture control fills its panel. RefitPicViews or ReadFile then takes these
            ' client sizes as the fitting limits.
            PicView1.SetBounds(0, 0, PanelView1.ClientSize.Width, PanelView1.ClientSize.Height)
            PicView2.SetBounds(0, 0, PanelView2.ClientSize.Width, PanelView2.ClientSize.Height)
        End If
        ' The strip's size may have changed, so its scroll bars are recomputed on every layout.
        Call ArrangeThumbNailScroll()
    End Sub

    ''' <summary>画質調整のボタンとメニューは、調整する写真が一つに決まっている時だけ使える。</summary>
    Private Sub ImageCorrectionEnabledChange()
        Dim e As Boolean
        If PresentStage = EnumStage.MM_OneStage Then
            ' In stage one, correction needs exactly one selected thumbnail (upper bound 0). In
            ' stage two it needs a chosen view.
            e = (cDrawPicture.GetUbound(SelectedIndexArray, 0) = 0)
        Else
            e = (PicViewKind <> EnumPicViewKind.MM_None)
        End If
        明るさコントラストガンマ補正ToolStripButton1.Enabled = e
        レベル補正ヒストグラムToolStripButton1.Enabled = e
        自動レベル補正ToolStripButton1.Enabled = e
        自動コントラスト補正ToolStripButton1.Enabled = e
        黒つぶれ暗部補正ToolStripButton1.Enabled = e
        明るさコントラストガンマ補正ToolStripMenuItem.Enabled = e
        レベル補正ヒストグラムToolStripMenuItem.Enabled = e
        自動レベル補正ToolStripMenuItem.Enabled = e
        自動コントラスト補正ToolStripMenuItem.Enabled = e
        黒つぶれ暗部補正ToolStripMenuItem.Enabled = e
    End Sub

    ''' <summary>メニューの Enabled を、同じ働きのツールボタンと今の段に合わせる。</summary>
    Private Sub MenuEnableChange()
        Dim usable As Boolean = ToolStrip1.Enabled
        左90回転ToolStripMenuItem.Enabled = usable And 左90度ToolStripButton1.Enabled
        右90回転ToolStripMenuItem.Enabled = usable And 右90度ToolStripButton1.Enabled
        回転角入力ToolStripMenuItem.Enabled = usable And 回転角入力ToolStripButton1.Enabled
        並びを左右反転ToolStripMenuItem.Enabled = usable And 並びを左右反転ToolStripButton1.Enabled
        写真を削除ToolStripMenuItem.Enabled = usable And 削除ToolStripButton1.Enabled
        範囲設定矩形ToolStripMenuItem.Enabled = usable And 範囲設定ToolStripButton1.Enabled
        範囲設定任意系ToolStripMenuItem.Enabled = usable And 任意形範囲設定ToolStripButton1.Enabled
        範囲設定解除ToolStripMenuItem.Enabled = usable And 範囲枠取り消しToolStripButton1.Enabled
        画像トリミングToolStripMenuItem.Enabled = usable And 画像のトリミングToolStripButton1.Enabled
        画像トリミングToolStripMenuItem.Checked = 画像のトリミングToolStripButton1.Checked
        拡大ToolStripMenuItem.Enabled = usable And 拡大ToolStripButton1.Enabled
        縮小ToolStripMenuItem.Enabled = usable And 縮小ToolStripButton1.Enabled
        全体表示ToolStripMenuItem.Enabled = usable And 全体表示ToolStripButton1.Enabled
        アンドウ1つ前に戻るToolStripMenuItem.Enabled = usable And アンドゥToolStripButton1.Enabled
        リドウToolStripMenuItem.Enabled = usable And リドゥToolStripButton1.Enabled
        現在の画像を画質調整前に戻すリセットToolStripMenuItem.Enabled = usable And リセットToolStripButton1.Enabled
        ' ImageCorrectionEnabledChange must run before the override below, or it would re-enable
        ' the corrections while the toolbar is disabled.
        Call ImageCorrectionEnabledChange()
        If Not usable Then
            明るさコントラストガンマ補正ToolStripMenuItem.Enabled = False
            レベル補正ヒストグラムToolStripMenuItem.Enabled = False
            自動レベル補正ToolStripMenuItem.Enabled = False
            自動コントラスト補正ToolStripMenuItem.Enabled = False
            黒つぶれ暗部補正ToolStripMenuItem.Enabled = False
        End If
        合成写真を保存ToolStripMenuItem.Enabled = (PresentStage = EnumStage.MM_TwoStage)
    End Sub

    ''' <summary>1段目から2段目へ: 写真を2段目用のフォルダに写し、最初の2枚をビューに出す。</summary>
    Private Sub GoToStageTwo()
        ' Joining needs at least two photos, because the first pair is loaded straight into both
        ' views.
        If cDrawPicture.GetUbound(emstrFileNameArray, 0) < 1 Then
            MessageBox.Show("写真を2枚以上取り込んで下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        cAlbumLayout.m_FlagDraw = True
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Undo history from stage one is discarded, and the stage-two folders are emptied so
            ' no files from a previous run remain.
            Call MakeTempFolderEmpty(False)
            SubMakeTempFolderEmpty(ThisShowFolderName)
            SubMakeTempFolderEmpty(OrgFolderName)
            Dim i As Integer
            ' The edited stage-one copies become both the working and the backup images for stage
            ' two. A copy that fails is skipped silently.
            For i = 0 To cDrawPicture.GetUbound(emstrFileNameArray, 0)
                Dim src As String = emstrParentFolderPath & ThumbNailThisShowFolderName & emstrFileNameArray(i)
                Try
                    My.Computer.FileSystem.CopyFile(src, emstrParentFolderPath & ThisShowFolderName & emstrFileNameArray(i), True)
                    My.Computer.FileSystem.CopyFile(src, emstrParentFolderPath & OrgFolderName & emstrFileNameArray(i), True)
                Catch
                End Try
            Next
            ' Stage-one selections are cleared, and the pair being joined starts at photos 0 and 1
            ' with no pair done yet.
            Erase SelectedIndexArray
            FlagThumbNailSelected = False
            Erase Stage2DoneIndexArray
            Stage2SelectedIndexArray(0) = 0
            Stage2SelectedIndexArray(1) = 1
            PicViewKind = EnumPicViewKind.MM_None
            btnNavi.Visible = False
            ' The stage switch and layout come before ReadFile, so the views already have their
            ' stage-two size when the images are fitted.
            Call ControlSetting(False)
            Call ExchangeGroupBox()
            ' The thumbnails are rebuilt after the switch, so the labels are drawn with stage-two
            ' colours.
            Call ThumbNailShow()
            Call ControlArrange()

            ' Views 1 and 2 show the first two photos, read from the stage-two working folder.
            PicView1strFileName = emstrFileNameArray(0)
            Call ReadFile(emstrParentFolderPath & ThisShowFolderName & PicView1strFileName, EnumPicViewKind.MM_One)
            PicView2strFileName = emstrFileNameArray(1)
            Call ReadFile(emstrParentFolderPath & ThisShowFolderName & PicView2strFileName, EnumPicViewKind.MM_Two)
            Call SetStage2PicViewLabel()

            ' Points, preview, trimming and edge trimming from any previous join are cleared, so
            ' point setting starts fresh.
            Erase OrgPicView1PointF
            Erase OrgPicView2PointF
            Call DeletePanoramaPreviewhBitmap()
            Call ExchangeGroupBox()
            btnNext2.Enabled = False
            Call SetTrimEmpty()
            Call ResetEdgeTrim()
            emFlagSetPanoramaPointMode = True
            Call ShowStatusBar()
        Finally
            Me.Cursor = Cursors.Default
            cAlbumLayout.m_FlagDraw = False
        End Try
    End Sub

    ''' <summary>最初の状態に戻す: 写真もビューも合成の途中経過も全部捨てて1段目にする。</summary>
    Private Sub ResetPanorama()
        ' The modes and trimming are reset first, while the views still hold their images.
        Call ResetPanoramaPointMode(True)
        Call SetTrimEmpty()
        Call ResetEdgeTrim()
        Dim i As Integer
        ' Every thumbnail handle is freed before the arrays are erased, since erasing only drops
        ' the numbers.
        For i = 0 To cDrawPicture.GetUbound(hBitmapArray, 0)
            If hBitmapArray(i) <> 0 Then
                cAPIFunctions.DeleteObject(hBitmapArray(i))
                hBitmapArray(i) = 0
            End If
        Next
        Erase hBitmapArray
        Erase emstrFileNameArray
        Erase SelectedIndexArray
        Erase Stage2DoneIndexArray
        Stage2SelectedIndexArray(0) = 0
        Stage2SelectedIndexArray(1) = 1
        FlagThumbNailSelected = False
        LastSelectedIndex = -1
        If PicView1.Image IsNot Nothing Then
            PicView1.Image.Dispose()
            PicView1.Image = Nothing
        End If
        If PicView2.Image IsNot Nothing Then
            PicView2.Image.Dispose()
            PicView2.Image = Nothing
        End If
        ' Both view bitmaps, the reserved bitmap, the single thumbnail bitmap and the preview are
        ' freed and their handles zeroed, so later checks for nonzero see nothing loaded.
        DeletePicViewhBitmap(EnumPicViewKind.MM_One)
        DeletePicViewhBitmap(EnumPicViewKind.MM_Two)
        If ReservedPicViewhBitmap <> 0 Then
            cAPIFunctions.DeleteObject(ReservedPicViewhBitmap)
            ReservedPicViewhBitmap = 0
        End If
        If ThumbNailhBitmap <> 0 Then
            cAPIFunctions.DeleteObject(ThumbNailhBitmap)
            ThumbNailhBitmap = 0
        End If
        Call DeletePanoramaPreviewhBitmap()
        ' Zero sizes make GetPicX/GetMapX pass coordinates through unchanged, and the next load
        ' starts with resizeRate 1.
        embW1 = 0 : embH1 = 0 : PictW1 = 0 : PictH1 = 0
        embW2 = 0 : embH2 = 0 : PictW2 = 0 : PictH2 = 0
        PicView1strFileName = String.Empty
        PicView2strFileName = String.Empty
        emFlagSetPanoramaPointMode = False
        ' All working folders, including the photo copies, are emptied, so the next import starts
        ' from an empty strip.
        Call MakeTempFolderEmpty(True)
        emIndex = 1
        btnNavi.Visible = True
        ' The switch back to stage one comes before ThumbNailShow. With no names left,
        ' ThumbNailShow only resets the scroll bars and repaints an empty strip.
        Call ControlSetting(True)
        Call ThumbNailShow()
    End Sub
#End Region

End Class
End Namespace
