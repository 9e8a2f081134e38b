' Zooms the second image view out by one step or to its smallest fit, clears trim selections, and
' prepares the two GDI bitmaps a panorama is built from. 縮小描画2 recomputes the view-2 picture size
' from the zoom index emIndex2, then rebuilds both scroll bars so the image point under the mouse
' stays where it was. MakePanoramaBitmap loads each photo through MakehBitmap1 and MakehBitmap2
' and shrinks, with DoResize, the photo whose two reference points lie farther apart so both spans
' match. It then writes the matching scaled points into ResizedPicView1PointF and
' ResizedPicview2PointF. GetAngle and the Getlppt helpers read only those resized arrays, so they
' must run after MakePanoramaBitmap. CreateBitmap, DoResize and MakehBitmapFromPicViewhBitmap
' return new Integer GDI handles that the caller must delete, and DoResize deletes the handle it
' is given.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

#Region "コントロール"
#End Region

#Region "メンバー変数"
                                                    'Stage2SelectedIndexArray(0)←パノラマ選択開始点_
                                                    'Stage2SelectedIndexArray(1)←パノラマ選択終了点

#End Region

#Region "定数"

#End Region

#Region "ビュー２"
    '----------------------
    '　縮小する場合
    '----------------------
    Private Sub 縮小描画2(ByVal blnAllShow As Boolean)
        '----------------------------------------------------------
        '   表示倍率を下げて再描画 
        '
        Dim tmpH As Integer
        Dim tmpX As Single
        Dim tmpY As Single
        Dim blnInside As Boolean

        tmpX = PicLeft2
        tmpY = PicTop2
        'blnAllShow=Trueの場合最小表示倍率で描画
        On Error Resume Next 'エラーを無視する
        '   表示位置を先にx,yセット

        Dim curX As Single, curY As Single 'マウスカーソル座標
        ' Scale factor applied to the base size embW2 × embH2. Negative zoom steps use (1 -
        ' ChangeSizeRate2) raised to the step count and non-negative steps use (1 +
        ' ChangeSizeRate2) raised to it, so each step multiplies or divides the size by a fixed
        ' rate.
        Dim multiRate As Single 'サイズ倍率
        Dim newW2 As Integer, newH2 As Integer '再計算後新画像サイズ
        ' Stepwise zoom-out case. For example, with ChangeSizeRate2 = 0.1 and embW2 = 1000, going
        ' from step 0 to -1 gives multiRate 0.9 and newW2 900. Going on to -2 gives 0.81 and newW2
        ' 810.
        If blnAllShow = False Then
            emIndex2 -= 1
            If emIndex2 < 0 Then
                multiRate = CSng((1.0F - ChangeSizeRate2) ^ -emIndex2)
                newW2 = CInt(embW2 * multiRate)
                newH2 = CInt(embH2 * multiRate)
            Else
                multiRate = CSng((1.0F + ChangeSizeRate2) ^ emIndex2)
                newW2 = CInt(embW2 * multiRate)
                newH2 = CInt(embH2 * multiRate)
            End If

            ' -Nmin2 is the lowest allowed step. Going below it restores the index and leaves
            ' before any size, scroll bar or cursor state is touched, so repeated clicks at the
            ' limit do nothing.
            If emIndex2 < (-1 * Nmin2) Then 'この処理は2～3回の繰り返しに意味がある Ver2.3.0(E)　追加
                emIndex2 = emIndex2 + 1
                Exit Sub
            End If
        Else
            ' Show-all case. Step -Nmin2 + 1 is tried first, and the view drops to the smallest
            ' step -Nmin2 only when both the width and the height at that step still exceed the
            ' view area MaxPictW2 × MaxPictH2.
            emIndex2 = -1 * Nmin2 + 1
            multiRate = CSng((1.0F - ChangeSizeRate2) ^ -emIndex2)
            newW2 = CInt(embW2 * multiRate)
            newH2 = CInt(embH2 * multiRate)
            If newW2 > MaxPictW2 And newH2 > MaxPictH2 Then
                emIndex2 = -1 * Nmin2
                multiRate = CSng((1.0F - ChangeSizeRate2) ^ -emIndex2)
                newW2 = CInt(embW2 * multiRate)
                newH2 = CInt(embH2 * multiRate)
            End If
        End If
        PicCorner2.Visible = False

        ' resizeRate converts positions in the old picture size into the new one, for example an
        ' old width of 1000 and a new one of 900 give 0.9. Before the first sizing, PictW2 is 0
        ' and the rate falls back to 1.
        Dim resizeRate As Single
        '画像ピクセルサイズを再設定
        If PictW2 > 0 Then
            resizeRate = newW2 / PictW2
        Else
            resizeRate = 1
        End If
        PictW2 = newW2
        PictH2 = newH2
        ' The anchor is the mouse position in PicView2 client coordinates. When the mouse is
        ' outside the view, the view centre is used instead and blnInside stays False, so the
        ' cursor is not moved at the end.
        curX = PicView2.PointToClient(Cursor.Position).X
        curY = PicView2.PointToClient(Cursor.Position).Y
        blnInside = True
        If PicView2.ClientRectangle.Contains(CInt(curX), CInt(curY)) = False Then
            curX = PicView2.ClientRectangle.Width / 2.0#
            curY = PicView2.ClientRectangle.Height / 2.0#
            blnInside = False
        End If

        '水平ScrollBarをリセット
        Dim tmpPLeftX As Single
        Dim tmpPLeftX2 As Single 'パノラマ用実画像　左上
        Dim tmpVBMax As Integer

        '水平スクロールバー範囲の設定
        If PictW2 > MaxPictW2 Then
            ' Keeps the image point under the anchor fixed. The old image x under the cursor is
            ' scroll + curX; scaled by resizeRate and minus curX it gives the new scroll offset.
            ' For example, scroll 200, curX 100 and rate 0.9 give 300 × 0.9 - 100 = 170, which is
            ' clamped at 0 here and at HMaxValue2 later.
            tmpPLeftX = HScrollValue2 + curX
            tmpPLeftX = tmpPLeftX * resizeRate - curX
            ' Old scroll offset scaled without the anchor. It feeds OldHScrollValue2 and the
            ' cursor position recomputed below.
            tmpPLeftX2 = HScrollValue2 * resizeRate
            If tmpPLeftX < 0 Then
                tmpPLeftX = 0
                tmpPLeftX2 = HScrollValue2 * resizeRate
            End If
            ' When the picture is wider than the view, the horizontal bar will show. Its height is
            ' kept so the vertical bar and the vertical scroll range are shortened by it. The same
            ' crossing is done with VScroll2.Width for the horizontal bar.
            tmpVBMax = HScroll2.Height
        Else
            tmpPLeftX = 0 '表示範囲より実画像のほうが小さい
            tmpPLeftX2 = HScrollValue2 * resizeRate
            tmpVBMax = 0
        End If
        '垂直スクロールバー範囲の設定
        Dim tmpHBMax As Integer
        Dim tmpPLeftY As Single
        Dim tmpPLeftY2 As Single 'パノラマ用実画像　左上
        If PictH2 > MaxPictH2 Then
            tmpPLeftY = VScrollValue2 + curY
            tmpPLeftY = tmpPLeftY * resizeRate - curY
            If tmpPLeftY < 0 Then
                tmpPLeftY = 0
            End If
            tmpPLeftY2 = VScrollValue2 * resizeRate
            If tmpPLeftY < 0 Then
                tmpPLeftY = 0
                tmpPLeftY2 = VScrollValue2 * resizeRate
            End If
            tmpHBMax = VScroll2.Width
        Else
            tmpPLeftY = 0
            tmpPLeftY2 = VScrollValue2 * resizeRate
            tmpHBMax = 0
        End If

        ' FlagScroll stays True for the whole time both scroll bars' Value and Maximum are being
        ' rewritten below, and is cleared right after.
        FlagScroll = True
        '垂直スクロールバー設定(位置の設定、ラージチェンジ値を基に最大値を設定、スモールチェンジ値の設定）
        With VScroll2
            .Visible = False
            If PictH2 > MaxPictH2 Then
                ' Value is zeroed first so it lies inside whatever range is set next.
                .Value = 0
                .SetBounds(MaxPictW2 - .Width, 0, .Width, MaxPictH2 - tmpVBMax)
                .BringToFront()
                PicTop2 = 0
                PicHeight2 = MaxPictH2
                ' A WinForms scroll bar can only reach Maximum - LargeChange + 1, so this Maximum
                ' makes the reachable range 0 to the hidden height. For example, PictH2 1200,
                ' MaxPictH2 500 and a bar height of 17 leave 483 visible rows and a top value of
                ' 717, kept in VMaxValue2.
                .Maximum = PictH2 - (MaxPictH2 - tmpVBMax) + .LargeChange - 1
                VMaxValue2 = .Maximum - .LargeChange + 1
                If tmpPLeftY > VMaxValue2 Then
                    tmpPLeftY = VMaxValue2
                End If
                .Value = CInt(tmpPLeftY)
                OldVScrollValue2 = tmpPLeftY2
                If blnAllShow = False Then
                    ' New cursor Y for SetCursor, worked out from the previous scroll offset still
                    ' held in VScrollValue2. That is why VScrollValue2 is overwritten only on the
                    ' next line.
                    curY = (curY - tmpPLeftY + VScrollValue2) * resizeRate - tmpPLeftY2
                End If
                VScrollValue2 = tmpPLeftY
                .Visible = True
                .Refresh() 'Ver2.5.2.1(B)　追加
            Else
                .Visible = False
                .Value = 0
                ' With no vertical scrolling, the bar is hidden with a fixed range and the picture
                ' is centred. For example, MaxPictH2 500 and PictH2 300 give PicTop2 = 100.
                .Maximum = 500 + .LargeChange - 1
                PicTop2 = (MaxPictH2 - PictH2) / 2
                PicHeight2 = PictH2
                If blnAllShow = False Then
                    curY = (curY - tmpPLeftY + VScrollValue2) * resizeRate + PicTop2
                End If
                VScrollValue2 = 0
                OldVScrollValue2 = tmpPLeftY2
            End If
        End With
        '水平スクロールバー設定(位置の設定、ラージチェンジ値を基に最大値を設定、スモールチェンジ値の設定）
        With HScroll2
            .Value = 0
            .Visible = False
            If PictW2 > MaxPictW2 Then
                .Value = 0 '何故かスクロールバーの幅がビューの幅に近いとき表示されないので
                .SetBounds(0, MaxPictH2 - .Height, MaxPictW2 - tmpHBMax, .Height)
                .BringToFront()
                PicLeft2 = 0
                PicWidth2 = MaxPictW2
                .Maximum = PictW2 - (MaxPictW2 - tmpHBMax) + .LargeChange - 1
                '垂直スクロールバーの1回のスクロールの比率から水平スクロールの比率を求める
                If ((Me.VScroll2.Maximum - Me.VScroll2.LargeChange + 1) <> 0) Then
                    tmpH = CInt(Int((VScroll2.SmallChange * (.Maximum - .LargeChange + 1)) / (VScroll2.Maximum - VScroll2.LargeChange + 1)))
                    If tmpH < 1 Then
                        tmpH = 1
                    End If
                Else
                    tmpH = ThumbNailHeightConst2
                End If
                .SmallChange = tmpH
                HMaxValue2 = .Maximum - .LargeChange + 1
                If tmpPLeftX > HMaxValue2 Then
                    tmpPLeftX = HMaxValue2
                End If
                .Value = CInt(tmpPLeftX)
                OldHScrollValue2 = tmpPLeftX2
                If blnAllShow = False Then
                    curX = (curX - tmpPLeftX + HScrollValue2) * resizeRate - tmpPLeftX2
                End If
                HScrollValue2 = tmpPLeftX
                .Visible = True
                .Refresh() 'Ver2.5.2.1(B)　追加
            Else
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                PicLeft2 = (MaxPictW2 - PictW2) / 2
                PicWidth2 = PictW2
                If blnAllShow = False Then
                    curX = (curX - tmpPLeftX + HScrollValue2) * resizeRate + PicLeft2
                End If
                HScrollValue2 = 0
                OldHScrollValue2 = tmpPLeftX2
            End If
        End With
        FlagScroll = False
        'スクロールバーのコーナー設定
        If HScroll2.Visible = True And VScroll2.Visible = True Then
            With PicCorner2
                .SetBounds(HScroll2.Left + HScroll2.Width, VScroll2.Top + VScroll2.Height, VScroll2.Width, HScroll2.Height)
                .BringToFront()
                .Visible = True
            End With
        End If
        ' The cursor is moved back only for a stepwise zoom made with the mouse inside the view.
        If blnAllShow = False Then 'Ver2.5.2.1(G)　追加

            If blnInside = True Then
                '表示されているカーソルを元の位置にセット
                Call SetCursor(PicView2, curX, curY) 'Ver2.5.2.1(A)
            End If
        End If
        PicView2.Refresh()
        ' At exit the Old* copies hold the final scroll values.
        OldVScrollValue2 = VScrollValue2
        OldHScrollValue2 = HScrollValue2

    End Sub
