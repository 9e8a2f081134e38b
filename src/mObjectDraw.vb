Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Colour and line-weight tables of the drawing objects, and the dispatchers that draw the outline
''' of a new object while it is being drawn and the outlines of the selected objects while they are
''' moved or resized.
''' </summary>
Module mObjectDraw

    ''' <summary>
    ''' The 40 colours of the colour panels, 8 to a row (index = row * 8 + column), then the two
    ''' blackboard greens of the blackboard panels (40 and 41; 41 is a new board's colour,
    ''' InitBKBoardBackColorIndex), as Win32 COLORREF values (red + green * 256 + blue * 65536).
    ''' Index -1 means transparent.
    ''' </summary>
    Private ReadOnly PaletteRGB As Integer(,) = New Integer(,) { _
        {0, 0, 0}, {153, 51, 0}, {51, 51, 0}, {0, 51, 0}, {0, 51, 102}, {0, 0, 128}, {51, 51, 153}, {51, 51, 51}, _
        {128, 0, 0}, {255, 102, 0}, {128, 128, 0}, {0, 128, 0}, {0, 128, 128}, {0, 0, 255}, {102, 102, 153}, {128, 128, 128}, _
        {255, 0, 0}, {255, 153, 0}, {153, 204, 0}, {51, 153, 102}, {51, 204, 204}, {51, 102, 255}, {128, 0, 128}, {150, 150, 150}, _
        {255, 0, 255}, {255, 204, 0}, {255, 255, 0}, {0, 255, 0}, {0, 255, 255}, {0, 204, 255}, {153, 51, 102}, {192, 192, 192}, _
        {255, 153, 204}, {255, 204, 153}, {255, 255, 153}, {204, 255, 204}, {204, 255, 255}, {153, 204, 255}, {204, 153, 255}, {255, 255, 255}, _
        {0, 60, 40}, {24, 88, 56}}

    ''' <summary>
    ''' Line weights in points of the line-weight panel (0.25pt to 6.0pt).
    ''' </summary>
    Private ReadOnly LineWeightTable As Single() = New Single() {0.25F, 0.5F, 0.75F, 1.0F, 1.5F, 2.0F, 3.0F, 4.0F, 5.0F, 6.0F}

    ''' <summary>
    ''' The COLORREF of palette index ColorIndex; -1 (and any index outside the palette) gives -1,
    ''' the value the drawing code takes for "no colour".
    ''' </summary>
    Public Function retColor(ByVal ColorIndex As Integer) As Integer
        If ColorIndex < 0 Or ColorIndex > PaletteRGB.GetUpperBound(0) Then Return -1
        Return RGB(PaletteRGB(ColorIndex, 0), PaletteRGB(ColorIndex, 1), PaletteRGB(ColorIndex, 2))
    End Function

    ''' <summary>
    ''' The palette index of a COLORREF, or -1 when the colour is not in the palette.
    ''' </summary>
    Public Function retColorIndex(ByVal RGBColor As Integer) As Integer
        Dim i As Integer
        For i = 0 To PaletteRGB.GetUpperBound(0)
            If retColor(i) = RGBColor Then Return i
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' Line weight in points of index WeightIndex. Indexes below the table give the thinnest line,
    ''' indexes above it the thickest.
    ''' </summary>
    Public Function retLineWeight(ByVal WeightIndex As Integer) As Single
        If WeightIndex < 0 Then Return LineWeightTable(0)
        If WeightIndex > LineWeightTable.GetUpperBound(0) Then Return LineWeightTable(LineWeightTable.GetUpperBound(0))
        Return LineWeightTable(WeightIndex)
    End Function

    ''' <summary>
    ''' Draws the outline of the object being drawn (DrawObjectClass) from the mouse-down point to
    ''' (X, Y). Returns False when no outline can be drawn for the current tool.
    ''' </summary>
    Public Function DrawObjectBorderLine(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As Keys, _
                                         ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single) As Boolean
        Select Case DrawObjectClass
            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon
                Call DrawTextBoxBorderLine(Pict, KeyValues, X, Y)
            Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line
                Call DrawArrowBorderLine(Pict, KeyValues, X, Y)
            Case EnumObjectSelect.mm_Ellipse
                Call DrawFigureBorderLine(Pict, KeyValues, X, Y, EnumObjectSelect.mm_Ellipse)
            Case EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_ClipPic
                Call DrawFigureBorderLine(Pict, KeyValues, X, Y, EnumObjectSelect.mm_Rect)
            Case EnumObjectSelect.mm_Brackets
                Call DrawFigureBorderLine(Pict, KeyValues, X, Y, EnumObjectSelect.mm_Brackets)
            Case EnumObjectSelect.mm_CurlyBrace
                Call DrawCurlyBraceBorderLine(Pict, KeyValues, X, Y)
            Case EnumObjectSelect.mm_LeftBracket
                Call DrawFigureBorderLine(Pict, KeyValues, X, Y, EnumObjectSelect.mm_LeftBracket)
            Case EnumObjectSelect.mm_Pole
                Call DrawPoleBorderLine(Pict, KeyValues, X, Y)
            Case EnumObjectSelect.mm_Polygon
                Return mPolygonObject.DrawPolygonBorderLine(Pict, KeyValues, X, Y, Xorg, Yorg)
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Rubber-band outline of a rectangle, ellipse or bracket from the mouse-down point to (X, Y),
    ''' drawn in XOR over a freshly repainted picture box. With Shift the shape is square. The
    ''' outline is kept in mRectObject.RectLeft to RectBottom.
    ''' </summary>
    Private Sub DrawFigureBorderLine(ByVal Pict As PictureBox, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, ByVal ObjType As EnumObjectSelect)
        Dim OX1, OY1, OX2, OY2, t As Single
        Pict.Refresh()
        If m_MouseDownX <= X Then
            OX1 = m_MouseDownX : OX2 = X
        Else
            OX1 = X : OX2 = m_MouseDownX
        End If
        If (KeyValues And Keys.Shift) = Keys.Shift Then
            t = Math.Abs(OX2 - OX1)
            If Y < m_MouseDownY Then
                OY1 = m_MouseDownY - t : OY2 = m_MouseDownY
            Else
                OY1 = m_MouseDownY : OY2 = m_MouseDownY + t
            End If
        Else
            If m_MouseDownY <= Y Then
                OY1 = m_MouseDownY : OY2 = Y
            Else
                OY1 = Y : OY2 = m_MouseDownY
            End If
        End If
        Using gr As Graphics = Pict.CreateGraphics
            Dim hdc As Integer = gr.GetHdc.ToInt32
            Dim CDC As Integer = SetROP2NOT(hdc)
            Dim pen1 As Integer = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
            Dim pen As Integer = cAPIFunctions.SelectObject(hdc, pen1)
            Dim hNull As LOGBRUSH
            hNull.lbStyle = BS_HOLLOW
            Dim hBr As Integer = CreateBrushIndirect(hNull)
            Dim hOldBr As Integer = cAPIFunctions.SelectObject(hdc, hBr)
            Select Case ObjType
                Case EnumObjectSelect.mm_Ellipse
                    cAPIFunctions.Ellipse(hdc, CInt(OX1), CInt(OY1), CInt(OX2), CInt(OY2))
                Case EnumObjectSelect.mm_Brackets
                    mBracketsObject.DrawBracketsSkelton(hdc, OX1, OY1, OX2, OY2)
                Case EnumObjectSelect.mm_LeftBracket
                    mLeftBracketObject.DrawLeftBracketSkelton(hdc, OX1, OY1, OX2, OY2)
                Case Else
                    cAPIFunctions.RectangleEx(hdc, CInt(OX1), CInt(OY1), CInt(OX2), CInt(OY2))
            End Select
            cAPIFunctions.SelectObject(hdc, hOldBr)
            cAPIFunctions.DeleteObject(hBr)
            cAPIFunctions.SelectObject(hdc, pen)
            cAPIFunctions.DeleteObject(pen1)
            cAPIFunctions.SetROP2(hdc, CDC)
            gr.ReleaseHdc(hdc)
        End Using
        RectLeft = OX1
        RectTop = OY1
        RectRight = OX2
        RectBottom = OY2
    End Sub

    ''' <summary>
    ''' Draws the outline of every selected object at the place it would take if the mouse were
    ''' released at (X, Y). FlagMove is True for a move and False for a copy (the originals stay);
    ''' FlagCursor lets the handlers change the cursor.
    ''' </summary>
    Public Sub DrawObjectMoveLine(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal Index As Integer, ByVal KeyValues As Keys, _
                                  ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, _
                                  ByVal FlagMove As Boolean, ByVal FlagCursor As Boolean)
        Dim j As Integer
        If SelectedObjectClass Is Nothing Then Exit Sub
        For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            Select Case CType(SelectedObjectClass(0, j), EnumObjectSelect)
                Case EnumObjectSelect.mm_YokoTextBox
                    Call TextBoxDrawMoveLine(Pict, pHDC, Index, KeyValues, X, Y, True, Xorg, Yorg, j, FlagCursor)
                Case EnumObjectSelect.mm_TateTextBox
                    Call TextBoxDrawMoveLine(Pict, pHDC, Index, KeyValues, X, Y, False, Xorg, Yorg, j, FlagCursor)
                Case EnumObjectSelect.mm_LineBalloon
                    Call mLineBalloonObject.LineBalloonDrawMoveLine(Pict, pHDC, Index, KeyValues, X, Y, Xorg, Yorg, j, FlagCursor)
                Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line
                    Call ArrowDrawMoveLine(Pict, pHDC, Index, KeyValues, X, Y, Xorg, Yorg, j, FlagCursor)
                Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, _
                     EnumObjectSelect.mm_LeftBracket, EnumObjectSelect.mm_ClipPic
                    Call mRectObject.RectDrawMoveLine(Pict, pHDC, Index, KeyValues, X, Y, Xorg, Yorg, j, FlagCursor)
                Case EnumObjectSelect.mm_CurlyBrace
                    Call CurlyBraceDrawMoveLine(Pict, pHDC, Index, KeyValues, X, Y, Xorg, Yorg, j, FlagCursor)
                Case EnumObjectSelect.mm_Polygon
                    Call mPolygonObject.PolygonDrawMoveLine(Pict, pHDC, Index, KeyValues, X, Y, Xorg, Yorg, j, FlagCursor)
                Case EnumObjectSelect.mm_Pole
                    Call PoleDrawMoveLine(Pict, pHDC, Index, KeyValues, X, Y, Xorg, Yorg, j, FlagCursor)
                Case EnumObjectSelect.mm_Lead
                    Call mLeadObject.LeadDrawMoveLine(Pict, pHDC, Index, KeyValues, X, Y, Xorg, Yorg, j, FlagCursor)
                Case EnumObjectSelect.mm_AddLine
                    Call AddLineDrawMoveLine(Pict, pHDC, Index, X, Y, Xorg, Yorg, j, FlagCursor)
            End Select
        Next j
    End Sub

    ''' <summary>
    ''' For the measured line LineObjNum, the arrows on either side of it in its measurement:
    ''' PreArrowObjNum is 0 when the line is the first one, NextArrowObjNum is 10000 when it is the
    ''' last one. The arrows between neighbouring lines come first in the measurement's list; a
    ''' double-row measurement has one more arrow, the overall one, at the end.
    ''' </summary>
    Public Sub GetNeighborArrowNum(ByVal Index As Integer, ByVal objLine As cLine, ByVal LineObjNum As Integer, _
                                   ByRef PreArrowObjNum As Integer, ByRef NextArrowObjNum As Integer)
        Dim objMeasure As cMeasure
        Dim j, pos, SegArrowNum As Integer
        PreArrowObjNum = 0
        NextArrowObjNum = 10000
        If objLine Is Nothing Then Exit Sub
        If colMeasure(Index) Is Nothing Then Exit Sub
        objMeasure = colMeasure(Index)(objLine.MeasureObjNum.ToString)
        If objMeasure Is Nothing Then Exit Sub
        pos = -1
        For j = 0 To objMeasure.LineNum - 1
            If objMeasure.LineObjNum(j) = LineObjNum Then
                pos = j
                Exit For
            End If
        Next j
        If pos = -1 Then Exit Sub
        SegArrowNum = objMeasure.ArrowNum
        If objMeasure.Row = mMeasureObject.EnumMeasureRow.MM_Double Then SegArrowNum = SegArrowNum - 1
        If pos >= 1 And pos - 1 < SegArrowNum Then PreArrowObjNum = objMeasure.ArrowObjNum(pos - 1)
        If pos < SegArrowNum Then NextArrowObjNum = objMeasure.ArrowObjNum(pos)
    End Sub

End Module
End Namespace
