' Draws a line balloon, which is a text box with a leader line that runs from a start point to a
' bend point and then horizontally to the near side of the box. SetLineBalloon is the entry point
' for the editing surface. When the balloon is selected in input mode, it positions and styles the
' drawing form's YokoText text box over the balloon and draws the balloon without text. In every
' other case it asks GDIPlusDrawLineBalloon to draw the balloon with its text. DrawLineBalloon
' draws the same shape through GDI calls on a device context, then optionally auto-sizes the box
' and draws the text.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Module mLineBalloonDraw

    ''' <summary>
    ''' Index decides whether the in-place editor is shown, while ObjNum is the number tested in the
    ''' grouped case. The shared TextBoxSelectedMode both steers this method and is changed by it.
    ''' </summary>
    Public Sub SetLineBalloon(ByVal Pict As PictureBox, ByVal g As Graphics, ByVal cObject As cLineBalloon, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjNum As Integer)
        Dim frm As Object

        frm = GetDrawForm()

        ' This comes after GetDrawForm, so only later failures are skipped, including late-bound
        ' calls on frm that fail.
        On Error Resume Next
        Dim PageScale As Single
        PageScale = GetPageScaleExtend(Pict)

        ' A grouped balloon that is selected forces the global mode to Move and is drawn with its
        ' text, so it never opens the text editor.
        If cObject.FlagGrouped And SelectedObjectClassIncludeNum(EnumObjectSelect.mm_LineBalloon, ObjNum) Then
            TextBoxSelectedMode = SelectedMode.mm_Move
            GDIPlusDrawLineBalloon(g, PageScale, cObject, Xorg, Yorg, True)
            Return
        End If
        Dim x1, y1, w1, H1 As Single
        Dim RectFontColor As Integer
        Dim RectColor As Integer
        With cObject
            ' Object coordinates are in page units, so they are scaled and offset by the origin to
            ' get pixels. For example, PL=40 at scale 1.5 with Xorg=10 gives x1=70.
            x1 = Xorg + .PL * PageScale
            y1 = Yorg + .pt * PageScale
            w1 = .pW * PageScale
            H1 = .pH * PageScale

            RectFontColor = .RectFontColorIndex
            RectColor = retColor(.BackColorIndex)

        End With
        Dim lngFontStyle As FontStyle
        Dim FontSize As Single
        FontSize = cObject.RectFontSize * PageScale
        ' This keeps the font at 2 or more at any zoom, so a very small scale cannot produce a
        ' zero or near-zero font size.
        If FontSize < 2 Then FontSize = 2
        If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_LineBalloon, Index) = True Then
            If TextBoxSelectedMode = SelectedMode.mm_Input Then
                With frm.YokoText
                    ' FlagText is true only while the text box is restyled and moved, and it is
                    ' cleared before the balloon is drawn.
                    frm.FlagText = True
                    If cObject.RectFontBold = True Then
                        lngFontStyle = lngFontStyle Or FontStyle.Bold
                    End If
                    If cObject.RectULine = True Then
                        lngFontStyle = lngFontStyle Or FontStyle.Underline
                    End If
                    Dim tmpOldFont As Font = .Font
                    .Font = New Font(mFontName.GetFontNameArray(cObject.RectFontName), FontSize, lngFontStyle)
                    ' The old font is disposed only when the box has a parent whose font is a
                    ' different object, so a font shared with the parent stays alive.
                    If tmpOldFont IsNot .Font AndAlso .Parent IsNot Nothing AndAlso tmpOldFont IsNot .Parent.Font Then tmpOldFont.Dispose()
                    ' YokoTextParentLeft/Top shift the balloon's pixel position into the
                    ' coordinate space of the text box's container.
                    .Left = frm.YokoTextParentLeft + x1
                    .Top = frm.YokoTextParentTop + y1
                    .Width = w1
                    .Height = H1
                    .ForeColor = cAlbum2.ToColor(retColor(cObject.RectFontColorIndex))
                    .TextAlign = cObject.RectAlignH
                    ' A background index that maps to -1 gives no colour of its own. The fallback
                    ' is white on the two named forms unless the font colour index is 39, and
                    ' green in all other cases.
                    If RectColor <> -1 Then
                        .BackColor = cAlbum2.ToColor(RectColor)
                    ElseIf frm.Name = "CommentInfo" Or frm.Name = "frmThumbNailPicEdit" Then
                        If RectFontColor <> 39 Then
                            .BackColor = Color.White
                        Else
                            .BackColor = Color.Green
                        End If
                    Else
                        .BackColor = Color.Green
                    End If
                    .BringToFront()

                    .Visible = True
                    .Refresh()
                    'テキストの中央合わせ
                    YokoTextBoxVerticalAlignment(cObject.strText, frm.YokoText, cObject.RectAlignV)
                    ' Focus is taken only when the selection array has upper bound 0 in its second
                    ' dimension, which means a single entry.
                    If TextBoxSelectedMode = SelectedMode.mm_Input And cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 And SelectedObjectClassIncludeNum(EnumObjectSelect.mm_LineBalloon, Index) Then
                        If .Visible Then
                            .Select()
                        End If
                    End If
                    frm.FlagText = False
                End With
                ' False leaves the text out of the drawing, because the visible text box shows it.
                GDIPlusDrawLineBalloon(g, PageScale, cObject, Xorg, Yorg, False)
            Else
                ' The editor is hidden when the balloon is selected but not in input mode, so the
                ' drawn text is not covered.
                frm.YokoText.Visible = False
                GDIPlusDrawLineBalloon(g, PageScale, cObject, Xorg, Yorg, True)
            End If
        Else
            GDIPlusDrawLineBalloon(g, PageScale, cObject, Xorg, Yorg, True)
        End If

    End Sub

    ''' <summary>
    ''' pHDC is a GDI device context. Each GDI pen and brush is selected, used, restored and deleted
    ''' within one branch. blnDraw controls only the auto-size step and the text, never the leader.
    ''' </summary>
    Public Sub DrawLineBalloon(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal cObject As cLineBalloon, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0, Optional ByVal blnDraw As Boolean = True)
        Dim hPen, hOldPen, hBrush, hOldBrush, semirate As Integer
        Dim hrate, x, y As Single
        Dim rlen As Single
        Dim rc As Integer
        Dim sx As Single
        Dim pLWeight As Single
        Dim PenStyle As cPenStyle
        Dim lb As LOGBRUSH
        On Error Resume Next
        Dim TextBoxMargin As Single

        ' Both branches assign 0, so ex is 0 and the leader ends exactly on the box edge.
        If Not IsfrmBKBoardAutoShapeDrawShown() Then
            TextBoxMargin = 0
        Else
            TextBoxMargin = 0
        End If

        Dim arcEx As cAPIFunctions.RECTEx
        Dim RectObject As Size
        Dim textBackColor, brushColor As Integer
        Dim ptPrev As Point
        Dim cx0, cy0, cx1, cy1, cx2, cy2, cx3, cy3, cx4, cy4, cx5, cy5 As Single
        Dim gx, gy As Single
        Dim arrow As ArrowHead
        Dim ex As Single
        With cObject
            ' cx0,cy0 and cx1,cy1 are the box corners in pixels. cx2,cy2 is the leader start and
            ' cx3,cy3 is its bend point.
            cx0 = Xorg + .PL * tmpPageScale
            cy0 = Yorg + .pt * tmpPageScale
            cx1 = Xorg + (.PL + .pW) * tmpPageScale
            cy1 = Yorg + (.pt + .pH) * tmpPageScale

            cx2 = Xorg + .JointStartX * tmpPageScale
            cy2 = Yorg + .JointStartY * tmpPageScale
            cx3 = Xorg + .JointMiddleX * tmpPageScale
            cy3 = Yorg + .JointMiddleY * tmpPageScale

            textBackColor = retColor(.BackColorIndex)
            pLWeight = retLineWeight(.LineWeightIndex)
            ' semirate holds the line colour used for every pen, arrowhead and fill below.
            semirate = retColor(.LineColorIndex)
            PenStyle = .PenStyle
            arrow.tmBeginArrowHeadStyle = .BeginArrowHeadStyle
            arrow.tmBeginArrowHeadSize = .BeginArrowHeadSize
            arrow.tmEndArrowHeadStyle = .EndArrowHeadStyle
            arrow.tmEndArrowHeadSize = .EndArrowHeadSize

            sx = .RectFontSize * tmpPageScale
            If sx < 2 Then sx = 2
        End With
        ex = TextBoxMargin * tmpPageScale

        cAPIFunctions.SetRect(arcEx, CInt(cx0), CInt(cy0), CInt(cx1), CInt(cy1))
        ' The If/ElseIf chain covers only four end styles. For any other value no leader is drawn,
        ' only the text when blnDraw is set.
        If cObject.EndArrowHeadStyle = EnumArrowHeadStyle.mm_None Then
            DrawBeginArrowHead(pHDC, arrow, cx2, cy2, cx3, cy3, semirate, pLWeight, PenStyle, tmpPageScale)

            hPen = SetPenStyle(PenStyle, pLWeight, semirate)
            hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)
            cAPIFunctions.MoveToEx(pHDC, CInt(cx2), CInt(cy2), ptPrev)
            cAPIFunctions.LineTo(pHDC, CInt(cx3), CInt(cy3))
            ' The leader ends on the left edge when the start point lies left of the box, and on
            ' the right edge otherwise. With cx0=50 and cx1=150, a start at 20 ends at x=50, while
            ' a start at 80 or 200 ends at x=150.
            If cx2 < cx0 Then
                cAPIFunctions.LineTo(pHDC, CInt(cx0 - ex), CInt(cy3))
            Else
                cAPIFunctions.LineTo(pHDC, CInt(cx1 + ex), CInt(cy3))
            End If

            cAPIFunctions.SelectObject(pHDC, hOldPen)
            cAPIFunctions.DeleteObject(hPen)
        ElseIf cObject.EndArrowHeadStyle = EnumArrowHeadStyle.mm_OpenLine Then
            '終点の処理
            DrawBeginArrowHead(pHDC, arrow, cx2, cy2, cx3, cy3, semirate, pLWeight, PenStyle, tmpPageScale)
            If cx2 < cx0 Then
                ' The two calls return the two barb points as offsets relative to the tip. The
                ' last argument picks which barb is returned.
                GetEndArrowHead(arrow, cx3, cy3, cx0 - ex, cy3, pLWeight, cx4, cy4, tmpPageScale, False)
                GetEndArrowHead(arrow, cx3, cy3, cx0 - ex, cy3, pLWeight, cx5, cy5, tmpPageScale, True)
                ' The offsets are turned into absolute points by adding the tip, which is the box
                ' edge at height cy3.
                cx4 = cx0 - ex + cx4
                cy4 = cy3 + cy4
                cx5 = cx0 - ex + cx5
                cy5 = cy3 + cy5
            Else
                GetEndArrowHead(arrow, cx3, cy3, cx1 + ex, cy3, pLWeight, cx4, cy4, tmpPageScale, False)
                GetEndArrowHead(arrow, cx3, cy3, cx1 + ex, cy3, pLWeight, cx5, cy5, tmpPageScale, True)
                cx4 = cx1 + ex + cx4
                cy4 = cy3 + cy4
                cx5 = cx1 + ex + cx5
                cy5 = cy3 + cy5
            End If

            hPen = SetPenStyle(PenStyle, pLWeight, semirate)
            hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)
            cAPIFunctions.MoveToEx(pHDC, CInt(cx2), CInt(cy2), ptPrev)
            cAPIFunctions.LineTo(pHDC, CInt(cx3), CInt(cy3))
            '矢印の付け根
            If cx2 < cx0 Then
                cAPIFunctions.LineTo(pHDC, CInt(cx0 - ex), CInt(cy3))
            Else
                cAPIFunctions.LineTo(pHDC, CInt(cx1 + ex), CInt(cy3))
            End If

            ' Both barbs are drawn from the tip with the same styled pen as the shaft.
            If cx2 < cx0 Then
                cAPIFunctions.MoveToEx(pHDC, CInt(cx0 - ex), CInt(cy3), ptPrev)
                cAPIFunctions.LineTo(pHDC, CInt(cx4), CInt(cy4))
                cAPIFunctions.MoveToEx(pHDC, CInt(cx0 - ex), CInt(cy3), ptPrev)
                cAPIFunctions.LineTo(pHDC, CInt(cx5), CInt(cy5))
            Else
                cAPIFunctions.MoveToEx(pHDC, CInt(cx1 + ex), CInt(cy3), ptPrev)
                cAPIFunctions.LineTo(pHDC, CInt(cx4), CInt(cy4))
                cAPIFunctions.MoveToEx(pHDC, CInt(cx1 + ex), CInt(cy3), ptPrev)
                cAPIFunctions.LineTo(pHDC, CInt(cx5), CInt(cy5))
            End If
            cAPIFunctions.SelectObject(pHDC, hOldPen)
            cAPIFunctions.DeleteObject(hPen)

        ElseIf cObject.EndArrowHeadStyle = EnumArrowHeadStyle.mm_Triangle Then
            DrawBeginArrowHead(pHDC, arrow, cx2, cy2, cx3, cy3, semirate, pLWeight, PenStyle, tmpPageScale)
            If cx2 < cx0 Then
                GetEndArrowHead(arrow, cx3, cy3, cx0 - ex, cy3, pLWeight, cx4, cy4, tmpPageScale, False)
                GetEndArrowHead(arrow, cx3, cy3, cx0 - ex, cy3, pLWeight, cx5, cy5, tmpPageScale, True)
                cx4 = cx0 - ex + cx4
                cy4 = cy3 + cy4
                cx5 = cx0 - ex + cx5
                cy5 = cy3 + cy5
                ' hrate is the distance from the tip to a barb. Multiplying it by cos(π/6) gives
                ' the triangle's depth along the shaft, so a barb 12 pixels away gives about
                ' 10.39.
                hrate = Math.Sqrt(((cx4 - cx0 + ex) * (cx4 - cx0 + ex)) + ((cy4 - cy3) * (cy4 - cy3)))
                hrate = hrate * Math.Cos(0.5235987755333333)
                ' Because the tip and the bend point share cy3, this is just the horizontal
                ' distance |tip − cx3|.
                rlen = Math.Sqrt(((cx0 - ex - cx3) * (cx0 - ex - cx3)))
                ' The shaft is pulled back by hrate so it stops at the triangle's base. For
                ' cx3=100, a tip at 150 and hrate 10.39, x is 139.61. When rlen is 0 the bend
                ' point is used, which avoids dividing by zero.
                If rlen <> 0 Then
                    x = cx3 + ((cx0 - ex - cx3) * (rlen - hrate) / rlen)
                    y = cy3
                Else
                    y = cy3
                    x = cx3
                End If
            Else
                GetEndArrowHead(arrow, cx3, cy3, cx1 + ex, cy3, pLWeight, cx4, cy4, tmpPageScale, False)
                GetEndArrowHead(arrow, cx3, cy3, cx1 + ex, cy3, pLWeight, cx5, cy5, tmpPageScale, True)
                cx4 = cx1 + ex + cx4
                cy4 = cy3 + cy4
                cx5 = cx1 + ex + cx5
                cy5 = cy3 + cy5
                hrate = Math.Sqrt(((cx4 - cx1 - ex) * (cx4 - cx1 - ex)) + ((cy4 - cy3) * (cy4 - cy3)))
                hrate = hrate * Math.Cos(0.5235987755333333)
                rlen = Math.Sqrt(((cx1 + ex - cx3) * (cx1 + ex - cx3)))
                If rlen <> 0 Then
                    x = cx3 + ((cx1 + ex - cx3) * (rlen - hrate) / rlen)
                    y = cy3
                Else
                    y = cy3
                    x = cx3
                End If
            End If

            hPen = SetPenStyle(PenStyle, pLWeight, semirate)
            hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)
            ' The shaft is drawn from the triangle base back to the bend point and then on to the
            ' start, so it does not cover the filled head.
            cAPIFunctions.MoveToEx(pHDC, CInt(x), CInt(y), ptPrev)
            cAPIFunctions.LineTo(pHDC, CInt(cx3), CInt(cy3))

            cAPIFunctions.LineTo(pHDC, CInt(cx2), CInt(cy2))
            cAPIFunctions.SelectObject(pHDC, hOldPen)
            cAPIFunctions.DeleteObject(hPen)

            ' The first pass outlines and fills the triangle in the system control colour, and the
            ' second pass does the same in the line colour. The fill stops only at pixels of the
            ' brush colour, so the first pass gives the second a uniform interior to fill.
            For rc = 1 To 2
                If rc = 1 Then
                    brushColor = cAlbum2.FromColor(System.Drawing.SystemColors.Control)
                Else
                    brushColor = semirate
                End If
                hPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, brushColor)
                hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)

                Dim poly(2) As Point
                '終点の処理
                If cx2 < cx0 Then
                    cAPIFunctions.MoveToEx(pHDC, CInt(cx0 - ex), CInt(cy3), ptPrev)
                    cAPIFunctions.LineTo(pHDC, CInt(cx4), CInt(cy4))
                    cAPIFunctions.LineTo(pHDC, CInt(cx5), CInt(cy5))
                    cAPIFunctions.LineTo(pHDC, CInt(cx0 - ex), CInt(cy3))
                    ' The fill is seeded at the centroid of the three corners, because the
                    ' centroid of a triangle lies inside it.
                    gx = ((cx4 + cx5 + cx0 - ex) / 3)
                    gy = ((cy4 + cy5 + cy3) / 3)

                    poly(0).X = CInt(cx0 - ex)
                    poly(0).Y = CInt(cy3)
                    poly(1).X = CInt(cx4)
                    poly(1).Y = CInt(cy4)
                    poly(2).X = CInt(cx5)
                    poly(2).Y = CInt(cy5)
                Else
                    cAPIFunctions.MoveToEx(pHDC, CInt(cx1 + ex), CInt(cy3), ptPrev)
                    cAPIFunctions.LineTo(pHDC, CInt(cx4), CInt(cy4))
                    cAPIFunctions.LineTo(pHDC, CInt(cx5), CInt(cy5))
                    cAPIFunctions.LineTo(pHDC, CInt(cx1 + ex), CInt(cy3))
                    gx = ((cx4 + cx5 + cx1 + ex) / 3)
                    gy = ((cy4 + cy5 + cy3) / 3)
                    poly(0).X = CInt(cx1 + ex)
                    poly(0).Y = CInt(cy3)
                    poly(1).X = CInt(cx4)
                    poly(1).Y = CInt(cy4)
                    poly(2).X = CInt(cx5)
                    poly(2).Y = CInt(cy5)
                End If
                hBrush = cAPIFunctions.CreateSolidBrush(brushColor)
                hOldBrush = cAPIFunctions.SelectObject(pHDC, hBrush)
                ' The fill runs only when the point-in-polygon test returns nonzero. This stops a
                ' degenerate triangle, after integer rounding, from flooding outside its outline.
                If cDrawPicture.IsPointInPolygon(New Point(CInt(gx), CInt(gy)), cDrawPicture.GetUbound(poly, 0) + 1, poly(0)) <> 0 Then
                    cAPIFunctions.ExtFloodFill(pHDC, CInt(gx), CInt(gy), brushColor, cAPIFunctions.FLOODFILLBORDER)
                End If
                cAPIFunctions.SelectObject(pHDC, hOldPen)
                cAPIFunctions.DeleteObject(hPen)
                cAPIFunctions.SelectObject(pHDC, hOldBrush)
                cAPIFunctions.DeleteObject(hBrush)
            Next
        ElseIf cObject.EndArrowHeadStyle = EnumArrowHeadStyle.mm_Circle Then
            DrawBeginArrowHead(pHDC, arrow, cx2, cy2, cx3, cy3, semirate, pLWeight, PenStyle, tmpPageScale)
            ' The circle's radius is half the end arrowhead length. For example, a length of 16
            ' gives a radius of 8.
            hrate = GetEndArrowHeadLength(arrow, pLWeight, tmpPageScale) / 2
            If cx2 < cx0 Then
                rlen = Math.Sqrt(((cx0 - ex - cx3) * (cx0 - ex - cx3)))

                If rlen <> 0 Then
                    ' The shaft stops at the circle's near edge. With cx3=100, a tip at 150 and
                    ' radius 8, it ends at x=142.
                    x = cx3 + ((cx0 - ex - cx3) * (rlen - hrate) / rlen)
                    y = cy3
                Else
                    y = cy3
                    x = cx3
                End If
            Else
                rlen = Math.Sqrt(((cx1 + ex - cx3) * (cx1 + ex - cx3)))

                If rlen <> 0 Then
                    x = cx3 + ((cx1 + ex - cx3) * (rlen - hrate) / rlen)
                    y = cy3
                Else
                    y = cy3
                    x = cx3
                End If
            End If

            hPen = SetPenStyle(PenStyle, pLWeight, semirate)
            hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)
            cAPIFunctions.MoveToEx(pHDC, CInt(x), CInt(y), ptPrev)
            cAPIFunctions.LineTo(pHDC, CInt(cx3), CInt(cy3))
            cAPIFunctions.LineTo(pHDC, CInt(cx2), CInt(cy2))
            cAPIFunctions.SelectObject(pHDC, hOldPen)
            cAPIFunctions.DeleteObject(hPen)

            With lb
                .lbStyle = 0
                .lbColor = semirate
                .lbHatch = 0
            End With

            ' lbStyle 0 is the solid brush style, so the circle is filled with the line colour.
            hBrush = CreateBrushIndirect(lb)
            hOldBrush = cAPIFunctions.SelectObject(pHDC, hBrush)

            ' A 1-pixel solid pen in the same colour outlines the circle regardless of the
            ' leader's pen style. The ellipse's bounding box is centred on the tip.
            hPen = SetPenStyle(cPenStyle.mm_PS_SOLID, 1, semirate)
            hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)
            If cx2 < cx0 Then
                cAPIFunctions.Ellipse(pHDC, CInt(cx0 - ex - hrate), CInt(cy3 - hrate), CInt(cx0 - ex + hrate), CInt(cy3 + hrate))
            Else
                cAPIFunctions.Ellipse(pHDC, CInt(cx1 + ex - hrate), CInt(cy3 - hrate), CInt(cx1 + ex + hrate), CInt(cy3 + hrate))
            End If
            cAPIFunctions.SelectObject(pHDC, hOldPen)
            cAPIFunctions.DeleteObject(hPen)

            cAPIFunctions.SelectObject(pHDC, hOldBrush)
            cAPIFunctions.DeleteObject(hBrush)
        End If

        If blnDraw = True Then
            If cObject.AutoSize = True Then
                ' With AutoSize, the box is resized to fit the text at the scaled font size sx.
                ' The new pixel size moves the bottom-right corner passed to DrawYokoText.
                GetTextBoxSize(cObject, sx, RectObject, EnumObjectSelect.mm_LineBalloon)
                cx1 = cx0 + RectObject.Width
                cy1 = cy0 + RectObject.Height
                ' The size is divided by the scale and written back to the object in page units.
                ' At scale 2, a 200-pixel width stores pW=100, so the change remains after this
                ' call.
                cObject.pW = RectObject.Width / tmpPageScale
                cObject.pH = RectObject.Height / tmpPageScale
            End If
            DrawYokoText(pHDC, cx1, cy1, tmpPageScale, cObject, EnumObjectSelect.mm_LineBalloon, Xorg, Yorg)
        End If
    End Sub

End Module
End Namespace