#End Region

#Region "トリミング"
    '境界のトリミング⇔任意形範囲設定⇔トリミング
    Private Sub SetTrimEmpty()
        'トリム範囲を解除する
        Call SetTrimRectEmpty()
        '任意形範囲を解除する
        Call SetTrimPolygonEmpty()
    End Sub
    ''' <summary>
    ''' Leaves edge-trim mode, unchecks the toolbar button and the menu item for it, and repaints
    ''' both views so any drawn trim edge disappears.
    ''' </summary>
    Private Sub ResetEdgeTrim()
        emEdgeTrimKind = EnumTrimKind.MM_TrimNone
        emFlagEdgeTrimMode = False
        FlagEdgeTrimMove = False
        画像のトリミングToolStripButton1.Checked = False
        画像トリミングToolStripMenuItem.Checked = False

        PicView1.Refresh()
        PicView2.Refresh()

    End Sub
    ''' <summary>
    ''' Empties the shared rectangle cPublicVar.m_TrimRect through the API, stops Timer2 and puts
    ''' both views back to the default cursor after repainting.
    ''' </summary>
    Private Sub SetTrimRectEmpty()
        'トリムを解除する
        FlagTrimDrawStart = False
        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
        '範囲設定チェックを外す
        範囲設定ToolStripButton1.Checked = False
        Timer2.Enabled = False
        FlagTrimShown = False

        PicView1.Refresh()
        PicView1.Cursor = Cursors.Default
        PicView2.Refresh()
        PicView2.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Drops the polygon and the current drawing object. Timer2 is shared with the rectangle
    ''' selection, so clearing either kind of selection stops it.
    ''' </summary>
    Private Sub SetTrimPolygonEmpty()
        '任意形範囲を解除する
        Timer2.Enabled = False
        FlagTrimPolygonDraw = False
        FlagTrimPolygonDrawStart = False
        cPublicVar.m_TrimPolygon = Nothing
        mObjectCommon.NewDrawClass = Nothing
        '任意範囲設定チェックを外す
        任意形範囲設定ToolStripButton1.Checked = False
        FlagTrimPolygonShown = False

        PicView1.Refresh()
        PicView1.Cursor = Cursors.Default
        PicView2.Refresh()
        PicView2.Cursor = Cursors.Default
    End Sub
