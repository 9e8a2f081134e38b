' Paints rectangle objects and, for a selected rectangle that shows text while in input mode, lays
' the draw form's YokoText text box over it so its text can be edited. SetRectEx decides for each
' object whether to paint it through GDIPlusDrawRect only or also to place, style and focus the
' text box. That choice rests on the shared TextBoxSelectedMode and the SelectedObjectClass
' selection. DrawRect paints the same kind of object into a GDI device context with a pen and
' brush, can first resize the object to fit its text, and then draws its text.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Module mRectDraw
    '-------------------------------------------------------------------------------
    'mRectDraw
    '
    '機能：FlagTextBoxShowがTrueならテキストボックス(テキストボックス)をオブジェクトの
    '      上に重ねて入力状態にする
    '
    Public Sub SetRectEx(ByVal Pict As PictureBox, ByVal g As Graphics, ByVal cObject As cRect, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjNum As Integer)
        ' frmRect is late bound (Option Strict Off), so YokoText, FlagText and the parent offsets
        ' are looked up on the returned form at run time.
        Dim frmRect As Object
        frmRect = GetDrawForm()

        ' From here on, a statement that raises an error is skipped and the following steps still
        ' run.
        On Error Resume Next

        Dim CBrush As Integer

        Dim FontColor As Integer
        Dim FontSize As Single
        Dim TBoxFont As System.Drawing.Font
        Dim TextBoxFontStyle As System.Drawing.FontStyle
        Dim PageScale As Single


        ' PageScale turns object units into screen pixels, and every position, size and font size
        ' below is multiplied by it.
        PageScale = GetPageScaleExtend(Pict)

        'オブジェクトがグループ化されていて選択されているか？
        If cObject.FlagGrouped And SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Rect, ObjNum) Then
            ' A grouped object whose ObjNum is selected switches the shared mode to move and is
            ' only painted, never overlaid with the text box.
            TextBoxSelectedMode = SelectedMode.mm_Move

            Call GDIPlusDrawRect(g, PageScale, cObject, Xorg, Yorg)

            Exit Sub
        End If

        'フォントカラー取得
        FontColor = cObject.RectFontColorIndex

        'オブジェクトは選択されているか？
        If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Rect, Index) Then

            ' A selected object that shows no text is only painted, whatever the current mode.
            If cObject.FlagTextBoxShow = False Then
                Call GDIPlusDrawRect(g, PageScale, cObject, Xorg, Yorg)
                Exit Sub
            End If

            ' Only input mode gets the overlay; any other mode hides the text box and paints the
            ' object.
            If TextBoxSelectedMode = SelectedMode.mm_Input Then
                Call GDIPlusDrawRect(g, PageScale, cObject, Xorg, Yorg)
                'テキストボックス作成（プロパティウィンドウに表示されないようFlagText=True）
                CBrush = retColor(cObject.BackColorIndex) 'バックカラー取得

                '//////////////////////////////////////////////////////////////////////////
                'テキストボックスプロパティ設定
                'テキストボックス　フォントサイズは文字サイズと同じ
                'ただし、２より小さい時は２にする
                'But "Album2.RectFontSize" is different from "FontScale"
                FontSize = cObject.RectFontSize * PageScale
                ' The font size is clamped so it never drops below 2 points; for example, size 1
                ' at scale 1.5 gives 1.5, which is raised to 2.
                If FontSize < 2 Then
                    FontSize = 2
                End If

                With frmRect.YokoText

                    'テキストボックス入力中フラグオン
                    frmRect.FlagText = True

                    'フォント太さ
                    If cObject.RectFontBold Then
                        ' TextBoxFontStyle starts as Regular on each call, so only this object's
                        ' bold and underline flags are combined into it.
                        TextBoxFontStyle = TextBoxFontStyle Or Drawing.FontStyle.Bold
                    End If

                    If cObject.RectULine Then
                        TextBoxFontStyle = TextBoxFontStyle Or Drawing.FontStyle.Underline
                    End If

                    TBoxFont = .Font
                    .Font = New System.Drawing.Font(mFontName.GetFontNameArray(cObject.RectFontName), FontSize, TextBoxFontStyle)
                    ' The replaced font is disposed only when it is not the new font, the parent's
                    ' font or the default control font, which are still in use elsewhere.
                    If Not (TBoxFont Is Nothing) AndAlso Not (TBoxFont Is .Font) AndAlso Not (.Parent Is Nothing) AndAlso Not (TBoxFont Is .Parent.Font) AndAlso Not (TBoxFont Is System.Windows.Forms.Control.DefaultFont) Then
                        TBoxFont.Dispose()
                    End If

                    If cObject.rotation = 0 Then
                        ' The object is placed relative to the parent's offset plus the drawing
                        ' origin; for example, PX1=10 and PX2=50 at scale 2 give a left offset of
                        ' 20 and a width of 80 pixels.
                        .Left = (frmRect.YokoTextParentLeft + Xorg) + (cObject.PX1 * PageScale)
                        .Top = (frmRect.YokoTextParentTop + Yorg) + (cObject.PY1 * PageScale)

                        .Width = (cObject.PX2 - cObject.PX1) * PageScale
                        .Height = (cObject.PY2 - cObject.PY1) * PageScale
                    Else
                        Dim RotatedRect As RectangleF
                        ' A rotated object uses the rectangle from GetRotatedRectTextBoxRect,
                        ' still in object units, so it is scaled exactly like the unrotated case.
                        RotatedRect = GetRotatedRectTextBoxRect(cObject)
                        .Left = (frmRect.YokoTextParentLeft + Xorg) + (RotatedRect.Left * PageScale)
                        .Top = (frmRect.YokoTextParentTop + Yorg) + (RotatedRect.Top * PageScale)

                        .Width = RotatedRect.Width * PageScale
                        .Height = RotatedRect.Height * PageScale
                    End If

                    .ForeColor = ToColor(retColor(cObject.RectFontColorIndex))

                    'テキストボックスの水平位置をそろえる。
                    .TextAlign = cObject.RectAlignH

                    '背景色を設定
                    If Not (CBrush = -1) Then
                        ' A CBrush of -1 means the object has no background colour, so the
                        ' fallback colour below depends on which form is hosting the box.
                        .BackColor = ToColor(CBrush)
                    Else
                        If frmRect.Name = "CommentInfo" Or frmRect.Name = "frmThumbNailPicEdit" Then
                            If FontColor = 39 Then
                                .BackColor = System.Drawing.Color.Green
                            Else
                                .BackColor = System.Drawing.Color.White
                            End If
                        Else
                            .BackColor = System.Drawing.Color.Green
                        End If
                    End If

                    ' The box is raised, shown and refreshed before YokoTextBoxVerticalAlignment
                    ' runs, so the alignment works on the visible control.
                    .BringToFront()
                    .Visible = True
                    .Refresh()

                    Call YokoTextBoxVerticalAlignment(cObject.strText, frmRect.YokoText, cObject.RectAlignV)

                    '//////////////////////////////////////////////////////////////////////////


                    If TextBoxSelectedMode = SelectedMode.mm_Input And cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 And _
                        SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Rect, Index) Then

                        ' Focus is given only when the upper bound returned for the selection's
                        ' first dimension is 0 and the object is selected in input mode.
                        If .Visible = True Then
                            'テキストボックスをフォーカスします。
                            .Focus()
                        End If

                    End If

                    'テキストボックス表示終了する
                    frmRect.FlagText = False

                End With
            Else
                '"Text"を隠す..
                frmRect.YokoText.Visible = False
                Call GDIPlusDrawRect(g, PageScale, cObject, Xorg, Yorg)
            End If
        Else
            Call GDIPlusDrawRect(g, PageScale, cObject, Xorg, Yorg)
        End If
    End Sub

    ''' <summary>
    ''' Draws through Win32 GDI into pHDC instead of through GDI+, with coordinates computed the
    ''' same way as in SetRectEx.
    ''' </summary>
    Public Sub DrawRect(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal mObj As cRect, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        ' DrawRect関数は線、枠、塗りつぶし等を行いイメージバッファに
        ' 描画を行う。塗りつぶし幅は補正せずデータの長さをそのまま
        ' 反映する

        On Error Resume Next
        Dim BColor As Integer
        Dim lWidth As Single, PColor As Integer
        Dim pPen As cPenStyle
        Dim CPen As Integer
        Dim hBrush As Integer
        Dim hPrevBrush As Integer
        Dim hPrevPen As Integer
        Dim myBrush As LOGBRUSH
        Dim TextBoxEmptySpaceX As Single, TextBoxEmptySpaceY As Single
        Dim rringe As Single
        Dim qringe As Single
        Dim r As RECTEx

        With mObj
            ' For example, Xorg=20, PX1=10 and scale 1.5 give a left edge of 35 pixels.
            rringe = Xorg + .PX1 * tmpPageScale
            qringe = Yorg + .PY1 * tmpPageScale
            TextBoxEmptySpaceX = Xorg + .PX2 * tmpPageScale
            TextBoxEmptySpaceY = Yorg + .PY2 * tmpPageScale
            BColor = retColor(.BackColorIndex)
            lWidth = retLineWeight(.LineWeightIndex)
            PColor = retColor(.LineColorIndex)
            pPen = .PenStyle
        End With

        '線の太さの半分Offsetする
        If mObj.FlagTextBoxShow = True Then

            If mObj.AutoSize = True Then
                ' AutoSize lets GetReCalculatedX2Y2 change the pixel corners, and the next lines
                ' undo the scaling to store them back on the object; for example, (35-20)/1.5
                ' gives PX1=10 again.
                Call GetReCalculatedX2Y2(mObj, tmpPageScale, rringe, qringe, TextBoxEmptySpaceX, TextBoxEmptySpaceY, EnumObjectSelect.mm_Rect, Xorg, Yorg)
                mObj.PX1 = (rringe - Xorg) / tmpPageScale
                mObj.PY1 = (qringe - Yorg) / tmpPageScale
                mObj.PX2 = (TextBoxEmptySpaceX - Xorg) / tmpPageScale
                mObj.PY2 = (TextBoxEmptySpaceY - Yorg) / tmpPageScale
            End If

            Call SetRect(r, CInt(rringe), CInt(qringe), CInt(TextBoxEmptySpaceX), CInt(TextBoxEmptySpaceY))

            Dim OFSetX As Single
            Dim OFSetY As Single
            ' The rectangle grows by half the line width on each side; a line that is 4 pixels
            ' wide enlarges each edge by 2 pixels, and CInt rounds the result.
            OFSetX = lWidth * CPointToPixelX / 2
            OFSetY = lWidth * CPointToPixelY / 2
            Call InflateRect(r, CInt(OFSetX), CInt(OFSetY))

        Else
            ' Without text the rectangle is drawn at exactly the object's corners, with no growth
            ' for the line width.
            Call SetRect(r, CInt(rringe), CInt(qringe), CInt(TextBoxEmptySpaceX), CInt(TextBoxEmptySpaceY))
        End If

        CPen = SetPenStyle(pPen, lWidth, PColor)
        ' The previous pen and brush are kept so they can be selected back before CPen and hBrush
        ' are deleted, because a GDI object should not be deleted while it is selected into a DC.
        hPrevPen = SelectObject(pHDC, CPen)
        ' 描画目的の色の設定
        If BColor = -1 Then
            ' A brush style of 1 is the GDI hollow brush, so the inside is left unpainted when
            ' there is no background colour; style 0 below is a solid fill.
            myBrush.lbStyle = 1
            myBrush.lbColor = 0
            myBrush.lbHatch = 0
        Else
            myBrush.lbStyle = 0
            myBrush.lbColor = BColor
            myBrush.lbHatch = 0
        End If

        ' 描画ブラシの設定
        hBrush = CreateBrushIndirect(myBrush)
        ' 古いブラシの保存
        hPrevBrush = SelectObject(pHDC, hBrush)

        ' オブジェクトの描画
        Call RectangleEx(pHDC, r.intLeft, r.intTop, r.intRight, r.intBottom)

        ' 古いペンの選択
        Call SelectObject(pHDC, hPrevPen)
        'オブジェクト削除
        Call DeleteObject(CPen)

        ' 古いブラシの再選択
        Call SelectObject(pHDC, hPrevBrush)
        'オブジェクト削除
        Call DeleteObject(hBrush)

        ' The text is drawn after the frame, using the right and bottom pixel corners, which
        ' AutoSize may already have recalculated.
        If mObj.FlagTextBoxShow Then
            'テキスト描画をする。
            Call DrawYokoText(pHDC, TextBoxEmptySpaceX, TextBoxEmptySpaceY, tmpPageScale, mObj, _
                            EnumObjectSelect.mm_Rect, Xorg, Yorg)
        End If
    End Sub
    '-------------------------------------------------------------------------------

End Module
End Namespace
