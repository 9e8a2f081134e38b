' Implements one panorama-form image command (brightening only the dark parts of a picture)
' together with the painting, scrolling and trimming-frame code shared by the form's two picture
' views. PicViewKind selects which view every routine acts on: the MM_One case uses the fields
' ending in 1 and PicView1, and any other value uses the fields ending in 2 and PicView2. Scroll
' handlers store the new offsets in HScrollValue1/2 and VScrollValue1/2 and call Refresh, so the
' paint routines and the trim-drawing routines read offsets that are already updated. Trimming
' keeps the selection in cPublicVar.m_TrimRect in bitmap coordinates. GetRealTrimViewSize must
' scale it to view coordinates before the scroll offsets are subtracted and lines or handles are
' drawn. FlagScroll, set outside these routines, makes every scroll handler return at once.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Drawing.Imaging

Imports CustomTabControl

Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
	Inherits System.Windows.Forms.Form
#Region "宣言"

	' サムネール
#End Region

#Region "黒つぶれ(暗部)補正"
    ''' <summary>
    ''' Asks for confirmation, then picks a target bitmap. In the one-stage retouch mode this is a
    ''' fresh thumbnail bitmap; in panorama mode it is the bitmap of the view that was current
    ''' before SetImage switched views. The routine makes a DIB-section copy, runs
    ''' ManualGammaCorrect on that copy over the whole image, and passes the corrected copy to
    ''' AdapthBitmap under the given label. Afterwards it deletes the thumbnail or rebuilds the view
    ''' bitmaps. A failed copy or a failed correction ends the routine through
    ''' SetAfterColorCorrection with the default cursor restored.
    ''' </summary>
    Private Sub 黒つぶれ_暗部_補正()

        '*******************************************************************************
        ' 機能      : "黒つぶれ(暗部)補正"を実施する
        '*******************************************************************************

        '------------------------------------------------------------------------------
        ' 宣言
        '------------------------------------------------------------------------------
        Dim message As String
        Dim response As MsgBoxResult
        Dim ret As Integer
        Dim TempDC As Integer
        Dim i As Integer
        Dim j As Integer
        Dim m_lpPointTemp() As Point
        Dim PresentDIBSectionMove As Integer
        Dim CopyhBitmap As Integer
        Dim NoneRECT As cAPIFunctions.RECTEx
        Dim GammaBase As Integer
        '------------------------------------------------------------------------------
        ' メインルーチン
        '------------------------------------------------------------------------------

        message = "写真の暗部のみを明るくして黒つぶれを改善します。よろしいですか。"

        ' メッセージを表示
        response = MessageBox.Show(message, "フリー版フォトマスターII Pro",
                                    MessageBoxButtons.YesNo,
                                    MessageBoxIcon.Information)
        ' YesNo の場合は、YES はvbYes、NO は vbNo が返る
        If response = vbNo Then
            ' Answering No returns before any bitmap is created or any view is switched, so
            ' nothing needs to be undone.
            Exit Sub
        End If

        ' 演算対象のDIBSectionハンドルを作成する
        If PresentStage = EnumStage.MM_OneStage Then
            ' パノラマ作成モードではない場合（通常のフォトレタッチモードの場合）
            PresentDIBSectionMove = MakeThumbNailhBitmap  ' サムネイル用のビットマップをコピーする
            ' The handle is also kept in ThumbNailhBitmap so that the thumbnail can be deleted and
            ' zeroed once the corrected copy has been adopted.
            ThumbNailhBitmap = PresentDIBSectionMove
        Else
            ' パノラマ作成モードの場合
            Call 縮小(True)
            ' 結合先ではなく、結合元のピクチャが現在のピクチャとなる
            If PicViewKind = EnumPicViewKind.MM_One Then
                ' The handle is read after SetImage is called with the other kind, but which
                ' handle is taken follows the PicViewKind value tested just above. With MM_One,
                ' the MM_Two image is set and PicView1hBitmap is used.
                Call SetImage(EnumPicViewKind.MM_Two)
                PresentDIBSectionMove = PicView1hBitmap
            Else
                Call SetImage(EnumPicViewKind.MM_One)
                ' This is the mirror case: with PicViewKind not MM_One, the MM_One image is set
                ' and PicView2hBitmap is used.
                PresentDIBSectionMove = PicView2hBitmap
            End If
            ' The panorama-mode source handle is recorded here, where the one-stage mode uses
            ' ThumbNailhBitmap instead.
            ReservedPicViewhBitmap = PresentDIBSectionMove
        End If

        ' Every exit from here on resets the cursor, including both failure branches.
        Me.Cursor = Cursors.WaitCursor

        ' 元に戻すバッファとして使用する
        CopyhBitmap = cDrawPicture.CopyDIBSection(PresentDIBSectionMove)
        ' When the copy fails, the frozen view is restored and the routine stops here.
        If CopyhBitmap = 0 Then
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Me.Cursor = Cursors.Default
            Call SetAfterColorCorrection()
            Exit Sub
        End If

        ' イメージ全体に対して演算を行う
        cAPIFunctions.SetRectEmpty(NoneRECT)

        ' 取り消し用に、現在のポイントオブジェクトを複写する
        GammaBase = 0
        ' GammaBase 0 gives a one-element point array. Its element 0 and the index j (also 0) are
        ' passed to ManualGammaCorrect. The numeric arguments that follow are fixed in the call
        ' and do not come from the user.
        ReDim m_lpPointTemp(GammaBase)
        j = GammaBase

        ' 黒つぶれ(暗部)補正
        ret = cDrawPicture.ManualGammaCorrect(CopyhBitmap, NoneRECT, GammaBase, m_lpPointTemp(j), 50, 100, 1.5,
                                            2.0#, 1.2, 1.2, 1.2, 50, 40, 30, 10, 10, j)
        ' A return value of 0 means the correction did not run. The copy is deleted so its GDI
        ' object is not left behind, the view state is restored, and the trim frame is cleared
        ' before leaving.
        If ret = 0 Then ' メモリ不足でGammaCollect.dllを実行時にロードできない
            If CopyhBitmap <> 0 Then
                cAPIFunctions.DeleteObject(CopyhBitmap)
                PresentDIBSectionMove = 0
            End If
            Call SetAfterColorCorrection()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Call SetTrimEmpty() ' 切り取り線を消す
            Exit Sub
        End If

        ' The corrected copy, not PresentDIBSectionMove, is handed on, so the bitmap chosen at the
        ' start is never written by the correction itself.
        AdapthBitmap(CopyhBitmap, True, "黒つぶれ暗部補正")

        ' 通常のフォトレタッチモードの場合
        If PresentStage = EnumStage.MM_OneStage Then
            ' サムネイルが作成されている場合
            If ThumbNailhBitmap <> 0 Then
                ' サムネイル用のビットマップを削除する
                cAPIFunctions.DeleteObject(ThumbNailhBitmap)
                ' Zeroing the handle makes the `<> 0` test above skip deletion on the next run
                ' instead of deleting a stale handle.
                ThumbNailhBitmap = 0
            End If
        Else ' パノラマ作成モードの場合
            'ピクチャをすべて削除し、DIBSectionをコピーする
            If PicViewKind = EnumPicViewKind.MM_One Then
                ' The view rebuilt is the opposite of PicViewKind, matching the SetImage choice
                ' made before the correction.
                Call DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_Two)
            Else
                Call DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_One)
            End If
        End If

        Me.Cursor = Cursors.Default

        ' The completion message appears only after the cursor is reset and the bitmaps have been
        ' freed or rebuilt.
        message = "「黒つぶれ(暗部)補正」を実施しました。"
        MessageBox.Show(message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

#End Region

#Region "スクロールバーの値"
    ''' <summary>
    ''' Paints PicView1hBitmap into g through GDI. embW1/embH1 are used as the source bitmap size
    ''' and PictW1/PictH1 as its displayed size, so Rate converts view pixels to bitmap pixels.
    ''' Example: embW1 2000 and PictW1 500 give Rate 4. With HScrollValue1 100 and PicWidth1 300,
    ''' CopyAreaLeft is 400 and CopyAreaWidth is 1200, so a 1200-pixel strip of the bitmap is shrunk
    ''' into the 300-pixel frame.
    ''' </summary>
    Private Sub PicturePaint1(ByVal g As Graphics, Optional ByVal FlagFill As Boolean = False)

        '*****************************************************
        'パノラマ作成(3.2.1.1)
        '機能      : ボク1に対するお絵かき
        'メモ      : FlagFill = False  すなわち、背景を塗りつぶさない場合、
        '                               　出力用のＤＣにはフレーム内だけが描かれる。
        '           : FlagFill = True   すなわち、背景を塗りつぶす場合、
        '                               　出力用のＤＣには、初期状態では描かれているはずの
        '                               　フレームの外の部分もバックグラウンドと一緒に
        '                               　描かれる。
        ' 履歴      : 2003/04/17  作成
        '*****************************************************

        Dim dwRop As Integer
        Dim hMDC As Integer
        Dim hPrevBMP As Integer
        Dim hDC As Integer
        Dim ErrorState As Boolean
        Dim hBrush As Integer
        Dim prevBrush As Integer
        Dim ClientRect As cAPIFunctions.RECTEx 'クライアントエリアの全部の矩形エリア構造体
        Dim hPrevDC As Integer
        Dim addX As Single
        Dim addY As Single

        Dim Rate As Single
        Dim CopyAreaLeft As Integer
        Dim CopyAreaTop As Integer
        Dim CopyAreaWidth As Integer
        Dim CopyAreaHeight As Integer
        Dim TempErrorString As String
        Dim PicLeft As Integer
        Dim PicRight As Integer

        ' All three guards run before Rate is computed, so neither division can see a zero
        ' divisor.
        If PicView1hBitmap = 0 Then Exit Sub
        If PictW1 = 0 Then Exit Sub
        If embW1 = 0 Or embH1 = 0 Then Exit Sub
        Try

            ' 拡大率を表す変数の決定
            Rate = embW1 / PictW1    '拡大率 = 画面上の長さ / 実際の長さ

            ' コピー元イメージの切り取り位置(フレーム内の)を決定する
            CopyAreaLeft = CInt(HScrollValue1 * Rate)    'スクロールバー計算用
            CopyAreaTop = CInt(VScrollValue1 * Rate)
            CopyAreaWidth = CInt(PicWidth1 * Rate)
            CopyAreaHeight = CInt(PicHeight1 * Rate)
            Rate = PictW1 / embW1

            With PicView1
                ' GetHdc locks g for GDI use. Every path must call ReleaseHdc before g is used
                ' again, which is why both the normal path and the Catch block release it.
                hDC = g.GetHdc
                ' 出力先(DC)、出力座標

                If PicView1hBitmap <> 0 Then
                    ' A memory DC compatible with the target holds the bitmap as the StretchBlt
                    ' source. It is deleted once the blit is done.
                    hMDC = cAPIFunctions.CreateCompatibleDC(hDC)
                    hPrevBMP = cAPIFunctions.SelectObject(hMDC, PicView1hBitmap)


                    dwRop = cAPIFunctions.SetStretchBltMode(hDC, 3) ' STRETCH_DELETESCANS
                    dwRop = cAPIFunctions.SetBrushOrgEx(hDC, 0, 0, 0)

                    ' With FlagFill, the whole client area is cleared to the control colour first,
                    ' so parts outside the drawn image do not keep earlier pixels.
                    If FlagFill Then  ' 背景色で塗りつぶして描画する場合
                        ' ピクチャボックスの大きさの矩形を作成
                        cAPIFunctions.SetRect(ClientRect, 0, 0, PicView1.ClientRectangle.Width, PicView1.ClientRectangle.Height)
                        ' そのエリアをバックグラウンドの色で描画（初期化）する
                        hBrush = cAPIFunctions.CreateSolidBrush(cAlbum2.FromColor(SystemColors.Control))
                        prevBrush = cAPIFunctions.SelectObject(hDC, hBrush)
                        cAPIFunctions.FillRect(hDC, ClientRect, hBrush)
                        cAPIFunctions.SelectObject(hDC, prevBrush)
                        cAPIFunctions.DeleteObject(hBrush)
                    End If
                    ' Only when the displayed image is larger than the frame in both directions is
                    ' just the scrolled, visible part copied into the frame. If either dimension
                    ' fits, the else branch stretches the whole bitmap instead.
                    If PictW1 > PicWidth1 And PictH1 > PicHeight1 Then
                        'hMDC      : コピー元DCのハンドル
                        dwRop = cAPIFunctions.StretchBlt(hDC, PicLeft1, PicTop1, PicWidth1, PicHeight1,
                                                   hMDC, CopyAreaLeft, CopyAreaTop,
                                                   CopyAreaWidth, CopyAreaHeight, cAPIFunctions.SRCCOPY)

                    Else
                        'hMDC      : コピー元DCのハンドル
                        Dim PictTop As Integer
                        ' A non-zero scroll value moves the whole image left by that many view
                        ' pixels. Zero falls back to the frame's own left position, so PicLeft1 is
                        ' ignored whenever the image is scrolled.
                        If HScrollValue1 <> 0 Then
                            PicLeft = CInt(-HScrollValue1)
                        Else
                            PicLeft = PicLeft1
                        End If
                        If VScrollValue1 <> 0 Then
                            PictTop = CInt(-VScrollValue1)
                        Else
                            PictTop = PicTop1


                        End If
                        'hMDC      : コピー元DCのハンドル
                        dwRop = cAPIFunctions.StretchBlt(hDC, PicLeft, PictTop, PictW1, PictH1,
                                                   hMDC, 0, 0,
                                                   embW1, embH1, cAPIFunctions.SRCCOPY)
                    End If
                    dwRop = cAPIFunctions.DeleteDC(hMDC)

                End If
            End With

            ' The DC must be released before NoMove2DCursor.Draw uses g as a Graphics object.
            g.ReleaseHdc(hDC)
            hDC = 0
            ' The marker is drawn only on the view that PicViewKind names, and only while a
            ' horizontal or vertical middle-move flag is set.
            If PicViewKind = EnumPicViewKind.MM_One AndAlso
                (FlagMiddleMoveX Or FlagMiddleMoveY) Then
                If Not NoMove2DCursor Is Nothing Then
                    NoMove2DCursor.Draw(g, NoMoveRectangle)
                End If
            End If

        Catch ex As Exception
            ' hDC is non-zero only between GetHdc and the normal release, so the Catch block
            ' releases exactly once before showing the message.
            If hDC <> 0 Then g.ReleaseHdc(hDC)
            hDC = 0
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps as PicturePaint1 using the second view's fields (PicView2hBitmap,
    ''' embW2/embH2, PictW2/PictH2, PicLeft2/PicTop2, HScrollValue2/VScrollValue2) and draws into
    ''' PicView2's graphics.
    ''' </summary>
    Private Sub PicturePaint2(ByVal g As Graphics, Optional ByVal FlagFill As Boolean = False)

        '*****************************************************
        'パノラマ作成(3.2.1.1)
        '機能      : ボク2に対する画像描画
        'メモ      : FlagFill = False  すなわち、背景を塗りつぶさない場合、
        '                               　出力用のＤＣにはフレーム内だけが描かれる。
        '           : FlagFill = True   すなわち、背景を塗りつぶす場合、
        '                               　出力用のＤＣには、初期状態では描かれているはずの
        '                               　フレームの外の部分もバックグラウンドと一緒に
        '                               　描かれる。
        ' 履歴      : 2003/04/17  作成
        '*****************************************************
        Dim dwRop As Integer
        Dim hMDC As Integer
        Dim hPrevBMP As Integer
        Dim hDC As Integer
        Dim ErrorState As Boolean
        Dim hBrush As Integer
        Dim prevBrush As Integer
        Dim ClientRect As cAPIFunctions.RECTEx 'クライアントエリアの全部の矩形エリア構造体
        Dim hPrevDC As Integer
        Dim addX As Single
        Dim addY As Single

        Dim Rate As Single
        Dim CopyAreaLeft As Integer
        Dim CopyAreaTop As Integer
        Dim CopyAreaWidth As Integer
        Dim CopyAreaHeight As Integer
        Dim TempErrorString As String
        Dim PicLeft As Integer
        Dim PicTop As Integer
        Dim PicRight, I, PicViewNo As Integer

        ' These guards keep embW2 / PictW2 from dividing by zero and skip painting when no bitmap
        ' is loaded.
        If PicView2hBitmap = 0 Then Exit Sub
        If PictW2 = 0 Then Exit Sub
        If embW2 = 0 Or embH2 = 0 Then Exit Sub

        Try


            ' 拡大率を表す変数の決定
            Rate = embW2 / PictW2    '拡大率 = 画面上の長さ / 実際の長さ

            ' コピー元イメージの切り取り位置(フレーム内の)を決定する
            CopyAreaLeft = CInt(HScrollValue2 * Rate)    'スクロールバー計算用
            CopyAreaTop = CInt(VScrollValue2 * Rate)
            CopyAreaWidth = CInt(PicWidth2 * Rate)
            CopyAreaHeight = CInt(PicHeight2 * Rate)
            Rate = PictW2 / embW2

            With PicView2
                hDC = g.GetHdc
                ' 出力先(DC)、出力座標

                If PicView2hBitmap <> 0 Then
                    hMDC = cAPIFunctions.CreateCompatibleDC(hDC)
                    hPrevBMP = cAPIFunctions.SelectObject(hMDC, PicView2hBitmap)
                    dwRop = cAPIFunctions.SetStretchBltMode(hDC, 3) ' STRETCH_DELETESCANS
                    dwRop = cAPIFunctions.SetBrushOrgEx(hDC, 0, 0, 0)

                    If FlagFill Then  ' 背景色で塗りつぶして描画する場合
                        ' ピクチャボックスの大きさの矩形を作成
                        cAPIFunctions.SetRect(ClientRect, 0, 0, PicView2.ClientRectangle.Width, PicView2.ClientRectangle.Height)
                        ' そのエリアをバックグラウンドの色で描画（初期化）する
                        hBrush = cAPIFunctions.CreateSolidBrush(cAlbum2.FromColor(SystemColors.Control))
                        prevBrush = cAPIFunctions.SelectObject(hDC, hBrush)
                        cAPIFunctions.FillRect(hDC, ClientRect, hBrush)
                        cAPIFunctions.SelectObject(hDC, prevBrush)
                        cAPIFunctions.DeleteObject(hBrush)
                    End If
                    ' Both dimensions must exceed the frame for the cropped copy to be used.
                    ' Otherwise the whole bitmap is stretched and shifted by the negative scroll
                    ' values.
                    If PictW2 > PicWidth2 And PictH2 > PicHeight2 Then
                        'hMDC      : コピー元DCのハンドル
                        dwRop = cAPIFunctions.StretchBlt(hDC, PicLeft2, PicTop2, PicWidth2, PicHeight2,
                                                   hMDC, CopyAreaLeft, CopyAreaTop,
                                                   CopyAreaWidth, CopyAreaHeight, cAPIFunctions.SRCCOPY)

                    Else
                        'hMDC      : コピー元DCのハンドル

                        If HScrollValue2 <> 0 Then
                            PicLeft = CInt(-HScrollValue2)
                        Else
                            PicLeft = PicLeft2
                        End If
                        If VScrollValue2 <> 0 Then
                            PicTop = CInt(-VScrollValue2)
                        Else
                            PicTop = PicTop2
                        End If
                        'hMDC      : コピー元DCのハンドル
                        dwRop = cAPIFunctions.StretchBlt(hDC, PicLeft, PicTop, PictW2, PictH2,
                                                   hMDC, 0, 0,
                                                   embW2, embH2, cAPIFunctions.SRCCOPY)
                    End If
                    dwRop = cAPIFunctions.DeleteDC(hMDC)
                End If
            End With
            ' The release happens before the GDI+ marker draw below, and hDC is zeroed so the
            ' Catch block does not release it a second time.
            g.ReleaseHdc(hDC)
            hDC = 0
            ' Here the marker belongs to the second view, so the test is for MM_Two.
            If PicViewKind = EnumPicViewKind.MM_Two AndAlso
               (FlagMiddleMoveX Or FlagMiddleMoveY) Then
                If Not NoMove2DCursor Is Nothing Then
                    NoMove2DCursor.Draw(g, NoMoveRectangle)
                End If
            End If

        Catch ex As Exception
            If hDC <> 0 Then g.ReleaseHdc(hDC)
            hDC = 0
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK,
                MessageBoxIcon.Warning)

            Exit Sub

        End Try

    End Sub
    ''' <summary>
    ''' Takes the bar's target position from e.NewValue and stores it before Refresh, which repaints
    ''' at once, so the paint code reads the new offset. The Old value is recorded only after that
    ''' repaint.
    ''' </summary>
    Private Sub VScroll1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : 画像の再描画
        '***********************************************************************************

        If FlagScroll = True Then Exit Sub

        VScrollValue1 = e.NewValue

        PicView1.Refresh()
        OldVScrollValue1 = VScrollValue1


    End Sub
    ''' <summary>
    ''' Same sequence as VScroll1_Scroll for the second view's vertical offset.
    ''' </summary>
    Private Sub VScroll2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll2.Scroll

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : 画像の再描画
        '***********************************************************************************

        If FlagScroll = True Then Exit Sub

        VScrollValue2 = e.NewValue

        PicView2.Refresh()
        OldVScrollValue2 = VScrollValue2

    End Sub
    ''' <summary>
    ''' Same sequence for the first view's horizontal offset.
    ''' </summary>
    Private Sub HScroll1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : 画像の再描画
        '***********************************************************************************

        If FlagScroll = True Then Exit Sub

        HScrollValue1 = e.NewValue

        PicView1.Refresh()
        OldHScrollValue1 = HScrollValue1

    End Sub
    ''' <summary>
    ''' Same sequence for the second view's horizontal offset.
    ''' </summary>
    Private Sub HScroll2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroll2.Scroll

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : 画像の再描画
        '***********************************************************************************

        If FlagScroll = True Then Exit Sub

        HScrollValue2 = e.NewValue

        PicView2.Refresh()
        OldHScrollValue2 = HScrollValue2

    End Sub
    ''' <summary>
    ''' Reads both bars' current Value instead of event data, so it also resynchronises the offsets
    ''' after any change that did not come through a Scroll event. Both axes are refreshed and
    ''' recorded together.
    ''' </summary>
    Private Sub ScrollChange1()

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : スクロールバーイベント
        'メモ      : マウスホイールがスクロールされたりした時用
        '***********************************************************************************

        HScrollValue1 = HScroll1.Value
        VScrollValue1 = VScroll1.Value

        PicView1.Refresh()

        OldHScrollValue1 = HScrollValue1
        OldVScrollValue1 = VScrollValue1

    End Sub
    ''' <summary>
    ''' A changed Value, including one set by code, is routed through ScrollChange1 unless
    ''' FlagScroll is set.
    ''' </summary>
    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : スクロールバーイベント
        '***********************************************************************************
        If FlagScroll = True Then Exit Sub

        ScrollChange1()

    End Sub
    ''' <summary>
    ''' The horizontal bar shares the same two-axis resync as the vertical one.
    ''' </summary>
    Private Sub HScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : スクロールバーイベント
        '***********************************************************************************
        If FlagScroll = True Then Exit Sub

        ScrollChange1()

    End Sub
    ''' <summary>
    ''' Two-axis resync for the second view, in the same order as ScrollChange1: read both bars,
    ''' repaint, then record the Old values.
    ''' </summary>
    Private Sub ScrollChange2()

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : スクロールバーイベント
        'メモ      : マウスホイールがスクロールされたりした時用
        '***********************************************************************************

        HScrollValue2 = HScroll2.Value
        VScrollValue2 = VScroll2.Value

        PicView2.Refresh()

        OldHScrollValue2 = HScrollValue2
        OldVScrollValue2 = VScrollValue2
    End Sub
    ''' <summary>
    ''' Routes a changed Value of the second view's vertical bar to ScrollChange2.
    ''' </summary>
    Private Sub VScroll2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll2.ValueChanged

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : スクロールバーイベント
        '***********************************************************************************
        If FlagScroll = True Then Exit Sub

        ScrollChange2()

    End Sub
    ''' <summary>
    ''' Routes a changed Value of the second view's horizontal bar to ScrollChange2.
    ''' </summary>
    Private Sub HScroll2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll2.ValueChanged

        '***********************************************************************************
        'パノラマ作成(3.2.1)
        '機能      : スクロールバーイベント
        '***********************************************************************************
        If FlagScroll = True Then Exit Sub

        ScrollChange2()

    End Sub
#End Region

#Region "トリミング"
    ''' <summary>
    ''' Draws the committed trim frame and its eight handles. m_TrimRect is scaled into view
    ''' coordinates, the current view's scroll offsets are subtracted, the frame is drawn with
    ''' cAlbum1.TrimDrawAlternateLine, and each handle rectangle from No1 to No8 HandleRect is drawn
    ''' with a white brush. All early exits come before GetHdc, so no DC is left locked.
    ''' </summary>
    Private Sub TrimDrawSelectedLine(ByVal g As Graphics)

        '****************************************************************************************
        ' トリミング
        '
        '機能                                   : トリミング用の線とハンドルを描く
        '
        '返り値                                 : なし   
        '  
        'メモ　　                               : ボク１での書き方  
        '            
        '履歴　: 2003/04/28   作成
        '
        '****************************************************************************************

        Dim dx1 As Single
        Dim dx2 As Single
        Dim dy1 As Single
        Dim dy2 As Single
        Dim hLinePen As Integer
        Dim TempDC As Integer
        Dim PrevObj As Integer
        Dim hBrush As Integer
        Dim prevBrush As Integer
        Dim stRect As cAPIFunctions.RECTEx
        Dim Midashi As String           '定型メッセージ(見出し)
        Dim TEMP_OBJECT_STR As String   '定型メッセージ(助詞を含む)
        Dim Message As String
        Dim MessageStyle As MsgBoxStyle
        Dim BoxTitle As String
        Dim hDC As Integer
        Dim FromX As Single
        Dim FromY As Single
        Dim ToX As Single
        Dim ToY As Single
        Dim HScrollValue As Single
        Dim VScrollValue As Single
        Dim MsgBoxResult As Integer
        Dim lastScale As Single
        Dim lpPoint As PointF


        ' まず、切り取り線が存在しているか否か
        If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) Then Exit Sub


        ' トリミング開始(ビット１つめ)が選択されているかどうか
        If Not GetRealTrimViewSize(dx1, dy1, dx2, dy2) Then Exit Sub ' ビュー座標を取得 ※切り取り線のビュー座標を取得
        ' This check comes after GetRealTrimViewSize, which itself falls back to the second view's
        ' fields when PicViewKind is not MM_One.
        If PicViewKind = EnumPicViewKind.MM_None Then Exit Sub

        ' スクロールバー位置を取得
        If PicViewKind = EnumPicViewKind.MM_One Then
            HScrollValue = HScrollValue1
            VScrollValue = VScrollValue1
        Else
            HScrollValue = HScrollValue2
            VScrollValue = VScrollValue2
        End If

        hDC = g.GetHdc

        ' Example: a frame edge at view x 100 with a horizontal scroll of 40 is drawn at x 60.
        dx1 = dx1 - HScrollValue
        dx2 = dx2 - HScrollValue
        dy1 = dy1 - VScrollValue
        dy2 = dy2 - VScrollValue
        cAlbum1.TrimDrawAlternateLine(hDC, dx1, dy1, dx2, dy2)

        ' ハンドルを白で描く
        hBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        prevBrush = cAPIFunctions.SelectObject(hDC, hBrush)
        stRect = No1HandleRect(dx1, dy1, dx2, dy2)
        cAPIFunctions.RectangleEx(hDC, stRect.intLeft, stRect.intTop, stRect.intRight, stRect.intBottom)
        stRect = No2HandleRect(dx1, dy1, dx2, dy2)
        cAPIFunctions.RectangleEx(hDC, stRect.intLeft, stRect.intTop, stRect.intRight, stRect.intBottom)
        stRect = No3HandleRect(dx1, dy1, dx2, dy2)
        cAPIFunctions.RectangleEx(hDC, stRect.intLeft, stRect.intTop, stRect.intRight, stRect.intBottom)
        stRect = No4HandleRect(dx1, dy1, dx2, dy2)
        cAPIFunctions.RectangleEx(hDC, stRect.intLeft, stRect.intTop, stRect.intRight, stRect.intBottom)
        stRect = No5HandleRect(dx1, dy1, dx2, dy2)
        cAPIFunctions.RectangleEx(hDC, stRect.intLeft, stRect.intTop, stRect.intRight, stRect.intBottom)
        stRect = No6HandleRect(dx1, dy1, dx2, dy2)
        cAPIFunctions.RectangleEx(hDC, stRect.intLeft, stRect.intTop, stRect.intRight, stRect.intBottom)
        stRect = No7HandleRect(dx1, dy1, dx2, dy2)
        cAPIFunctions.RectangleEx(hDC, stRect.intLeft, stRect.intTop, stRect.intRight, stRect.intBottom)
        stRect = No8HandleRect(dx1, dy1, dx2, dy2)
        cAPIFunctions.RectangleEx(hDC, stRect.intLeft, stRect.intTop, stRect.intRight, stRect.intBottom)
        ' The previous brush is selected back before deletion, so a brush is never deleted while
        ' it is still selected in the DC.
        cAPIFunctions.SelectObject(hDC, prevBrush)
        cAPIFunctions.DeleteObject(hBrush)

        g.ReleaseHdc(hDC)

    End Sub
    ''' <summary>
    ''' Previews a drag of the committed trim frame. The dragged handle (TrimRectHandlePos) takes
    ''' the mouse movement since m_MouseDownX/Y, and the cursor shape matches that handle. The frame
    ''' is outlined in g, and the result is stored in TrimMoveRect with the scroll offsets added
    ''' back. The rectangle is not reordered, so dragging a left handle past the right edge stores
    ''' dx1 greater than dx2.
    ''' </summary>
    Private Sub TrimDrawMoveLine(ByVal g As Graphics, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)

        '*********************************************************************************
        'パノラマ作成(3.2.1.2)
        '機能        : トリミング
        '*********************************************************************************

        Dim dx1 As Single
        Dim dx2 As Single
        Dim dy1 As Single
        Dim dy2 As Single
        Dim HandleSize As Single
        Dim XX As Single
        Dim YY As Single
        Dim vErrorState As Boolean
        Dim XOrg As Single
        Dim YOrg As Single
        Dim XSize As Single
        Dim YSize As Single
        Dim err_Renamed As Integer
        Dim hBrush As Integer
        Dim prevBrush As Integer
        Dim hDC As Integer
        Dim hLinePen As Integer
        Dim PrevObj As Integer
        Dim HScrollValue As Single
        Dim VScrollValue As Single
        Dim hPrevDC As Integer
        Dim resultSize As Integer
        Dim TempDC As Integer
        Dim pbWidth As Integer
        Dim pbHeight As Integer
        Dim lRangeHeight As Single
        Dim ScaleHeight As Single
        Dim RectWidth As Single
        Dim RectHeight As Single
        Dim YPoint As Single
        Dim ViewHeight As Single
        Dim tmpValue As Single
        Dim ReScale As Single
        Dim VScrollMax As Single
        Dim HScrollMax As Single
        Dim ScrollBarPos As Single
        Dim Ratio As Single
        Dim pic As PictureBox

        ' ピクチャーコントロールの操作を有って出力コントロールを変更
        Dim pCtl As PictureBox = Nothing
        ' ピクチャーのない場合、Returnする
        If Not GetRealTrimViewSize(dx1, dy1, dx2, dy2) Then Exit Sub

        ' 現在の所在地は虚像でない場合、Returnする
        If PicViewKind = EnumPicViewKind.MM_None Then Exit Sub
        ' スクロールバーの情報を収集する

        ' ピクチャーコントロールの操作を有って出力コントロールを変更
        If PicViewKind = EnumPicViewKind.MM_One Then
            ' pCtl is the view whose cursor is changed below. The same choice also picks the
            ' scroll offsets.
            HScrollValue = HScrollValue1
            VScrollValue = VScrollValue1
            pCtl = PicView1
        Else
            HScrollValue = HScrollValue2
            VScrollValue = VScrollValue2
            pCtl = PicView2
        End If

        XX = X
        YY = Y

        dx1 = dx1 - HScrollValue
        dx2 = dx2 - HScrollValue
        dy1 = dy1 - VScrollValue
        dy2 = dy2 - VScrollValue

        ' Shiftキーの処理(shift+handleでその方向に拡張される)
        If (KeyValues = Keys.Shift) AndAlso (dx2 <> dx1) Then
            ' For a corner handle, Shift sets YY from the horizontal distance to the fixed corner
            ' times height over width, which keeps the frame's proportions. Example: a frame from
            ' (0,0) to (200,100) dragged at No1 to XX -100 above dy2 gives YY = 100 - 300*100/200
            ' = -50. The frame becomes 300 by 150, still 2:1, when the drag began on the corner.
            If TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No1Handle Then
                If YY < dy2 Then
                    YY = dy2 - Math.Abs(XX - dx2) * (dy2 - dy1) /
                                Math.Abs(dx2 - dx1)
                Else
                    YY = dy2 + Math.Abs(XX - dx2) * (dy2 - dy1) /
                                Math.Abs(dx2 - dx1)
                End If
            ElseIf TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No3Handle Then
                ' For the top-right corner the horizontal distance is measured from the left edge
                ' dx1, while the vertical anchor is still dy2.
                If YY < dy2 Then
                    YY = dy2 - Math.Abs(XX - dx1) * (dy2 - dy1) /
                                Math.Abs(dx2 - dx1)
                Else
                    YY = dy2 + Math.Abs(XX - dx1) * (dy2 - dy1) /
                                Math.Abs(dx2 - dx1)
                End If
            ElseIf TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No5Handle Then
                ' For the bottom-right corner the anchors are dx1 and dy1.
                If YY < dy1 Then
                    YY = dy1 - Math.Abs(XX - dx1) * (dy2 - dy1) /
                                Math.Abs(dx2 - dx1)
                Else
                    YY = dy1 + Math.Abs(XX - dx1) * (dy2 - dy1) /
                                Math.Abs(dx2 - dx1)
                End If
            ElseIf TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No7Handle Then
                ' For the bottom-left corner the anchors are dx2 and dy1.
                If YY < dy1 Then
                    YY = dy1 - Math.Abs(XX - dx2) * (dy2 - dy1) /
                                Math.Abs(dx2 - dx1)
                Else
                    YY = dy1 + Math.Abs(XX - dx2) * (dy2 - dy1) /
                                Math.Abs(dx2 - dx1)
                End If
            End If
        End If

        ' The offset is measured from the mouse-down point, not from the handle, so a drag that
        ' starts a few pixels off the handle moves the edge by the same amount the mouse moves.
        XOrg = XX - m_MouseDownX    'マウス座標補正
        YOrg = YY - m_MouseDownY
        ' Each handle moves only the edges it touches. mm_InRect shifts all four edges and so
        ' keeps the size. Any other handle value leaves the frame and the cursor unchanged.
        Select Case TrimRectHandlePos

            Case mRectObject.EnumRectHandlePos.mm_No1Handle  ' NO.1 左上
                pCtl.Cursor = Cursors.SizeNWSE
                dx1 = dx1 + XOrg
                dy1 = dy1 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No2Handle  ' NO.2 上中央
                pCtl.Cursor = Cursors.SizeNS
                dy1 = dy1 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No3Handle   ' NO.3 右上
                pCtl.Cursor = Cursors.SizeNESW
                dy1 = dy1 + YOrg
                dx2 = dx2 + XOrg
            Case mRectObject.EnumRectHandlePos.mm_No4Handle   ' NO.4 右中央
                pCtl.Cursor = Cursors.SizeWE
                dx2 = dx2 + XOrg
            Case mRectObject.EnumRectHandlePos.mm_No5Handle   ' NO.5 右下
                pCtl.Cursor = Cursors.SizeNWSE
                dx2 = dx2 + XOrg
                dy2 = dy2 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No6Handle   ' NO.6 下中央
                pCtl.Cursor = Cursors.SizeNS
                dy2 = dy2 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No7Handle   ' NO.7 左下
                pCtl.Cursor = Cursors.SizeNESW
                dx1 = dx1 + XOrg
                dy2 = dy2 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No8Handle   ' NO.8 左中央
                pCtl.Cursor = Cursors.SizeWE
                dx1 = dx1 + XOrg
            Case mRectObject.EnumRectHandlePos.mm_InRect    ' 全体を移動させる
                pCtl.Cursor = Cursors.SizeAll
                dx1 = dx1 + XOrg
                dy1 = dy1 + YOrg
                dx2 = dx2 + XOrg
                dy2 = dy2 + YOrg
        End Select

        ' The preview is drawn on the view's graphics through a temporary DC that is released
        ' right after.
        hDC = g.GetHdc
        Call TrimDrawLine(hDC, dx1, dy1, dx2, dy2)
        g.ReleaseHdc(hDC)

        ' The scroll offsets are added back so TrimMoveRect is in unscrolled view coordinates.
        ' CInt rounds halves to the even integer.
        cAPIFunctions.SetRect(TrimMoveRect, CInt(dx1 + HScrollValue), CInt(dy1 + VScrollValue), CInt(dx2 + HScrollValue), CInt(dy2 + VScrollValue))

    End Sub
    ''' <summary>
    ''' Rubber-band preview of a new trim frame from the mouse-down point to (X, Y). X is ordered so
    ''' that Xpoint1 is at most Xpoint2. With Shift alone, the height is set equal to the width,
    ''' going up or down from the mouse-down Y. Only the right and bottom edges are limited to the
    ''' client area.
    ''' </summary>
    Private Sub DrawTrimBorderLine(ByVal g As Graphics, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)

        '*********************************************************************************
        '機能        : トリミング(矩形選択)
        '*********************************************************************************

        Dim Ypoint1 As Single
        Dim Ypoint2 As Single
        Dim Xpoint1 As Single
        Dim Xpoint2 As Single
        Dim hBrush As Integer
        Dim prevBrush As Integer
        Dim hDC As Integer
        Dim RectWidth As Single
        Dim hPrevDC As Integer
        Dim RectHeight As Single
        Dim lRangeHeight As Single
        Dim ScaleHeight As Single
        Dim pic As PictureBox

        If PicViewKind = EnumPicViewKind.MM_One Then
            pic = PicView1
        Else
            pic = PicView2
        End If

        ' Example: mouse down at x 50 and current x 120 give Xpoint1 50 and Xpoint2 120; the same
        ' values result if the mouse moves the other way.
        If m_MouseDownX <= X Then
            Xpoint1 = m_MouseDownX
            Xpoint2 = X
        Else
            Xpoint1 = X
            Xpoint2 = m_MouseDownX
        End If


        If KeyValues = Keys.Shift Then
            ' Example with Shift: down at (50,80) and current Y 30 give width 70, so Ypoint1 is 10
            ' and Ypoint2 is 80, a square above the starting point.
            If Y < m_MouseDownY Then
                Ypoint1 = m_MouseDownY - Math.Abs(Xpoint2 - Xpoint1)
                Ypoint2 = m_MouseDownY
            Else
                Ypoint1 = m_MouseDownY
                Ypoint2 = m_MouseDownY + Math.Abs(Xpoint2 - Xpoint1)
            End If
        Else
            If m_MouseDownY <= Y Then
                Ypoint1 = m_MouseDownY
                Ypoint2 = Y
            Else
                Ypoint1 = Y
                Ypoint2 = m_MouseDownY
            End If
        End If
        ' フレームよりも大きい時はフレームサイズにする
        If Xpoint2 > pic.ClientRectangle.Width Then Xpoint2 = pic.ClientRectangle.Width
        ' The limits apply after the square is formed, so near the right or bottom edge a Shift
        ' square can come out non-square.
        If Ypoint2 > pic.ClientRectangle.Height Then Ypoint2 = pic.ClientRectangle.Height

        hDC = g.GetHdc
        Call TrimDrawLine(hDC, Xpoint1, Ypoint1, Xpoint2, Ypoint2)
        g.ReleaseHdc(hDC)

    End Sub
    ''' <summary>
    ''' Outlines a rectangle on pHDC with a one-pixel black pen of style 2. It moves to (X1,Y1) and
    ''' draws the top, right, bottom and left sides in that order, back to the start. The corner
    ''' order does not matter, so unordered coordinates still give a closed frame. The old pen is
    ''' restored before the new pen is deleted.
    ''' </summary>
    Private Sub TrimDrawLine(ByVal pHDC As Integer, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)

        '****************************************************************************************
        ' トリミング
        '
        '機能                                   : トリミング用の線を引く
        'パラメータ
        '        　X1, Y1, X2, Y2                : 矩形の座標（ビュー座標)
        '返り値                                 : なし   
        '  
        'メモ　　                               : ボク１での書き方  
        '            
        '履歴　: 2003/04/28   作成
        '****************************************************************************************

        Dim hPrevPen As Integer
        Dim hLinePen As Integer

        hLinePen = cAPIFunctions.CreatePen(2, 1, RGB(0, 0, 0))
        hPrevPen = cAPIFunctions.SelectObject(pHDC, hLinePen)

        Dim lpPoint As Point

        ' MoveToEx writes the previous pen position into lpPoint, which nothing reads afterwards.
        cAPIFunctions.MoveToEx(pHDC, CInt(X1), CInt(Y1), lpPoint)
        cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y1))
        cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y2))
        cAPIFunctions.LineTo(pHDC, CInt(X1), CInt(Y2))
        cAPIFunctions.LineTo(pHDC, CInt(X1), CInt(Y1))

        cAPIFunctions.SelectObject(pHDC, hPrevPen)
        cAPIFunctions.DeleteObject(hLinePen)

    End Sub
    ''' <summary>
    ''' On each tick only the view named by PicViewKind is repainted. With MM_None nothing is drawn.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        '**********************************************************************
        'パノラマ作成(3.2.1)
        '機能      : チマチマするのを減らすために、描画ごとに必ず0.5は休む
        'メモ      : チマチマの現象は、
        '            減らせてはいるが、いろいろな点でめんどくさい作成方法となってしまった。
        '            もう少し効率のいい作成方法を見つけるべき
        '**********************************************************************

        If PicViewKind = EnumPicViewKind.MM_One Then
            PicView1.Refresh()
        ElseIf PicViewKind = EnumPicViewKind.MM_Two Then
            PicView2.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Scales cPublicVar.m_TrimRect from bitmap coordinates into view coordinates of the current
    ''' view. X and Y share the width-based ratio PictW / embW, and PicLeft/PicTop are then added.
    ''' Example: embW 2000, PictW 500 and intLeft 400 give 0.25 * 400 = 100 plus PicLeft. Returns
    ''' False, with the ByRef arguments untouched, when the drawn size is zero. Scroll offsets are
    ''' not applied here.
    ''' </summary>
    Private Function GetRealTrimViewSize(ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single) As Boolean

        '****************************************************************************************
        '機能        : 切り取り線のビュー座標を取得
        'メモ        : 基準はボク１でよい
        'パラメータ  : 切り取り線座標(同じ倍率で変換されている)
        'メモ　　    : ボク１での書き方
        '履歴　: 2003/04/28   作成
        '****************************************************************************************

        ' 倍率と位置のみ使っている関数はボク１には無いのでコピペしただけ


        Dim Ratio As Single
        Dim vDrawWidth As Integer
        Dim vDrawHeight As Integer
        Dim vPicLeft As Integer
        Dim vPicTop As Integer
        Dim vPictureWidth As Integer

        ' トリミング開始(ビット１つめ)が選択されているかどうか
        If PicViewKind = EnumPicViewKind.MM_One Then
            vDrawWidth = embW1
            vDrawHeight = embH1
            vPicLeft = PicLeft1
            vPicTop = PicTop1
            vPictureWidth = PictW1
        Else
            vDrawWidth = embW2
            vDrawHeight = embH2
            vPicLeft = PicLeft2
            vPicTop = PicTop2
            vPictureWidth = PictW2
        End If

        ' The False result is set before the zero check, so the early exit reports failure.
        GetRealTrimViewSize = False
        If vDrawWidth = 0 Or vDrawHeight = 0 Then Exit Function

        Ratio = vPictureWidth / vDrawWidth

        X1 = cPublicVar.m_TrimRect.intLeft * Ratio + vPicLeft              ' ビュー座標に変換
        Y1 = cPublicVar.m_TrimRect.intTop * Ratio + vPicTop
        X2 = cPublicVar.m_TrimRect.intRight * Ratio + vPicLeft
        Y2 = cPublicVar.m_TrimRect.intBottom * Ratio + vPicTop

        GetRealTrimViewSize = True

    End Function
    ''' <summary>
    ''' Hit-tests the mouse against polygon trim object objClass and sets the view's cursor,
    ''' TrimPolygonHandlePos and mPolygonObject.m_PolygonIndex accordingly. In move-all mode the
    ''' eight bounding-box handles are tested first, then the interior. Otherwise each vertex handle
    ''' is tested, then the interior. The first hit wins, and a miss resets the cursor and both
    ''' indices.
    ''' </summary>
    Private Sub CursorInTrimPolygon(ByVal objClass As cPolygon, ByVal X As Single, ByVal Y As Single)
        'カーソルが現在選択されているトリミング頂点の上にあるかどうか

        '****************************************************************************************
        '機能                        : カーソルがトリミング用変形を優先するかどうか判定する
        'パラメータ  : ピクチャオブジェクト
        '            : X            : マウス座標 
        '            : Y 
        '返り値     : なし
        'メモ                        : ボク１での書き方
        '履歴    : 2003/04/18  変換成功
        '****************************************************************************************

        Dim i As Integer
        Dim rect As cAPIFunctions.RECTEx
        Dim Rect_tlX As Single
        Dim Rect_tlY As Single
        Dim Rect_brX As Single
        Dim Rect_brY As Single
        Dim mapX As Single
        Dim mapY As Single
        Dim pic As PictureBox


        If PicViewKind = EnumPicViewKind.MM_One Then
            pic = PicView1
        Else
            pic = PicView2
        End If

        ' With no polygon, the cursor is reset and the vertex index cleared, but
        ' TrimPolygonHandlePos keeps its previous value.
        If objClass Is Nothing Then
            pic.Cursor = Cursors.Default
            mPolygonObject.m_PolygonIndex = -1
            Exit Sub
        End If


        If mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then  ' フレーム内の点で動作対象であるならば

            With objClass
                ' The polygon's bounding corners are held in map coordinates and converted to view
                ' coordinates, so the handles line up with what is drawn.
                Rect_tlX = GetPicX(.Rect_tlX, PicViewKind)  ' ビュー座標に変換(トリミング対象の頂点(2点))
                Rect_tlY = GetPicY(.Rect_tlY, PicViewKind)
                Rect_brX = GetPicX(.Rect_brX, PicViewKind)
                Rect_brY = GetPicY(.Rect_brY, PicViewKind)
            End With

            ' 頂点が選択されているかどうか                               ' ビュー座標を元に、矩形を生成
            rect = No1HandleRect(Rect_tlX, Rect_tlY, Rect_brX, Rect_brY)
            ' Handles are tested from No1 to No8, so where handle boxes overlap on a tiny frame
            ' the lower number wins. This branch sets only TrimPolygonHandlePos and leaves
            ' m_PolygonIndex as it was.
            If cAPIFunctions.PtInRect(rect, X, Y) Then                   ' 矩形内にある場合
                pic.Cursor = Cursors.SizeNWSE
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No1Handle
                Exit Sub
            End If

            rect = No2HandleRect(Rect_tlX, Rect_tlY, Rect_brX, Rect_brY)
            If cAPIFunctions.PtInRect(rect, X, Y) Then
                pic.Cursor = Cursors.SizeNS
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No2Handle
                Exit Sub
            End If

            rect = No3HandleRect(Rect_tlX, Rect_tlY, Rect_brX, Rect_brY)
            If cAPIFunctions.PtInRect(rect, X, Y) Then
                pic.Cursor = Cursors.SizeNESW
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No3Handle
                Exit Sub
            End If

            rect = No4HandleRect(Rect_tlX, Rect_tlY, Rect_brX, Rect_brY)
            If cAPIFunctions.PtInRect(rect, X, Y) Then
                pic.Cursor = Cursors.SizeWE
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No4Handle
                Exit Sub
            End If

            rect = No5HandleRect(Rect_tlX, Rect_tlY, Rect_brX, Rect_brY)
            If cAPIFunctions.PtInRect(rect, X, Y) Then
                pic.Cursor = Cursors.SizeNWSE
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No5Handle
                Exit Sub
            End If

            rect = No6HandleRect(Rect_tlX, Rect_tlY, Rect_brX, Rect_brY)
            If cAPIFunctions.PtInRect(rect, X, Y) Then
                pic.Cursor = Cursors.SizeNS
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No6Handle
                Exit Sub
            End If

            rect = No7HandleRect(Rect_tlX, Rect_tlY, Rect_brX, Rect_brY)
            If cAPIFunctions.PtInRect(rect, X, Y) Then
                pic.Cursor = Cursors.SizeNESW
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No7Handle
                Exit Sub
            End If

            rect = No8HandleRect(Rect_tlX, Rect_tlY, Rect_brX, Rect_brY)
            If cAPIFunctions.PtInRect(rect, X, Y) Then
                pic.Cursor = Cursors.SizeWE
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No8Handle
                Exit Sub
            End If

            ' 内部が選択されているかどうか
            Dim lpPoint As mPolygonObject.Vector2f

            ' The mouse point is converted the other way, to map coordinates, because
            ' PointInPolygon is given objClass, whose points the vertex loop converts with
            ' GetPicX/GetPicY and so are in map space.
            lpPoint.x = GetMapX(X, PicViewKind)          ' マップ座標(LP、写真原画像の座標と思われる)に直す
            lpPoint.y = GetMapY(Y, PicViewKind)

            If mPolygonObject.PointInPolygon(lpPoint, objClass) Then
                pic.Cursor = Cursors.SizeAll
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_InRect
                Exit Sub
            End If
        Else
            ' 頂点が選択されているかどうか
            With objClass
                ' Each vertex gets a square of side 2 * HandleBT centred on its view position. The
                ' lowest index hit is chosen and the crosshair cursor shows that a single point
                ' will be moved.
                For i = 0 To .NumPoint - 1 ' 頂点数だけループ
                    Rect_tlX = GetPicX(.PX(i), PicViewKind)
                    Rect_tlY = GetPicY(.PY(i), PicViewKind)
                    cAPIFunctions.SetRect(rect, CInt(Rect_tlX - HandleBT), CInt(Rect_tlY - HandleBT), CInt(Rect_tlX + HandleBT), CInt(Rect_tlY + HandleBT))
                    If cAPIFunctions.PtInRect(rect, X, Y) Then
                        pic.Cursor = Cursors.Cross
                        mPolygonObject.m_PolygonIndex = i
                        Exit Sub
                    End If
                Next
            End With
            Dim lpPoint As mPolygonObject.Vector2f

            lpPoint.x = GetMapX(X, PicViewKind)
            lpPoint.y = GetMapY(Y, PicViewKind)
            ' A hit inside the polygon in vertex mode clears m_PolygonIndex, so the whole shape
            ' moves rather than one vertex.
            If mPolygonObject.PointInPolygon(lpPoint, objClass) Then
                pic.Cursor = Cursors.SizeAll
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_InRect
                mPolygonObject.m_PolygonIndex = -1

                Exit Sub
            End If
        End If

        ' The no-hit path resets all three pieces of state, so a stale handle or vertex from an
        ' earlier hover cannot drive the next drag.
        pic.Cursor = Cursors.Default
        TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_None
        mPolygonObject.m_PolygonIndex = -1


    End Sub

#End Region


End Class
End Namespace