#End Region

#Region "画像"
    ''' <summary>
    ''' The bitmap's size is read first because RotateAnyAngleEx takes the width and height together
    ''' with the handle and the angle.
    ''' </summary>
    Private Function DoRotate(ByRef hBitmap As Integer, ByVal angle As Single) As Integer
        '---------------------------------------------------------
        '   回転処理した画像を取得する
        '   hBitmap は元のビットマップは無くなります
        '   戻り値：＝０　失敗　＝０以外　処理したビットマップのハンドル
        Dim bW As Integer, bH As Integer

        Call GetBitmapSize(hBitmap, bW, bH)
        DoRotate = cDrawPicture.RotateAnyAngleEx(hBitmap, angle, bW, bH)

    End Function
    ''' <summary>
    ''' Fills a BitmapEx structure from the handle, with the structure's marshalled size passed so
    ''' the API knows how much to write, and returns its pixel width and height.
    ''' </summary>
    Private Sub GetBitmapSize(ByVal hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer)
        Dim bmp As cPublicVar.BitmapEx

        Call cAPIFunctions.GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), bmp)
        bW = bmp.bmWidth
        bH = bmp.bmHeight
    End Sub
    ''' <summary>
    ''' The HDC from PicPanel is borrowed only to create the DIB section and is released before
    ''' returning. The pixel pointer written to p is not used, and the caller owns the returned
    ''' handle.
    ''' </summary>
    Private Function CreateBitmap(ByVal bW As Integer, ByVal bH As Integer) As Integer
        'bWを４の倍数にするときは予め行う
        'DIBセクションを作る関数（非圧縮）
        '   bW / bH：ビットマップのピクセルサイズ
        '   戻り値：= 0 失敗, <> 0 ビットマップのハンドル

        Dim g As Graphics
        Dim hDC As IntPtr, hBmp As Integer
        Dim bi As cPublicVar.BITMAPINFO
        Dim p As Integer

        g = PicPanel.CreateGraphics()
        hDC = g.GetHdc()

        ''１ピクセル当たり２４ビット、反転している私達向けのファイル・データ
        ''（非圧縮）を作るための BITMAPIFO 構造体を用意
        bi = New cPublicVar.BITMAPINFO()
        bi.Initialize()
        bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
        bi.bmiHeader.biBitCount = 24 '１ピクセル当たり 24 ビットを使う
        ' A positive biHeight makes a bottom-up DIB, so the first stored row is the bottom line of
        ' the picture.
        bi.bmiHeader.biHeight = bH '画像高
        bi.bmiHeader.biWidth = bW '画像幅
        bi.bmiHeader.biPlanes = 1 'ビットプレーンは１でよい
        bi.bmiHeader.biCompression = 0 '非圧縮の場合は０を入れる
        ''DIB セクション作成
        hBmp = cAPIFunctions.CreateDIBSection(hDC, bi, 0, p, 0, 0)

        '後始末

        g.ReleaseHdc(hDC)
        g.Dispose()

        Return hBmp
    End Function
    ''' <summary>
    ''' New size is the old size times ratio, rounded when stored as Integer; for example, 1000 ×
    ''' 750 at 0.8 becomes 800 × 600. The source is drawn into a fresh DIB of that size with
    ''' StretchBlt. The source handle is then deleted and the caller's variable set to 0, even when
    ''' the copy fails.
    ''' </summary>
    Private Function DoResize(ByRef hBitmap As Integer, ByVal ratio As Single) As Integer
        '---------------------------------------------------------
        '   元のビットマップは無くなります
        '   戻り値：= 0 失敗, <> 0 処理したビットマップのハンドル
        Dim bW As Integer, bH As Integer, nW As Integer, nH As Integer
        Dim g As Graphics
        Dim h0 As Integer, hBmp As Integer, h1 As Integer, h2 As Integer
        Dim hBr As Integer, r As cAPIFunctions.RECTEx, r2 As Integer
        Dim r3 As Integer, r4 As Integer, ret As Integer
        Call GetBitmapSize(hBitmap, bW, bH) '画像サイズ取得
        nW = bW * ratio '幅比率を計算 
        nH = bH * ratio '高さ比率を計算

        hBmp = CreateBitmap(nW, nH) 'ビットマップ作成
        '描画先デバイスコンテキスト
        g = PicPanel.CreateGraphics()
        h0 = g.GetHdc()

        ' Two memory DCs are used: h1 holds the source bitmap and r4 holds the new one.
        h1 = cAPIFunctions.CreateCompatibleDC(h0)
        h2 = cAPIFunctions.SelectObject(h1, hBitmap) '処理元画像選択
        '描画先デバイスコンテキスト確保
        r4 = cAPIFunctions.CreateCompatibleDC(h0)
        r2 = cAPIFunctions.SelectObject(r4, hBmp)
        cAPIFunctions.SetRect(r, 0, 0, nW, nH)
        ' The target is filled white before the stretch.
        hBr = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        r3 = cAPIFunctions.SelectObject(r4, hBr)
        cAPIFunctions.FillRect(r4, r, hBr)
        ' The brush is taken out of the DC before DeleteObject, since a GDI object still selected
        ' into a DC should not be deleted.
        cAPIFunctions.SelectObject(r4, r3)
        cAPIFunctions.DeleteObject(hBr)
        cAPIFunctions.SetStretchBltMode(r4, 4)
        cAPIFunctions.SetBrushOrgEx(r4, 0, 0, 0)
        '描画2
        ret = cAPIFunctions.StretchBlt(r4, 0, 0, nW, nH, h1, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)

        ' The original objects are selected back before each DC is deleted. The source bitmap must
        ' be out of h1 before DeleteObject removes it.
        cAPIFunctions.SelectObject(r4, r2)
        cAPIFunctions.DeleteDC(r4)
        cAPIFunctions.SelectObject(h1, h2)

        '後始末
        cAPIFunctions.DeleteDC(h1)
        g.ReleaseHdc(h0)
        g.Dispose()
        cAPIFunctions.DeleteObject(hBitmap)
        hBitmap = 0
        DoResize = hBmp

    End Function
    '----------------------------------------------
    '　　画像合成用
    '----------------------------------------------
    Private Function MakehBitmapFromPicViewhBitmap(ByVal tmphBitmap As Integer, ByVal pW As Integer, ByVal pH As Integer) As Integer
        Dim h0 As Integer
        Dim hBmp As Integer
        Dim bmp As cPublicVar.BitmapEx
        Dim w As Integer
        Dim h As Integer
        Dim g As Graphics
        Dim hBMP1 As Integer
        Dim h1 As Integer
        Dim h2 As Integer
        Dim bi As cPublicVar.BITMAPINFO
        Dim b1 As Integer
        Dim bits1 As Integer
        Dim ret As Integer

        MakehBitmapFromPicViewhBitmap = 0

        If tmphBitmap = 0 Then Exit Function

        g = PicPanel.CreateGraphics()

        h0 = g.GetHdc()
        h1 = cAPIFunctions.CreateCompatibleDC(h0)
        hBmp = cAPIFunctions.SelectObject(h1, tmphBitmap)

        cAPIFunctions.GetBitmapObject(tmphBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), bmp)

        w = bmp.bmWidth
        h = bmp.bmHeight

        '書き込み先　デバイス・コンテキストに合わせる
        bi = New cPublicVar.BITMAPINFO()
        bi.Initialize()
        bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
        bi.bmiHeader.biBitCount = 24
        bi.bmiHeader.biHeight = pH
        bi.bmiHeader.biWidth = pW
        bi.bmiHeader.biPlanes = 1
        bi.bmiHeader.biCompression = 0

        b1 = cAPIFunctions.CreateDIBSection(h0, bi, 0, bits1, 0, 0)
        If b1 <> 0 Then
            h2 = cAPIFunctions.CreateCompatibleDC(h0)
            ''メモリＤＣにビットマップを選択する
            hBMP1 = cAPIFunctions.SelectObject(h2, b1)
            '拡大縮小モードを指定
            cAPIFunctions.SetStretchBltMode(h2, 4) '描画方法を設定
            cAPIFunctions.SetBrushOrgEx(h2, 0, 0, 0)
            'コピーする
            ret = cAPIFunctions.StretchBlt(h2, 0, 0, pW, pH, h1, 0, 0, w, h, cAPIFunctions.SRCCOPY)
            'メモリＤＣのオブジェクトを選択する
            cAPIFunctions.SelectObject(h2, hBMP1)
            'メモリＤＣを削除
            cAPIFunctions.DeleteDC(h2)
        End If

        g.ReleaseHdc(h0)
        g.Dispose()
        ' tmphBitmap is deselected from h1 before the DC is deleted, so the caller's bitmap stays
        ' usable.
        cAPIFunctions.SelectObject(h1, hBmp)
        cAPIFunctions.DeleteDC(h1)

        MakehBitmapFromPicViewhBitmap = b1

    End Function
    ''' <summary>
    ''' Returns photo 1 as a new bitmap. When PicViewKind is MM_Two, the passed view bitmap is
    ''' ignored and the photo is always read from file. The file is PicView1strFileName when
    ''' Stage2SelectedIndexArray(0) is 0 and PanoramaThisShowFileName otherwise.
    ''' </summary>
    Private Function MakehBitmap1(ByVal tmpPanoramaSize As EnumPanoramaSize, ByVal tmphBitmap As Integer, ByVal Picratio As Single) As Integer
        Dim bW1 As Integer
        Dim bH1 As Integer
        Dim sMargin As Integer = 50 'ペイントと同じ幅にする
        Dim hBitmapSmall1 As Integer
        Dim TmphBitmap1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim retVal1 As Integer
        Dim tmpstrFile1 As String

        If PicViewKind = EnumPicViewKind.MM_Two Then
            tmphBitmap = 0
        End If

        If Stage2SelectedIndexArray(0) = 0 Then
            tmpstrFile1 = emstrParentFolderPath & Me.ThisShowFolderName & PicView1strFileName
        Else
            tmpstrFile1 = emstrParentFolderPath & Me.ThisShowFolderName & PanoramaThisShowFileName
        End If

        If tmpPanoramaSize = EnumPanoramaSize.MM_RealSize Then
            y2 = 0
            x2 = 0
            retVal1 = cDrawPicture.DrawPic(tmpstrFile1, TmphBitmap1, x2, y2, False, hBitmapSmall1, bW1, bH1, True, False)
        Else 'tmpPanoramaSize = EnumPanoramaSize.MM_SmallSizeForPreview
            ' Here y2 holds the width and x2 the height, and they are passed in that order. For
            ' example, embW1 2000, embH1 1500 and Picratio 0.25 give 500 × 375 from the view
            ' bitmap, or 450 × 325 when read from file with the 50-pixel margin.
            If tmphBitmap <> 0 Then
                y2 = CInt(embW1 * Picratio)
                x2 = CInt(embH1 * Picratio)
                TmphBitmap1 = MakehBitmapFromPicViewhBitmap(tmphBitmap, y2, x2)
            Else
                y2 = CInt(embW1 * Picratio - sMargin)
                x2 = CInt(embH1 * Picratio - sMargin)
                retVal1 = cDrawPicture.DrawPic(tmpstrFile1, TmphBitmap1, y2, x2, False, hBitmapSmall1, bW1, bH1, True, False)
            End If
        End If
        MakehBitmap1 = TmphBitmap1
    End Function
    ''' <summary>
    ''' Same steps as MakehBitmap1 for photo 2. The view bitmap is ignored when PicViewKind is
    ''' MM_One, and the file is always PicView2strFileName.
    ''' </summary>
    Private Function MakehBitmap2(ByVal tmpPanoramaSize As EnumPanoramaSize, ByVal tmphBitmap As Integer, ByVal Picratio As Single) As Integer
        Dim bW1 As Integer
        Dim bH1 As Integer
        Dim sMargin As Integer = 50 'ペイントと同じ幅にする
        Dim hBitmapSmall1 As Integer
        Dim TmphBitmap1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim retVal1 As Integer
        Dim tmpstrFile1 As String

        If PicViewKind = EnumPicViewKind.MM_One Then
            tmphBitmap = 0
        End If

        tmpstrFile1 = emstrParentFolderPath & Me.ThisShowFolderName & PicView2strFileName

        If tmpPanoramaSize = EnumPanoramaSize.MM_RealSize Then
            x2 = 0
            y2 = 0
            retVal1 = cDrawPicture.DrawPic(tmpstrFile1, TmphBitmap1, x2, y2, False, hBitmapSmall1, bW1, bH1, True, False)
        Else 'tmpPanoramaSize = EnumPanoramaSize.MM_SmallSizeForPreview
            If tmphBitmap <> 0 Then
                x2 = CInt(embW2 * Picratio)
                y2 = CInt(embH2 * Picratio)
                TmphBitmap1 = MakehBitmapFromPicViewhBitmap(tmphBitmap, x2, y2)
            Else
                x2 = CInt(embW2 * Picratio - sMargin)
                y2 = CInt(embH2 * Picratio - sMargin)
                retVal1 = cDrawPicture.DrawPic(tmpstrFile1, TmphBitmap1, x2, y2, False, hBitmapSmall1, bW1, bH1, True, False)
            End If
        End If
        MakehBitmap2 = TmphBitmap1
    End Function

    ''' <summary>
    ''' For each photo, takes the larger of preview width over photo width and preview height over
    ''' photo height. It keeps the larger of the two photos' values and snaps it with
    ''' SubGetPicratio. For example, a 800 × 600 preview with photos 4000 × 3000 (0.2) and 3000 ×
    ''' 2000 (0.3) gives 0.3, which snaps to 0.5.
    ''' </summary>
    Private Function GetPicratio() As Single
        Dim w As Single
        Dim h As Single
        Dim x As Single
        Dim y As Single

        w = PanoramaPreview.ClientRectangle.Width
        h = PanoramaPreview.ClientRectangle.Height

        x = embW1
        y = embH1
        Dim ratio As Single
        Dim PictureAspect As Single

        ratio = w / x
        PictureAspect = h / y
        If ratio > PictureAspect Then
            GetPicratio = ratio
        Else
            GetPicratio = PictureAspect
        End If

        x = embW2
        y = embH2
        ratio = w / x
        PictureAspect = h / y
        Dim K2 As Single
        If ratio > PictureAspect Then
            K2 = ratio
        Else
            K2 = PictureAspect
        End If

        If GetPicratio > K2 Then
            GetPicratio = SubGetPicratio(GetPicratio)
        Else
            GetPicratio = SubGetPicratio(K2)
        End If


    End Function
    ''' <summary>
    ''' Snaps a ratio to 0.125, 0.25, 0.5 or 1. Anything at or above 0.5, including values over 1,
    ''' becomes 1, so a preview is never enlarged. For example, 0.15 gives 0.25 and 0.3 gives 0.5.
    ''' </summary>
    Private Function SubGetPicratio(ByVal Picratio As Single) As Single
        If Picratio < 0.125 Then
            SubGetPicratio = 0.125
        Else
            If Picratio < 0.2040816326530612 Then
                SubGetPicratio = 0.25
            Else
                If Picratio < 0.5 Then
                    SubGetPicratio = 0.5
                Else
                    SubGetPicratio = 1
                End If
            End If
        End If
    End Function
