' Draws bracket-shaped objects onto a device context and, while one is being edited, places the
' form's text box over it. SetBrackets picks the drawing path from the object's grouping,
' selection and text-box state, and may position and show YokoText. DrawBrackets converts logical
' coordinates to pixels using the page scale and origin, and may refit the frame to its text. It
' then flood-fills the interior, draws the styled outline through
' mBracketsObject.DrawBracketsSkelton and finally draws the text. Errors in either routine end it
' silently.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Module mBracketsDraw
	'------------------------------------------------------------------------------------------
	'  機能   : かっこの描画プロパティの設定
	'  機能説明 : 描画
	'
	'  備考     :
	'  使用例   : SetBrackets(1000)
	'------------------------------------------------------------------------------------------
	Public Sub SetBrackets(ByVal Pict As System.Windows.Forms.PictureBox, ByVal pHDC As Integer, ByVal cObject As cRect, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjNum As Integer)
		' A grouped object whose ObjNum is in the bracket selection switches the text box to move
		' mode; a selected object in input mode also gets the live text box placed over it.
		' PicForm is late-bound, so YokoText and its parent offsets are resolved at run time.
		Dim PicForm As Object
		Dim PageScaleExtend As Single

		PicForm = mObjectCommon.GetDrawForm
		On Error GoTo nextEnd
		PageScaleExtend = GetPageScaleExtend(Pict)
		Dim FF As Integer = 0
		Dim ExtFillMode As Integer = 0
		' PicRect covers the picture box client area and is passed through DrawBrackets to
		' mObjectCommon.GetExtFloodFillPoint.
		Dim PicRect As cAPIFunctions.RECTEx
		'常に作成する
		Call cAPIFunctions.SetRect(PicRect, FF, ExtFillMode, Pict.ClientRectangle.Width, Pict.ClientRectangle.Height) '矩形情報を保存

        If cObject.FlagGrouped And mObjectCommon.SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Brackets, ObjNum) Then
            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
            Call DrawBrackets(pHDC, PageScaleExtend, cObject, PicRect, Xorg, Yorg)
        Else
            If mObjectCommon.SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Brackets, Index) Then
                '選択中
                If Not cObject.FlagTextBoxShow Then
                    Call DrawBrackets(pHDC, GetPageScaleExtend(Pict), cObject, PicRect, Xorg, Yorg)    '選択オブジェクトのフレーム描画
                Else
                    ' The text box is shown only in input mode; otherwise it is hidden and
                    ' DrawBrackets draws the text onto the DC.
                    If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                        Call DrawBrackets(pHDC, GetPageScaleExtend(Pict), cObject, PicRect, Xorg, Yorg)    '選択オブジェクトのフレーム描画
                        Dim tmpcObject As cRect = cObject
                        Dim tBackColor As Integer
                        tBackColor = retColor(tmpcObject.BackColorIndex)

                        Dim tmpFontSize As Single
                        Dim tmpAngle As Single
                        tmpFontSize = tmpcObject.RectFontSize * GetPageScaleExtend(Pict)
                        ' The scaled font size is kept at 3.5 or more, so a zoomed-out page still
                        ' gives a usable edit font.
                        If tmpFontSize < 3.5 Then
                            tmpFontSize = 3.5
                        End If
                        Dim left As Single, top As Single
                        Dim Right As Single, bottom As Single
                        ' Logical units become pixels: with Xorg = 10, PX1 = 50 and page scale 2,
                        ' left is 10 + 100 = 110.
                        left = Xorg + tmpcObject.PX1 * PageScaleExtend
                        top = Yorg + tmpcObject.PY1 * PageScaleExtend
                        Right = Xorg + tmpcObject.PX2 * PageScaleExtend
                        bottom = Yorg + tmpcObject.PY2 * PageScaleExtend
                        tmpcObject = Nothing
                        ' The value from GetR is added to the box's top and subtracted twice from
                        ' its height, trimming the box equally above and below.
                        tmpAngle = mBracketsObject.GetR(left, top, Right, bottom)

                        With PicForm.YokoText
                            PicForm.FlagText = True
                            Dim tmpFontStyle As FontStyle
                            If cObject.RectFontBold Then tmpFontStyle = tmpFontStyle Or FontStyle.Bold
                            If cObject.RectULine Then tmpFontStyle = tmpFontStyle Or FontStyle.Underline
                            ' フォント
                            Dim tmpOldFont As Drawing.Font = .Font
                            .Font = New Drawing.Font(mFontName.GetFontNameArray(cObject.RectFontName), tmpFontSize, tmpFontStyle)
                            ' The old font is disposed only when it is not the parent's font,
                            ' since a control without its own font shares its parent's instance.
                            If tmpOldFont IsNot .Font AndAlso .Parent IsNot Nothing AndAlso tmpOldFont IsNot .Parent.Font Then tmpOldFont.Dispose()
                            .Left = PicForm.YokoTextParentLeft + left
                            .Top = PicForm.YokoTextParentTop + top + tmpAngle
                            .Width = Right - left
                            .Height = bottom - top - 2 * tmpAngle
                            .ForeColor = cAlbum2.ToColor(retColor(cObject.RectFontColorIndex)) '文字前景色
                            .TextAlign = cObject.RectAlignH
                            If tBackColor <> -1 Then
                                .BackColor = cAlbum2.ToColor(tBackColor) '文字背景色
                            Else
                                ' A background index mapping to -1 means no fill, so the edit box
                                ' falls back to white.
                                .BackColor = Color.White
                            End If
                            .BringToFront() '文字を前面に移動
                            .Visible = True
                            .Refresh()

                            Call mYokoTextBoxDraw.YokoTextBoxVerticalAlignment(cObject.strText, PicForm.YokoText, cObject.RectAlignV)
                        End With
                        ' Focus moves into the text box only while it is visible and the object is
                        ' still selected in input mode.
                        If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input And _
                            mObjectCommon.SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Brackets, Index) Then
                            If PicForm.YokoText.Visible Then
                                PicForm.YokoText.Select()
                            End If
                        End If
                        PicForm.FlagText = False
                    Else
                        With PicForm.YokoText
                            .Visible = False
                        End With
                        '文字は後で書き込む
                        Call DrawBrackets(pHDC, GetPageScaleExtend(Pict), cObject, PicRect, Xorg, Yorg)    '選択オブジェクトのフレーム描画 
                    End If
                End If
            Else
                Call DrawBrackets(pHDC, GetPageScaleExtend(Pict), cObject, PicRect, Xorg, Yorg)    '非選択オブジェクトのフレーム描画 
            End If
        End If
        Exit Sub
