' Draws a left-bracket shape onto a GDI device context. While the shape's text is being typed, it
' also lays the draw form's YokoText box over the shape. SetLeftBracket picks a path from the
' grouping flag, the selection lists and the shared TextBoxSelectedMode, and every path ends in
' DrawLeftBracket. DrawLeftBracket turns the object's page coordinates into pixels, can fill the
' interior in two flood-fill passes, strokes the outline and then draws the text.
Imports FreePhotomasterPro.NET.mYokoTextBoxObject
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.cAPIFunctions

Namespace FreePhotomasterPro.NET
Module mLeftBracketDraw

    ''' <summary>
    ''' Index is checked against the selection in the ungrouped path and ObjNum in the grouped path.
    ''' R is set to the picture's client area only in the ungrouped branch.
    ''' </summary>
    Public Sub SetLeftBracket(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal cObject As cRect, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjNum As Integer)
        Dim drawForm As Object = GetDrawForm()

        ' Any failing statement is skipped and execution carries on. If the new font cannot be
        ' created, for example, the box keeps its previous font.
        On Error Resume Next

        Dim BackColor As Integer
        Dim Style As FontStyle
        Dim R As RECTEx
        Dim LeftR As Single
        Dim FontSize As Single
        Dim tmpPageScale As Single = GetPageScaleExtend(Pict)
        ' A grouped bracket that is selected forces the shared mode to Move and is drawn without
        ' the text box.
        If cObject.FlagGrouped And SelectedObjectClassIncludeNum(EnumObjectSelect.mm_LeftBracket, ObjNum) Then
            TextBoxSelectedMode = SelectedMode.mm_Move
            DrawLeftBracket(pHDC, tmpPageScale, cObject, R, Xorg, Yorg)
        Else
            Dim X1 As Single, X2 As Single, Y1 As Single, Y2 As Single
            SetRect(R, 0, 0, Pict.ClientRectangle.Width, Pict.ClientRectangle.Height)
            If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_LeftBracket, Index) Then
                If Not cObject.FlagTextBoxShow Then
                    DrawLeftBracket(pHDC, tmpPageScale, cObject, R, Xorg, Yorg)
                Else
                    ' Only Input mode overlays the editable box. Any other mode hides it and draws
                    ' the text straight onto the context.
                    If TextBoxSelectedMode = SelectedMode.mm_Input Then
                        DrawLeftBracket(pHDC, tmpPageScale, cObject, R, Xorg, Yorg)
                        With cObject
                            BackColor = retColor(.BackColorIndex)
                            FontSize = .RectFontSize * tmpPageScale
                            ' The scaled size has a floor of 2. For example, 6 pt at scale 0.25
                            ' gives 1.5, which is raised to 2.
                            If FontSize < 2 Then FontSize = 2
                            X1 = Xorg + .PX1 * tmpPageScale
                            Y1 = Yorg + .PY1 * tmpPageScale
                            ' The right edge comes from TX2, the text's right edge, not PX2, so
                            ' the box reaches past the bracket over the text area.
                            X2 = Xorg + .TX2 * tmpPageScale
                            Y2 = Yorg + .PY2 * tmpPageScale
                        End With

                        ' The box is inset vertically by LeftR at top and bottom. With Y1=100,
                        ' Y2=200 and LeftR=10, the box starts 110 below the parent offset and is
                        ' 80 high.
                        LeftR = GetLeftR(Y1, Y2)
                        With drawForm.YokoText
                            ' FlagText stays True while the box's properties change and is reset
                            ' at the end of this block.
                            drawForm.FlagText = True
                            If cObject.RectFontBold Then Style = Style Or FontStyle.Bold
                            If cObject.RectULine Then Style = Style Or FontStyle.Underline
                            Dim tmpOldFont As Drawing.Font = .Font
                            .Font = New Drawing.Font(GetFontNameArray(cObject.RectFontName), FontSize, Style)
                            ' The replaced font is disposed only when it is not the new font and
                            ' not the parent's font, because the parent may share it.
                            If tmpOldFont IsNot .Font AndAlso .Parent IsNot Nothing AndAlso tmpOldFont IsNot .Parent.Font Then tmpOldFont.Dispose()
                            .Left = drawForm.YokoTextParentLeft + X1
                            .Top = drawForm.YokoTextParentTop + Y1 + LeftR
                            .Width = X2 - X1
                            .Height = Y2 - Y1 - 2 * LeftR
                            .ForeColor = cAlbum2.ToColor(retColor(cObject.RectFontColorIndex))
                            .TextAlign = cObject.RectAlignH
                            ' A background colour index that maps to -1 means no fill, so the box
                            ' falls back to white.
                            If BackColor <> -1 Then
                                .BackColor = cAlbum2.ToColor(BackColor)
                            Else
                                .BackColor = Color.White
                            End If
                            .BringToFront()
                            .Visible = True
                            .Refresh()
                            YokoTextBoxVerticalAlignment(cObject.strText, drawForm.YokoText, cObject.RectAlignV)

                            ' Focus moves into the box only when the selection list's upper bound
                            ' is zero and this bracket is in it.
                            If TextBoxSelectedMode = SelectedMode.mm_Input And cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 And SelectedObjectClassIncludeNum(EnumObjectSelect.mm_LeftBracket, Index) Then
                                If .Visible Then
                                    .Select()
                                End If
                            End If
                            drawForm.FlagText = False
                        End With
                    Else
                        ' The box is hidden first so that DrawLeftBracket renders the text onto
                        ' the context instead.
                        drawForm.YokoText.Visible = False
                        DrawLeftBracket(pHDC, tmpPageScale, cObject, R, Xorg, Yorg)
                    End If
                End If
            Else
                DrawLeftBracket(pHDC, tmpPageScale, cObject, R, Xorg, Yorg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Xorg and Yorg default to 0, so a caller that omits them draws at the object's scaled page
    ''' position.
    ''' </summary>
    Public Sub DrawLeftBracket(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal cObject As cRect, ByVal PicRect As RECTEx, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        On Error Resume Next

        Dim LineWeight As Single
        Dim LineColor As Integer
        Dim BrushColor As Integer
        Dim PenStyle As cPenStyle
        Dim hBrush As Integer
        Dim hPen As Integer
        Dim hOldBrush As Integer
        Dim hOldPen As Integer
        Dim TextRect As RECTEx
        Dim ShapeR As Single
        Dim tmpRGB As Integer
        Dim PenPoint As Point
        Dim FloodFillX As Single, FloodFillY As Single
        Dim TextX2 As Single, TextY2 As Single
        Dim Padding As Single
        Dim X1 As Single, Y1 As Single, X2 As Single, Y2 As Single
        Dim YokoText_X2 As Single

        With cObject
            X1 = Xorg + .PX1 * tmpPageScale
            Y1 = Yorg + .PY1 * tmpPageScale
            X2 = Xorg + .PX2 * tmpPageScale
            Y2 = Yorg + .PY2 * tmpPageScale
            YokoText_X2 = Xorg + .TX2 * tmpPageScale

            BrushColor = retColor(.BackColorIndex)
            LineWeight = retLineWeight(.LineWeightIndex)
            LineColor = retColor(.LineColorIndex)
            PenStyle = .PenStyle
        End With

        If cObject.FlagTextBoxShow Then
            ' After recalculation the pixel bounds are written back in page units. With X1=150,
            ' Xorg=50 and scale 2, PX1 becomes 50.
            If cObject.AutoSize Then
                GetReCalculatedX2Y2(cObject, tmpPageScale, X1, Y1, YokoText_X2, Y2, EnumObjectSelect.mm_LeftBracket, Xorg, Yorg)
                cObject.PX1 = (X1 - Xorg) / tmpPageScale
                cObject.PY1 = (Y1 - Yorg) / tmpPageScale
                cObject.PX2 = (X2 - Xorg) / tmpPageScale
                cObject.PY2 = (Y2 - Yorg) / tmpPageScale
            End If

            TextX2 = YokoText_X2
            TextY2 = Y2
            ' Padding is half the line width in pixels, with a minimum of 1. It widens the bracket
            ' so the outline clears the text.
            Padding = LineWeight * cPublicVar.CPointToPixelX / 2
            If Padding < 1 Then Padding = 1
            X1 -= Padding
            X2 += Padding
        End If

        Dim BkBrushColor As Color = cAlbum2.ToColor(BrushColor)
        ' A background of -1 means no fill, so both fill passes are skipped.
        If (BrushColor <> -1) Then
            ShapeR = GetLeftR(Y1, Y2)
            Dim i2 As Integer = 1
            ' ExtFloodFill with FLOODFILLBORDER stops at the border colour, so it does nothing
            ' where the start pixel already has that colour. The first pass therefore uses a
            ' colour one step off in red (R+1, or R-1 at 255), and the second pass repaints with
            ' the real colour.
            Do Until i2 > 2
                If i2 = 1 Then
                    If BkBrushColor.R < 255 Then
                        tmpRGB = RGB(BkBrushColor.R + 1, BkBrushColor.G, BkBrushColor.B)
                    Else
                        tmpRGB = RGB(BkBrushColor.R - 1, BkBrushColor.G, BkBrushColor.B)
                    End If
                Else
                    tmpRGB = BrushColor
                End If

                hPen = CreatePen(PS_SOLID, 2, tmpRGB)
                hOldPen = SelectObject(pHDC, hPen)
                DrawLeftBracketSkelton(pHDC, X1, Y1, X2, Y2, True)

                If cObject.FlagTextBoxShow Then
                    ' With text shown, the border runs on from the bracket to the text's right
                    ' edge and back. This encloses the text area, and GetExtFloodFillPoint picks a
                    ' start point clear of the curve.
                    MoveToEx(pHDC, X2, Y1, PenPoint)
                    LineTo(pHDC, TextX2, Y1)
                    LineTo(pHDC, TextX2, TextY2)
                    LineTo(pHDC, X2, TextY2)
                    SetRect(TextRect, X1, Y1, TextX2, TextY2)
                    GetExtFloodFillPoint(PicRect, TextRect, ShapeR + LineWeight + 2, EnumObjectSelect.mm_LeftBracket, FloodFillX, FloodFillY)
                Else
                    ' Without text, a vertical line at X2 closes the bracket, and the fill starts
                    ' at its centre.
                    MoveToEx(pHDC, X2, Y1, PenPoint)
                    LineTo(pHDC, X2, Y2)
                    SetRect(TextRect, X1, Y1, X2, Y2)
                    FloodFillX = (X1 + X2) / 2
                    FloodFillY = (Y1 + Y2) / 2
                End If
                SelectObject(pHDC, hOldPen)
                DeleteObject(hPen)
                hBrush = CreateSolidBrush(tmpRGB)
                hOldBrush = SelectObject(pHDC, hBrush)

                ' The fill runs only when the start point lies inside TextRect.
                If PtInRect(TextRect, FloodFillX, FloodFillY) Then
                    ExtFloodFill(pHDC, FloodFillX, FloodFillY, tmpRGB, FLOODFILLBORDER)
                End If

                ' The pen and brush are restored and deleted on every pass, so GDI handles do not
                ' pile up.
                SelectObject(pHDC, hOldBrush)
                DeleteObject(hBrush)

                i2 += 1
            Loop
        End If

        ' The outline is stroked last, over the fill, with the object's own pen style, weight and
        ' colour.
        hPen = SetPenStyle(PenStyle, LineWeight, LineColor)
        hOldPen = SelectObject(pHDC, hPen)
        DrawLeftBracketSkelton(pHDC, X1, Y1, X2, Y2, False)
        SelectObject(pHDC, hOldPen)
        DeleteObject(hPen)

        ' The text is drawn after the outline so that it sits on top, within TextX2 and TextY2.
        If cObject.FlagTextBoxShow Then
            DrawYokoText(pHDC, TextX2, TextY2, tmpPageScale, cObject, EnumObjectSelect.mm_LeftBracket, Xorg, Yorg)
        End If
    End Sub

End Module
End Namespace