#End Region

#Region "パノラマ動作"
    '----------------------------------------------
    '　　パノラマ画像合成プロシージャ群
    '----------------------------------------------
    Private Sub MakePanoramaBitmap(ByRef hBitmap1 As Integer, ByRef hBitmap2 As Integer, ByVal tmpPanoramaSize As EnumPanoramaSize, ByVal tmphBitmap As Integer) 'Ver2.6.0(C)　追加

        'パノラマ画像用（スクロール無し、４つ指定不要）
        Dim bW1 As Integer
        Dim bH1 As Integer
        Dim bW2 As Integer
        Dim bH2 As Integer
        Dim r1 As Single
        Dim r2 As Single

        ' Needs at least two reference points per photo, since indices 0 and 1 are read below.
        ' When GetUbound reports -1 for photo 1's points, nothing is built and the output handles
        ' are left as they were.
        If cDrawPicture.GetUbound(OrgPicView1PointF, 0) = -1 Then Exit Sub

        ReDim ResizedPicView1PointF(cDrawPicture.GetUbound(OrgPicView1PointF, 0))
        ReDim ResizedPicview2PointF(cDrawPicture.GetUbound(OrgPicView2PointF, 0))

        ' r1 and r2 are the distances between the first two reference points of photo 1 and of
        ' photo 2.
        r1 = Math.Sqrt((OrgPicView1PointF(0).X - OrgPicView1PointF(1).X) * (OrgPicView1PointF(0).X - OrgPicView1PointF(1).X) + (OrgPicView1PointF(0).Y - OrgPicView1PointF(1).Y) * (OrgPicView1PointF(0).Y - OrgPicView1PointF(1).Y))
        r2 = Math.Sqrt((OrgPicView2PointF(0).X - OrgPicView2PointF(1).X) * (OrgPicView2PointF(0).X - OrgPicView2PointF(1).X) + (OrgPicView2PointF(0).Y - OrgPicView2PointF(1).Y) * (OrgPicView2PointF(0).Y - OrgPicView2PointF(1).Y))
        '元画像　水平(0=top　left ,1=[-a]top　right)
        Dim Picratio As Single
        Dim PicView1Ratio As Single = 1
        Dim PicView2Ratio As Single = 1

        ' With r1 = 300 and r2 = 400, the first branch runs with a ratio of 0.75. Photo 2 is
        ' shrunk to 75 %, so its reference span matches photo 1's.
        Picratio = GetPicratio()

        ' Equal spans take the second branch: photo 1 is kept at ratio 1.
        If r1 < r2 Then
            '２枚目を優先
            r1 = r1 / r2
            hBitmap2 = MakehBitmap2(tmpPanoramaSize, tmphBitmap, Picratio)
            If tmpPanoramaSize = EnumPanoramaSize.MM_SmallSizeForPreview Then
                GetBitmapSize(hBitmap2, bW2, bH2)
                ' For a preview, PicView2Ratio is the loaded width over the full width embW2, so
                ' reference points given in full-size pixels can be mapped onto the smaller
                ' bitmap. At real size the ratio stays 1.
                PicView2Ratio = CSng(bW2) / CSng(embW2)
            End If
            If hBitmap2 = 0 Then
                Exit Sub 'パノラマ合成
            End If
            Dim hBitmap2New As Integer
            hBitmap2New = DoResize(hBitmap2, r1)
            ' When DoResize fails, it has already deleted the original and set hBitmap2 to 0.
            If hBitmap2New = 0 Then
                Exit Sub
            Else
                hBitmap2 = hBitmap2New
            End If
            hBitmap1 = MakehBitmap1(tmpPanoramaSize, tmphBitmap, Picratio)
            If tmpPanoramaSize = EnumPanoramaSize.MM_SmallSizeForPreview Then
                GetBitmapSize(hBitmap1, bW2, bH2)
                PicView1Ratio = CSng(bW2) / CSng(embW1)
            End If
            If hBitmap1 = 0 Then
                ' Photo 1 failed after photo 2 was built, so photo 2 is freed to leave no
                ' half-built pair.
                cAPIFunctions.DeleteObject(hBitmap2)
                hBitmap2 = 0
                Exit Sub 'パノラマ合成
            Else
                ResizedPicView1PointF(0).X = OrgPicView1PointF(0).X * PicView1Ratio
                ResizedPicView1PointF(0).Y = OrgPicView1PointF(0).Y * PicView1Ratio
                ResizedPicView1PointF(1).X = OrgPicView1PointF(1).X * PicView1Ratio
                ResizedPicView1PointF(1).Y = OrgPicView1PointF(1).Y * PicView1Ratio
                ' Photo 2's points are scaled by both the span ratio and its preview ratio,
                ' matching the two scalings its bitmap went through.
                r1 = r1 * PicView2Ratio
                ResizedPicview2PointF(0).X = OrgPicView2PointF(0).X * r1
                ResizedPicview2PointF(0).Y = OrgPicView2PointF(0).Y * r1
                ResizedPicview2PointF(1).X = OrgPicView2PointF(1).X * r1
                ResizedPicview2PointF(1).Y = OrgPicView2PointF(1).Y * r1
            End If
        Else
            '1枚目を優先
            r1 = r2 / r1
            hBitmap1 = MakehBitmap1(tmpPanoramaSize, tmphBitmap, Picratio)
            If tmpPanoramaSize = EnumPanoramaSize.MM_SmallSizeForPreview Then
                GetBitmapSize(hBitmap1, bW1, bH1)
                PicView1Ratio = CSng(bW1) / CSng(embW1)
            End If
            If hBitmap1 = 0 Then
                Exit Sub 'パノラマ合成
            End If
            Dim hBitmap1New As Integer
            hBitmap1New = DoResize(hBitmap1, r1)
            If hBitmap1New = 0 Then
                Exit Sub
            Else
                hBitmap1 = hBitmap1New
            End If
            hBitmap2 = MakehBitmap2(tmpPanoramaSize, tmphBitmap, Picratio)
            If tmpPanoramaSize = EnumPanoramaSize.MM_SmallSizeForPreview Then
                GetBitmapSize(hBitmap2, bW1, bH1)
                PicView2Ratio = CSng(bW1) / CSng(embW2)
            End If
            If hBitmap2 = 0 Then
                cAPIFunctions.DeleteObject(hBitmap1)
                hBitmap1 = 0
                Exit Sub 'パノラマ合成
            Else
                ResizedPicview2PointF(0).X = OrgPicView2PointF(0).X * PicView2Ratio
                ResizedPicview2PointF(0).Y = OrgPicView2PointF(0).Y * PicView2Ratio
                ResizedPicview2PointF(1).X = OrgPicView2PointF(1).X * PicView2Ratio
                ResizedPicview2PointF(1).Y = OrgPicView2PointF(1).Y * PicView2Ratio
                ' Mirror of the first branch: photo 1's points take both the span ratio and its
                ' preview ratio, and photo 2's points take only its preview ratio.
                r1 = r1 * PicView1Ratio
                ResizedPicView1PointF(0).X = OrgPicView1PointF(0).X * r1
                ResizedPicView1PointF(0).Y = OrgPicView1PointF(0).Y * r1
                ResizedPicView1PointF(1).X = OrgPicView1PointF(1).X * r1
                ResizedPicView1PointF(1).Y = OrgPicView1PointF(1).Y * r1
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads only the resized point arrays, so it gives meaningful results only after
    ''' MakePanoramaBitmap has filled them. The four points are passed to kaiten as photo 1's pair
    ''' followed by photo 2's pair.
    ''' </summary>
    Private Function GetAngle() As Single
        'パノラマ画像用（スクロール無し、４つ指定不要）
        Dim pt1 As PointF
        Dim pt2 As PointF
        Dim pt3 As PointF
        Dim pt4 As PointF


        pt1 = ResizedPicView1PointF(0)
        pt2 = ResizedPicView1PointF(1)
        pt3 = ResizedPicview2PointF(0)
        pt4 = ResizedPicview2PointF(1)

        GetAngle = mPanoramaCalc.kaiten(pt1, pt2, pt3, pt4)

    End Function
    ''' <summary>
    ''' Builds a point list in lppt along the bitmap border from the top-left. It adds the point
    ''' Kouten1 reports for P3–P4 on the top edge, then the top-right corner, then Kouten1's point
    ''' on the right edge. A reported point is added only when it returns True and IncludeSameValue
    ''' finds no equal point already in lppt.
    ''' </summary>
    Private Sub Getlppt12(ByVal bW2 As Integer, ByVal bH2 As Integer, ByRef lppt() As PointF)
        'パノラマ画像用（スクロール無し、４つ指定不要）

        Dim m As Single
        Dim n As Single
        Dim p1 As PointF
        Dim p2 As PointF
        Dim nIndex As Integer
        Dim P3 As PointF
        Dim P4 As PointF

        P3 = ResizedPicview2PointF(0)
        P4 = ResizedPicview2PointF(1)
        ' The last pixel index is the size minus 1, and the border starts at 1. For example, an
        ' 800 × 600 bitmap gives corners at (799, 1) and (799, 599).
        bW2 = bW2 - 1
        bH2 = bH2 - 1
        m = 1
        n = 1
        ' nIndex starts at -1, so the list is written from index 0, and ReDim Preserve grows it
        ' one entry at a time.
        nIndex = -1
        '-------------------
        'm = 1 n = 1 
        '-------------------
        p1 = New PointF(n, m)
        p2 = New PointF(bW2, m)
        Dim pt As PointF
        If mPanoramaCalc.Kouten1(P3, P4, p1, p2, pt) = True Then
            If IncludeSameValue(lppt, pt) = False Then
                nIndex += 1
                ReDim Preserve lppt(nIndex)
                lppt(nIndex) = pt
            End If
        End If
        '-------------------
        'm = 1 n = bW2 
        '-------------------
        p1 = New PointF(bW2, m)
        nIndex += 1
        ReDim Preserve lppt(nIndex)
        lppt(nIndex) = p1
        '-------------------
        'm = bH2 n = bW2 
        '-------------------
        p1 = New PointF(bW2, m)
        p2 = New PointF(bW2, bH2)
        If mPanoramaCalc.Kouten1(P3, P4, p1, p2, pt) = True Then
            If IncludeSameValue(lppt, pt) = False Then
                nIndex += 1
                ReDim Preserve lppt(nIndex)
                lppt(nIndex) = pt
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same walk as Getlppt12, going one edge further: top-edge point, top-right and bottom-right
    ''' corners, then Kouten1's point on the bottom edge.
    ''' </summary>
    Private Sub Getlppt13(ByVal bW2 As Integer, ByVal bH2 As Integer, ByRef lppt() As PointF)
        'パノラマ画像用（スクロール無し、４つ指定不要）
        Dim m As Single
        Dim n As Single
        Dim p1 As PointF
        Dim p2 As PointF
        Dim nIndex As Integer
        Dim P3 As PointF
        Dim P4 As PointF

        P3 = ResizedPicview2PointF(0)
        P4 = ResizedPicview2PointF(1)
        bW2 = bW2 - 1
        bH2 = bH2 - 1

        m = 1
        n = 1
        nIndex = -1
        '-------------------
        'm = 1 n = 1 
        '-------------------
        p1 = New PointF(n, m)
        p2 = New PointF(bW2, m)
        Dim pt As PointF
        If mPanoramaCalc.Kouten1(P3, P4, p1, p2, pt) = True Then
            If IncludeSameValue(lppt, pt) = False Then
                nIndex += 1
                ReDim Preserve lppt(nIndex)
                lppt(nIndex) = pt
            End If
        End If
        '-------------------
        'm = 1 n = bW2 
        '-------------------
        p1 = New PointF(bW2, m)
        nIndex += 1
        ReDim Preserve lppt(nIndex)
        lppt(nIndex) = p1
        '-------------------
        'm = bH2 n = bW2 
        '-------------------
        p1 = New PointF(bW2, bH2)
        nIndex += 1
        ReDim Preserve lppt(nIndex)
        lppt(nIndex) = p1
        '-------------------
        'm = bH2 n = 1 
        '-------------------
        p1 = New PointF(bW2, bH2)
        p2 = New PointF(n, bH2)
        If mPanoramaCalc.Kouten1(P3, P4, p1, p2, pt) = True Then
            If IncludeSameValue(lppt, pt) = False Then
                nIndex += 1
                ReDim Preserve lppt(nIndex)
                lppt(nIndex) = pt
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same walk, going round one more edge: top-edge point, then the top-right, bottom-right and
    ''' bottom-left corners, then Kouten1's point on the left edge back towards the start.
    ''' </summary>
    Private Sub Getlppt14(ByVal bW2 As Integer, ByVal bH2 As Integer, ByRef lppt() As PointF)
        'パノラマ画像用（スクロール無し、４つ指定不要）
        Dim m As Single
        Dim n As Single
        Dim p1 As PointF
        Dim p2 As PointF
        Dim nIndex As Integer
        Dim P3 As PointF
        Dim P4 As PointF

        P3 = ResizedPicview2PointF(0)
        P4 = ResizedPicview2PointF(1)
        bW2 = bW2 - 1
        bH2 = bH2 - 1

        m = 1
        n = 1
        nIndex = -1
        '-------------------
        'm = 1 n = 1 
        '-------------------
        p1 = New PointF(n, m)
        p2 = New PointF(bW2, m)
        Dim pt As PointF
        If mPanoramaCalc.Kouten1(P3, P4, p1, p2, pt) = True Then
            If IncludeSameValue(lppt, pt) = False Then
                nIndex += 1
                ReDim Preserve lppt(nIndex)
                lppt(nIndex) = pt
            End If
        End If
        '-------------------
        'm = 1 n = bW2 
        '-------------------
        p1 = New PointF(bW2, m)
        nIndex += 1
        ReDim Preserve lppt(nIndex)
        lppt(nIndex) = p1
        '-------------------
        'm = bH2 n = bW2 
        '-------------------
        p1 = New PointF(bW2, bH2)
        nIndex += 1
        ReDim Preserve lppt(nIndex)
        lppt(nIndex) = p1
        '-------------------
        'm = bH2 n = 1 
        '-------------------
        p1 = New PointF(n, bH2)
        nIndex += 1
        ReDim Preserve lppt(nIndex)
        lppt(nIndex) = p1
        '-------------------
        'm = bH2 n = 1 
        '-------------------
        p1 = New PointF(n, bH2)
        p2 = New PointF(n, m)
        If mPanoramaCalc.Kouten1(P3, P4, p1, p2, pt) = True Then
            If IncludeSameValue(lppt, pt) = False Then
                nIndex += 1
                ReDim Preserve lppt(nIndex)
                lppt(nIndex) = pt
            End If
        End If

    End Sub

#End Region

End Class
End Namespace