' Any error ends drawing silently, leaving whatever was already drawn.
nextEnd:
    End Sub
	'------------------------------------------------------------------------------------------
	'  機能   : かっこオブジェクトの描画
    '  機能説明 : 塗りつぶしは自前で描画している
	'
	'  備考     :
	'  使用例   : DrawBrackets(1000)
	'------------------------------------------------------------------------------------------
    Public Sub DrawBrackets(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal cObject As cRect, ByVal PicRect As cAPIFunctions.RECTEx, _
                            Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        ' Draws one bracket object on pHDC: an optional fill, then the outline in the object's pen
        ' style, weight and colour, then its text when FlagTextBoxShow is set. Coordinates are
        ' logical units times tmpPageScale plus Xorg or Yorg.
        On Error GoTo nextEnd
        Dim cPenColor As Integer
        Dim cFillColor As Integer
        Dim cLineWait As Single
        Dim hBrush As Integer
        Dim newPen As Integer
        Dim oldPen As Integer

        Dim cPenStyle As mObjectCommon.cPenStyle
        Dim mode As Integer

        Dim tPoint As System.Drawing.Point
        Dim LineLeft As Single, LineTop As Single
        Dim LineWidth As Single
        Dim left As Single, top As Single
        Dim Right As Single, bottom As Single
        Dim tAngle As Single

        With cObject
            left = Xorg + .PX1 * tmpPageScale
            top = Yorg + .PY1 * tmpPageScale
            Right = Xorg + .PX2 * tmpPageScale
            bottom = Yorg + .PY2 * tmpPageScale
            cFillColor = mObjectDraw.retColor(.BackColorIndex) '小窓の塗りつぶし色
            cLineWait = mObjectDraw.retLineWeight(.LineWeightIndex)
            ' 線の太さ（論理単位）
            cPenColor = mObjectDraw.retColor(.LineColorIndex)
            cPenStyle = .PenStyle   '枠線種別
        End With

        Dim px As Single
        Dim py As Single
        If cObject.FlagTextBoxShow Then
            If cObject.AutoSize Then
                ' With AutoSize set, the frame is recalculated in pixels to fit the text and
                ' written back into the object by reversing the scaling. The stored PX and PY
                ' values therefore change as a side effect of drawing.
                mYokoTextBoxDraw.GetReCalculatedX2Y2(cObject, tmpPageScale, left, top, Right, bottom, mObjectCommon.EnumObjectSelect.mm_Brackets, Xorg, Yorg)
                With cObject
                    .PX1 = (left - Xorg) / tmpPageScale
                    .PY1 = (top - Yorg) / tmpPageScale
                    .PX2 = (Right - Xorg) / tmpPageScale
                    .PY2 = (bottom - Yorg) / tmpPageScale
                End With
            End If
            ' px and py keep the bottom-right corner from before the sides are widened; the text
            ' is later drawn from that point.
            px = Right
            py = bottom
            ' Half the pen width in pixels, at least 1, is added to each side; for example, weight
            ' 3 with a factor of 1 widens each side by 1.5.
            LineWidth = cLineWait * cPublicVar.CPointToPixelX / 2
            If LineWidth < 1 Then
                LineWidth = 1
            End If
            left = left - LineWidth
            Right = Right + LineWidth
        End If
        '  相当するデバイスコンテキストに塗りブラシまたはペンを選択する
        If cFillColor <> -1 Then
            Dim tmpPenColor As Integer
            Dim cOffset As Integer
            Dim tRGB As System.Drawing.Color
            tRGB = cAlbum2.ToColor(cFillColor)
            tAngle = mBracketsObject.GetR(left, top, Right, bottom)
            ' The first pass uses a colour one red step from the fill, so RGB(10, 20, 30) becomes
            ' RGB(11, 20, 30) and red 255 becomes 254; the second pass uses the fill colour
            ' itself. Each pass draws a boundary in its colour and fills inside it, so the second
            ' fill repaints the first, bounded by pixels of exactly the fill colour.
            For cOffset = 1 To 2
                If cOffset = 1 Then
                    If tRGB.R < 255 Then
                        tmpPenColor = VB.RGB(tRGB.R + 1, CInt(tRGB.G), CInt(tRGB.B))
                    Else
                        tmpPenColor = VB.RGB(tRGB.R - 1, CInt(tRGB.G), CInt(tRGB.B))
                    End If
                Else
                    tmpPenColor = cFillColor
                End If
                newPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 2, tmpPenColor)
                oldPen = cAPIFunctions.SelectObject(pHDC, newPen)
                Call mBracketsObject.DrawBracketsSkelton(pHDC, left + 2 * cPublicVar.CPointToPixelX / 2, top, Right, bottom)
                ' The top and bottom lines join the two bracket shapes, closing the pen-coloured
                ' boundary around the interior before the fill.
                Call cAPIFunctions.MoveToEx(pHDC, CInt(left + tAngle - 2), CInt(top), tPoint)
                Call cAPIFunctions.LineTo(pHDC, CInt(Right - tAngle + 2), CInt(top))
                Call cAPIFunctions.MoveToEx(pHDC, CInt(Right - tAngle + 2), CInt(bottom), tPoint)
                Call cAPIFunctions.LineTo(pHDC, CInt(left + tAngle - 2), CInt(bottom))
                Call cAPIFunctions.SelectObject(pHDC, oldPen)
                Call cAPIFunctions.DeleteObject(newPen)
                hBrush = cAPIFunctions.CreateSolidBrush(tmpPenColor)
                mode = cAPIFunctions.SelectObject(pHDC, hBrush)
                Dim extFillRect As cAPIFunctions.RECTEx
                Call cAPIFunctions.SetRect(extFillRect, CInt(left), CInt(top), CInt(Right), CInt(bottom))

                ' GetExtFloodFillPoint chooses the seed from the picture bounds, the frame and an
                ' inset of tAngle plus line weight plus 2. The fill runs only when the seed lies
                ' inside the frame.
                Call mObjectCommon.GetExtFloodFillPoint(PicRect, extFillRect, tAngle + cLineWait + 2, mObjectCommon.EnumObjectSelect.mm_Brackets, LineLeft, LineTop)
                If cAPIFunctions.PtInRect(extFillRect, CInt(LineLeft), CInt(LineTop)) <> 0 Then
                    ' FLOODFILLBORDER fills from the seed until it reaches pixels of
                    ' tmpPenColor, the colour just used for the helper outline.
                    Call cAPIFunctions.ExtFloodFill(pHDC, CInt(LineLeft), CInt(LineTop), tmpPenColor, cAPIFunctions.FLOODFILLBORDER)
                End If

                ' Within each pass the previous brush is restored and the temporary brush deleted,
                ' as was done for the pen.
                Call cAPIFunctions.SelectObject(pHDC, mode)
                Call cAPIFunctions.DeleteObject(hBrush)
            Next
        End If

        ' The visible outline is drawn last, over the fill and helper lines, at the unshifted left
        ' edge with the object's style, weight and colour.
        newPen = mObjectCommon.SetPenStyle(cPenStyle, cLineWait, cPenColor)
        '  相当するデバイスコンテキストに塗りブラシまたはペンを選択する
        oldPen = cAPIFunctions.SelectObject(pHDC, newPen)
        Call mBracketsObject.DrawBracketsSkelton(pHDC, left, top, Right, bottom)
        Call cAPIFunctions.SelectObject(pHDC, oldPen)
        Call cAPIFunctions.DeleteObject(newPen)

        '----------------------------------------------------------------------------------------------------
        If cObject.FlagTextBoxShow Then
            ' The text is drawn from the corner saved before the frame was widened.
            mYokoTextBoxDraw.DrawYokoText(pHDC, px, py, tmpPageScale, cObject, mObjectCommon.EnumObjectSelect.mm_Brackets, Xorg, Yorg)
        End If

        Exit Sub

' Any error ends drawing silently.
nextEnd:
        'エラーの場合

    End Sub
End Module
End Namespace
