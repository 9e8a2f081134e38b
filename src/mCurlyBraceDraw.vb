' Draws a curly-brace object onto a device context with GDI calls and, when the object is selected
' for text input, lays the drawing form's shared text box over it for editing. SetCurlyBrace uses
' the group, selection and text-box mode state to decide whether to only draw or also to place,
' style and focus the text box, and every path draws through DrawCurlyBrace. DrawCurlyBrace maps
' the object's page coordinates to pixels with origin Xorg,Yorg and the page scale. It may
' auto-size the box and store the new size back on the object, then fills the background in two
' flood-fill passes, strokes the brace and draws its text. Both methods run under On Error Resume
' Next, so a failing step is skipped and drawing goes on.
Namespace FreePhotomasterPro.NET
Module mCurlyBraceDraw
    ''************************************************************************************************
    ''機能：カーリーブレースを描画
    ''引数：Pict
    ''　　：pHDC
    ''　　：cObject(input)  　　　描画対象データ
    ''　　：Index  　　　　　　　選択判定に使うインデックス
    ''　　：Xorg,Yorg　  　　　　用紙のトンボ位置
    ''　　：ObjNum 　　　　　　　グループ選択判定に使うナンバー
    ''戻値：なし
    ''機能説明：カーリーブレースを描画
    ''備考：
    ''************************************************************************************************
    Public Sub SetCurlyBrace(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal cObject As cRect, ByRef Index As Integer, _
                    ByVal Xorg As Single, ByVal Yorg As Single, _
                        ByVal ObjNum As Integer)
        Dim df As Object                            '印刷dfは書き込みのため
        Dim YokoTextRelLeft As Single               'カーリーブレースの書き込みテキストの左座標
        Dim YokoTextRelTop As Single                'カーリーブレースの書き込みテキストの上座標
        Dim YokoTextRelRight As Single              'カーリーブレースの書き込みテキストの右座標
        Dim YokoTextRelBottom As Single             'カーリーブレースの書き込みテキストの下座標
        Dim YokoTextRelRadism As Single             'カーリーブレース外矩形から書き込みテキストへのマージン
        Dim r As cAPIFunctions.RECTEx               '描画外形用領域データ型
        Dim pScale As Single                        '表示倍率
        Dim BackColor As Integer                    '背景色
        Dim fs As System.Drawing.FontStyle          '文字のスタイル（太字など）
        Dim a As Single                             'フォントサイズ

        ' df is declared As Object, so FlagText, YokoText and the parent offsets are resolved at
        ' run time; this call comes before the error trap is set.
        df = mObjectCommon.GetDrawForm()
        'エラートラップ開始
        On Error Resume Next


        ' The same scale feeds the text box layout and DrawCurlyBrace, so text and brace grow
        ' together.
        pScale = mObjectCommon.GetPageScaleExtend(Pict)

        'グルーピングされていて選択されていれば移動モードで描画
        If cObject.FlagGrouped And mObjectCommon.SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_CurlyBrace, ObjNum) Then
            ' A grouped object selected through its group number is drawn in move mode only; its
            ' text box is not set up on this path.
            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
            'カーリーブレース描画
            DrawCurlyBrace(pHDC, pScale, cObject, r, Xorg, Yorg)
            Exit Sub
        End If

        '描画領域を設定
        Call cAPIFunctions.SetRect(r, 0, 0, Pict.ClientRectangle.Width, Pict.ClientRectangle.Height)

        'カーリーブレースのインデックスが選択されているインデックスと同じかを調べる
        If mObjectCommon.SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_CurlyBrace, Index) Then
            '選択されている
            If cObject.FlagTextBoxShow = False Then
                'カーリーブレース描画
                DrawCurlyBrace(pHDC, pScale, cObject, r, Xorg, Yorg)
                Exit Sub
            End If

            ' Only input mode shows the text box; in any other mode the Else branch hides it and
            ' just the brace is drawn.
            If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                'カーリーブレース描画
                DrawCurlyBrace(pHDC, pScale, cObject, r, Xorg, Yorg)

                With cObject
                    '背景色を取得
                    BackColor = mObjectDraw.retColor(.BackColorIndex)

                    ' Font size scales with the page and has a floor of 3.5, e.g. size 1.5 at
                    ' scale 2 gives 3, which is raised to 3.5.
                    a = .RectFontSize * pScale
                    If a < 3.5 Then a = 3.5
                    ' Pixel edge = origin + page value × scale, e.g. Xorg 5, PX1 10, scale 2 gives
                    ' a left edge of 25.
                    YokoTextRelLeft = Xorg + .PX1 * pScale
                    YokoTextRelTop = Yorg + .PY1 * pScale
                    YokoTextRelRight = Xorg + .PX2 * pScale
                    YokoTextRelBottom = Yorg + .PY2 * pScale
                End With

                'テキストボックス、カーリーブレースの左上位置の調整
                YokoTextRelRadism = mBracketsObject.GetR(YokoTextRelLeft, YokoTextRelTop, YokoTextRelRight, YokoTextRelBottom)

                'テキストボックスに書き込むフラグを立てる
                df.FlagText = True

                '文字スタイルの設定
                If cObject.RectFontBold = True Then fs = fs Or System.Drawing.FontStyle.Bold                    '太字
                If cObject.RectULine = True Then fs = fs Or System.Drawing.FontStyle.Underline                  '下線

                Dim tmpOldFont As System.Drawing.Font = df.YokoText.Font
                df.YokoText.Font = New System.Drawing.Font(mFontName.GetFontNameArray(cObject.RectFontName), a, fs) '書き込みテキストを書き込む準備
                ' The old font is disposed only when it was really replaced and is not the
                ' parent's font, which the text box may be sharing.
                If tmpOldFont IsNot df.YokoText.Font AndAlso df.YokoText.Parent IsNot Nothing AndAlso tmpOldFont IsNot df.YokoText.Parent.Font Then tmpOldFont.Dispose()
                ' Text box positions are relative to its parent, so the parent offset is added,
                ' and the box is inset by the GetR margin on each side; width and height therefore
                ' lose the margin twice.
                df.YokoText.Left = df.YokoTextParentLeft + YokoTextRelLeft + YokoTextRelRadism
                df.YokoText.Top = df.YokoTextParentTop + YokoTextRelTop + YokoTextRelRadism
                df.YokoText.Width = YokoTextRelRight - YokoTextRelLeft - 2 * YokoTextRelRadism
                df.YokoText.Height = YokoTextRelBottom - YokoTextRelTop - 2 * YokoTextRelRadism
                df.YokoText.ForeColor = cAlbum2.ToColor(mObjectDraw.retColor(cObject.RectFontColorIndex))      '文字色を設定
                df.YokoText.TextAlign = cObject.RectAlignH                                                      '文字位置の横方向を指定

                ' -1 stands for no background colour, in which case the text box is given white.
                If BackColor <> -1 Then
                    df.YokoText.BackColor = cAlbum2.ToColor(BackColor)                                          '背景色を設定
                Else
                    df.YokoText.BackColor = Color.White
                End If

                df.YokoText.BringToFront()                                                                      'テキストボックスを前面へ移動
                df.YokoText.Visible = True
                df.YokoText.Refresh()                                                                           '表示

                'テキストボックスの縦方向の文字位置を設定
                Call mYokoTextBoxDraw.YokoTextBoxVerticalAlignment(cObject.strText, df.YokoText, cObject.RectAlignV)

                ' Focus is given only when the object is still selected in input mode and the box
                ' is visible.
                If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input And
                    mObjectCommon.SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_CurlyBrace, Index) Then
                    If CBool(df.YokoText.Visible) Then
                        df.YokoText.Focus()
                    End If
                End If

                ' FlagText stays set only while the text box is being prepared and is cleared
                ' before leaving.
                df.FlagText = False
                Exit Sub
            Else
                'テキストを非表示にする
                df.YokoText.Visible = False
                'カーリーブレース描画
                DrawCurlyBrace(pHDC, pScale, cObject, r, Xorg, Yorg)
            End If
            ' Selected objects leave here so the final call below does not draw them a second
            ' time.
            Exit Sub
        End If

        'カーリーブレース描画
        Call DrawCurlyBrace(pHDC, mObjectCommon.GetPageScaleExtend(Pict), cObject, r, Xorg, Yorg)

    End Sub
    ''************************************************************************************************
    ''機能：カーリーブレースの描画
    ''機能説明：背景、カーリーブレース、テキストボックスを描画
    ''引数：pHDC
    ''　　：tmpPageScale,cObject,PicRect
    ''　　：Xorg,Yorg　  　　　　用紙のトンボ位置
    ''戻値：なし
    ''備考：
    ''************************************************************************************************
    Public Sub DrawCurlyBrace(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal cObject As cRect,
                        ByVal PicRect As cAPIFunctions.RECTEx, _
                           Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        Dim pNewBrush As Integer    'ブラシ
        Dim pOldBrush As Integer    '選択中のブラシ
        Dim r As cAPIFunctions.RECTEx
        Dim SelWidth As Single      '選択表示幅
        Dim col As Integer
        Dim pNewPen As Integer    'ペン
        Dim pOldPen As Integer    '選出中のペン
        Dim pline As Single
        Dim dwPenColorIndex As Integer
        Dim p As System.Drawing.Point
        Dim PenHexColor As Integer
        Dim PenStyle As mObjectCommon.cPenStyle
        Dim i As Integer
        Dim FillX As Single         '塗りつぶし開始X座標
        Dim FillY As Single         '塗りつぶし開始Y座標

        '領域
        Dim PX1, PY1, PX2, PY2 As Single
        Dim CurPX2 As Single
        Dim CurPY2 As Single

        On Error Resume Next

        ' Page coordinates become pixels as origin + value × scale; PenHexColor holds the
        ' background colour, not the pen colour.
        With cObject
            '座標
            PX1 = Xorg + .PX1 * tmpPageScale
            PY1 = Yorg + .PY1 * tmpPageScale
            PX2 = Xorg + .PX2 * tmpPageScale
            PY2 = Yorg + .PY2 * tmpPageScale

            '背景色を取得
            PenHexColor = mObjectDraw.retColor(.BackColorIndex)
            pline = mObjectDraw.retLineWeight(.LineWeightIndex)

            dwPenColorIndex = mObjectDraw.retColor(.LineColorIndex)
            PenStyle = .PenStyle
        End With

        If cObject.FlagTextBoxShow = True Then
            If cObject.AutoSize = True Then
                'テキストボックスの枠サイズ変更
                Call mYokoTextBoxDraw.GetReCalculatedX2Y2(cObject, tmpPageScale, PX1, PY1, PX2, PY2, mObjectCommon.EnumObjectSelect.mm_CurlyBrace, Xorg, Yorg)
                ' With auto-size, the recalculated pixel box is stored back on the object through
                ' the inverse (pixel − origin) / scale, so later draws keep the new size.
                cObject.PX1 = (PX1 - Xorg) / tmpPageScale
                cObject.PY1 = (PY1 - Yorg) / tmpPageScale
                cObject.PX2 = (PX2 - Xorg) / tmpPageScale
                cObject.PY2 = (PY2 - Yorg) / tmpPageScale
            End If

            'PX1,PX2が下で変化するのでテキスト用にPX2,PY2を保存
            CurPX2 = PX2
            ' CurPX2/CurPY2 keep the corner before widening; the text at the end is placed with
            ' them.
            CurPY2 = PY2
            ' Half the line weight converted from points to pixels, at least 1, e.g. if pline ×
            ' CPointToPixelX is 1.2, half is 0.6, which is raised to 1.
            SelWidth = pline * cPublicVar.CPointToPixelX / 2     'ポイント数 → ピクセル数へ
            If SelWidth < 1 Then SelWidth = 1

            'カーブブレースの座標設定では - SelWidthと＋SelWidth実施しているのでここで排除
            PX1 = PX1 - SelWidth
            ' Only the horizontal edges widen, by SelWidth on each side; without a text box
            ' PX1/PX2 keep the object's own edges.
            PX2 = PX2 + SelWidth
        End If

        '背景色の有無
        col = PenHexColor
        Dim Col2 As Integer
        '色IDから色を取得
        Dim RGBColor As System.Drawing.Color
        RGBColor = cAlbum2.ToColor(col)
        ' -1 means no background, so both fill passes are skipped and only the outline is drawn.
        If col <> -1 Then
            '1回目はブレースの目盛とのカラーバランスをとるため少し変えた色で描画

            Dim Radism As Single = mBracketsObject.GetR(PX1, PY1, PX2, PY2)

            ' Two passes: the first uses a colour one step off in red, the second the real
            ' background colour. With FLOODFILLBORDER the fill spreads until it meets pixels of
            ' Col2, so each pass is bounded by the outline it has just drawn in that same colour.
            For i = 1 To 2
                If i = 1 Then
                    ' The red step stays within 0..255, e.g. R 255 gives 254 and R 10 gives 11.
                    If RGBColor.R < 255 Then
                        Col2 = RGB(RGBColor.R + 1, RGBColor.G, RGBColor.B)
                    Else
                        Col2 = RGB(RGBColor.R - 1, RGBColor.G, RGBColor.B)
                    End If
                Else
                    Col2 = col
                End If

                pNewPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 2, Col2)
                pOldPen = cAPIFunctions.SelectObject(pHDC, pNewPen)

                ' The skeleton is drawn shifted right by CPointToPixelX, and the top and bottom
                ' lines added below close the shape so the fill stays inside it.
                Call mCurlyBraceObject.DrawCurlyBraceSkelton(pHDC, PX1 + 2 * cPublicVar.CPointToPixelX / 2, PY1, PX2, PY2)
                ' The closing lines run between points 2 × Radism − 2 pixels in from each
                ' horizontal end.
                Call cAPIFunctions.MoveToEx(pHDC, PX1 + 2 * Radism - 2, PY1, p)
                Call cAPIFunctions.LineTo(pHDC, PX2 - 2 * Radism + 2, PY1)

                Call cAPIFunctions.MoveToEx(pHDC, PX2 - 2 * Radism + 2, PY2, p)
                Call cAPIFunctions.LineTo(pHDC, PX1 + 2 * Radism - 2, PY2)

                ' The pen is deselected before it is deleted, as a GDI object should not be
                ' deleted while selected into a DC.
                Call cAPIFunctions.SelectObject(pHDC, pOldPen)
                Call cAPIFunctions.DeleteObject(pNewPen)

                pNewBrush = cAPIFunctions.CreateSolidBrush(Col2)
                pOldBrush = cAPIFunctions.SelectObject(pHDC, pNewBrush)
                Call cAPIFunctions.SetRect(r, PX1, PY1, PX2, PY2)

                ' The seed point is chosen from PicRect and r with a distance of Radism + pline +
                ' 2, the curl size plus the line weight plus two pixels.
                Call mObjectCommon.GetExtFloodFillPoint(PicRect, r, Radism + pline + 2, mObjectCommon.EnumObjectSelect.mm_CurlyBrace, FillX, FillY)

                ' The fill is skipped when the seed point falls outside r.
                If cAPIFunctions.PtInRect(r, FillX, FillY) <> 0 Then
                    Call cAPIFunctions.ExtFloodFill(pHDC, FillX, FillY, Col2, cAPIFunctions.FLOODFILLBORDER)
                End If

                '使用中のブラシを選択して元に戻す
                Call cAPIFunctions.SelectObject(pHDC, pOldBrush)

                'ブラシを削除
                Call cAPIFunctions.DeleteObject(pNewBrush)
            Next
        End If


        'カーブブレースの表示
        pNewPen = mObjectCommon.SetPenStyle(PenStyle, pline, dwPenColorIndex)
        ' The visible outline uses the object's own pen style, weight and line colour and is drawn
        ' over the fill at the widened coordinates.
        pOldPen = cAPIFunctions.SelectObject(pHDC, pNewPen)

        Call mCurlyBraceObject.DrawCurlyBraceSkelton(pHDC, PX1, _
                                                    PY1, PX2, PY2)

        Call cAPIFunctions.SelectObject(pHDC, pOldPen)     '元のペンを選択
        Call cAPIFunctions.DeleteObject(pNewPen)

        'テキストボックス
        If cObject.FlagTextBoxShow = True Then
            ' The text uses the corner saved before widening, not the widened PX2.
            Call mYokoTextBoxDraw.DrawYokoText(pHDC, CurPX2, CurPY2, tmpPageScale, cObject, mObjectCommon.EnumObjectSelect.mm_CurlyBrace, Xorg, Yorg)
        End If

    End Sub

End Module
End Namespace
