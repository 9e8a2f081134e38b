Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Namespace FreePhotomasterPro.NET

''' <summary>
''' Where a measurement text is drawn: in the photo editors, or on an album page (its size then
''' follows the album scale).
''' </summary>
Public Enum EnumDrawMeasureTarget
    MM_CommentInfo = 0
    MM_Album = 1
End Enum

''' <summary>
''' What a text is measured for: the album page or the printer.
''' </summary>
Public Enum EnumTargetText
    MM_Album = 0
    MM_Print = 1
End Enum

''' <summary>
''' The text of one arrow of a measurement and the side of the line it is drawn on.
''' </summary>
Public Structure MeasureInfo
    Dim strMeasure As String
    Dim FlagStaggered As Boolean
End Structure

''' <summary>
''' Drawing of arrows and lines (with their arrow heads) and of the texts of measurements
''' (寸法) on the arrows.
''' </summary>
Module mArrowDraw

    ''' <summary>
    ''' The text and side of arrow ArrowObjNum in measurement objMeasure. The arrows between
    ''' neighbouring lines carry the measured texts, each with the first-line prefix and suffix
    ''' when they are switched on; the overall arrow of a double-row measurement carries the upper
    ''' text (strUpperMeasure) with the second-line prefix and suffix. An arrow that is not in the
    ''' measurement gets an empty text.
    ''' </summary>
    Public Function GetMeasureInfo(ByVal objMeasure As cMeasure, ByVal ArrowObjNum As Integer) As MeasureInfo
        Dim info As MeasureInfo
        info.strMeasure = String.Empty
        If objMeasure Is Nothing Then Return info
        Dim pos As Integer = -1
        For j As Integer = 0 To objMeasure.ArrowNum - 1
            If objMeasure.ArrowObjNum(j) = ArrowObjNum Then
                pos = j
                Exit For
            End If
        Next j
        If pos = -1 Then Return info
        Dim s As String = String.Empty
        Dim FlagUpper As Boolean = (objMeasure.Row = mMeasureObject.EnumMeasureRow.MM_Double And pos = objMeasure.ArrowNum - 1)
        If FlagUpper AndAlso objMeasure.strUpperMeasure <> String.Empty Then
            s = objMeasure.strUpperMeasure
        ElseIf pos < objMeasure.Col Then
            s = objMeasure.Point(pos)
            info.FlagStaggered = objMeasure.FlagStaggered(pos)
        End If
        If s Is Nothing OrElse s = String.Empty Then Return info
        If FlagUpper Then
            If objMeasure.FlagAttachPreSecondLineText Then s = objMeasure.PreSecondLineText & s
            If objMeasure.FlagAttachPostSecondLineText Then s = s & objMeasure.PostSecondLineText
        Else
            If objMeasure.FlagAttachPreFirstLineText Then s = objMeasure.PreFirstLineText & s
            If objMeasure.FlagAttachPostFirstLineText Then s = s & objMeasure.PostFirstLineText
        End If
        info.strMeasure = s
        Return info
    End Function

    ''' <summary>
    ''' Size in pixels of strMeasure in font FontName, FontHeight pixels high and FontWeight (400
    ''' normal, 700 bold).
    ''' </summary>
    Public Function GetMeasureTextSize(ByVal hDC As Integer, ByVal strMeasure As String, ByVal FontName As String, ByVal FontHeight As Single, _
                                       ByVal FontWeight As Integer, ByVal Target As EnumTargetText) As SizeF
        If strMeasure Is Nothing OrElse strMeasure.Length = 0 Then Return New SizeF(0, 0)
        If FontHeight < 1 Then FontHeight = 1
        Using bmp As New Bitmap(1, 1)
            Using g As Graphics = Graphics.FromImage(bmp)
                Using f As New Font(FontName, FontHeight, If(FontWeight >= cAPIFunctions.FW_BOLD, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
                    Dim sz As SizeF = g.MeasureString(strMeasure, f, New PointF(0, 0), StringFormat.GenericTypographic)
                    Return New SizeF(sz.Width, Math.Max(sz.Height, f.GetHeight(g)))
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Gap in pixels (at scale 1) between a measurement line and its text: wider when the text has
    ''' a background, so the background does not touch the line.
    ''' </summary>
    Public Function GetMeasureBT(ByVal BackColorIndex As Integer) As Single
        If BackColorIndex = -1 Then Return 2.0F
        Return 4.0F
    End Function

    ''' <summary>
    ''' The box of a measurement text whose start is (X, Y) on its line: a horizontal or diagonal
    ''' text sits above the line (below when staggered), a vertical text to the left of it (right
    ''' when staggered), Bt pixels away. A diagonal box is turned afterwards by the caller.
    ''' </summary>
    Public Function GetMeasureRectangleF(ByVal X As Single, ByVal Y As Single, ByVal objMeasure As cMeasure, ByVal info As MeasureInfo, _
                                         ByVal TextSize As SizeF, ByVal Bt As Single) As RectangleF
        If objMeasure.Type = mMeasureObject.EnumMeasureType.MM_Vert Then
            If Not info.FlagStaggered Then
                Return New RectangleF(X - Bt - TextSize.Height, Y, TextSize.Height, TextSize.Width)
            Else
                Return New RectangleF(X + Bt, Y, TextSize.Height, TextSize.Width)
            End If
        End If
        If Not info.FlagStaggered Then
            Return New RectangleF(X, Y - Bt - TextSize.Height, TextSize.Width, TextSize.Height)
        Else
            Return New RectangleF(X, Y + Bt, TextSize.Width, TextSize.Height)
        End If
    End Function

    ''' <summary>
    ''' Draws the begin and end arrow heads of a line from (X1, Y1) to (X2, Y2) on pHDC: filled
    ''' triangles, open V shapes or dots of the line colour, sized by mArrowObject's table.
    ''' </summary>
    Public Sub DrawArrowHead(ByVal pHDC As Integer, ByVal tmpArrowHead As mArrowObject.ArrowHead, ByVal LineWeight As Single, ByVal LineColor As Integer, _
                             ByVal PenStyle As cPenStyle, ByVal tmpPageScale As Single, ByVal X1 As Single, ByVal Y1 As Single, _
                             ByVal X2 As Single, ByVal Y2 As Single, ByVal FlagReverse As Boolean)
        DrawBeginArrowHead(pHDC, tmpArrowHead, X1, Y1, X2, Y2, LineColor, LineWeight, PenStyle, tmpPageScale)
        DrawEndArrowHead(pHDC, tmpArrowHead, X1, Y1, X2, Y2, LineColor, LineWeight, PenStyle, tmpPageScale)
    End Sub

    ''' <summary>
    ''' The begin arrow head at (X1, Y1) of a line running to (X2, Y2).
    ''' </summary>
    Public Sub DrawBeginArrowHead(ByVal pHDC As Integer, ByVal tmpArrowHead As mArrowObject.ArrowHead, ByVal X1 As Single, ByVal Y1 As Single, _
                                  ByVal X2 As Single, ByVal Y2 As Single, ByVal LineColor As Integer, ByVal LineWeight As Single, _
                                  ByVal PenStyle As cPenStyle, ByVal tmpPageScale As Single)
        If tmpArrowHead.tmBeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None Then Exit Sub
        Dim ax, ay, bx, by As Single
        GetBeginArrowHead(tmpArrowHead, X1, Y1, X2, Y2, LineWeight, ax, ay, tmpPageScale, False)
        GetBeginArrowHead(tmpArrowHead, X1, Y1, X2, Y2, LineWeight, bx, by, tmpPageScale, True)
        Dim L As Single = GetBeginArrowHeadLength(tmpArrowHead, LineWeight, tmpPageScale)
        DrawOneHead(pHDC, tmpArrowHead.tmBeginArrowHeadStyle, X1, Y1, X1 + ax, Y1 + ay, X1 + bx, Y1 + by, L, LineColor, LineWeight)
    End Sub

    ''' <summary>
    ''' The end arrow head at (X2, Y2) of a line coming from (X1, Y1).
    ''' </summary>
    Public Sub DrawEndArrowHead(ByVal pHDC As Integer, ByVal tmpArrowHead As mArrowObject.ArrowHead, ByVal X1 As Single, ByVal Y1 As Single, _
                                ByVal X2 As Single, ByVal Y2 As Single, ByVal LineColor As Integer, ByVal LineWeight As Single, _
                                ByVal PenStyle As cPenStyle, ByVal tmpPageScale As Single)
        If tmpArrowHead.tmEndArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None Then Exit Sub
        Dim ax, ay, bx, by As Single
        GetEndArrowHead(tmpArrowHead, X1, Y1, X2, Y2, LineWeight, ax, ay, tmpPageScale, False)
        GetEndArrowHead(tmpArrowHead, X1, Y1, X2, Y2, LineWeight, bx, by, tmpPageScale, True)
        Dim L As Single = GetEndArrowHeadLength(tmpArrowHead, LineWeight, tmpPageScale)
        DrawOneHead(pHDC, tmpArrowHead.tmEndArrowHeadStyle, X2, Y2, X2 + ax, Y2 + ay, X2 + bx, Y2 + by, L, LineColor, LineWeight)
    End Sub

    Private Sub DrawOneHead(ByVal pHDC As Integer, ByVal Style As mArrowObject.EnumArrowHeadStyle, ByVal Xt As Single, ByVal Yt As Single, _
                            ByVal Xa As Single, ByVal Ya As Single, ByVal Xb As Single, ByVal Yb As Single, ByVal L As Single, _
                            ByVal LineColor As Integer, ByVal LineWeight As Single)
        Dim col As Integer = LineColor
        If col = -1 Then col = 0
        Select Case Style
            Case mArrowObject.EnumArrowHeadStyle.mm_Triangle
                Dim hPen As Integer = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, col)
                Dim hOldPen As Integer = cAPIFunctions.SelectObject(pHDC, hPen)
                Dim hBr As Integer = cAPIFunctions.CreateSolidBrush(col)
                Dim hOldBr As Integer = cAPIFunctions.SelectObject(pHDC, hBr)
                Dim pts() As Point = {New Point(CInt(Xt), CInt(Yt)), New Point(CInt(Xa), CInt(Ya)), New Point(CInt(Xb), CInt(Yb))}
                mPolygonObject.Polygon(pHDC, pts(0), 3)
                cAPIFunctions.SelectObject(pHDC, hOldBr)
                cAPIFunctions.DeleteObject(hBr)
                cAPIFunctions.SelectObject(pHDC, hOldPen)
                cAPIFunctions.DeleteObject(hPen)
            Case mArrowObject.EnumArrowHeadStyle.mm_OpenLine
                Dim hPen As Integer = SetPenStyle(cPenStyle.mm_PS_SOLID, LineWeight, col)
                Dim hOldPen As Integer = cAPIFunctions.SelectObject(pHDC, hPen)
                Dim pp As Point
                cAPIFunctions.MoveToEx(pHDC, CInt(Xa), CInt(Ya), pp)
                cAPIFunctions.LineTo(pHDC, CInt(Xt), CInt(Yt))
                cAPIFunctions.LineTo(pHDC, CInt(Xb), CInt(Yb))
                cAPIFunctions.SelectObject(pHDC, hOldPen)
                cAPIFunctions.DeleteObject(hPen)
            Case mArrowObject.EnumArrowHeadStyle.mm_Circle
                Dim r As Single = L / 2
                Dim hPen As Integer = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, col)
                Dim hOldPen As Integer = cAPIFunctions.SelectObject(pHDC, hPen)
                Dim hBr As Integer = cAPIFunctions.CreateSolidBrush(col)
                Dim hOldBr As Integer = cAPIFunctions.SelectObject(pHDC, hBr)
                cAPIFunctions.Ellipse(pHDC, CInt(Xt - r), CInt(Yt - r), CInt(Xt + r), CInt(Yt + r))
                cAPIFunctions.SelectObject(pHDC, hOldBr)
                cAPIFunctions.DeleteObject(hBr)
                cAPIFunctions.SelectObject(pHDC, hOldPen)
                cAPIFunctions.DeleteObject(hPen)
        End Select
    End Sub

    ''' <summary>
    ''' Draws an arrow (a cLine) on pHDC: the shaft in its pen and its arrow heads.
    ''' </summary>
    Public Sub DrawArrow(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal cObject As cLine, ByVal Index As Integer, ByVal ObjNum As Integer, _
                         ByVal PicNum As Integer, ByVal Target As EnumDrawMeasureTarget, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        Call DrawLineEx(pHDC, tmpPageScale, cObject, Xorg, Yorg)
    End Sub

    ''' <summary>
    ''' Draws a line or arrow (a cLine) with GDI+: the shaft in its pen and its arrow heads.
    ''' </summary>
    Public Sub GDIPlusDrawLineEx(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal cObject As cLine, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        If cObject Is Nothing Then Exit Sub
        With cObject
            Dim x1 As Single = Xorg + .PX1 * tmpPageScale, y1 As Single = Yorg + .PY1 * tmpPageScale
            Dim x2 As Single = Xorg + .PX2 * tmpPageScale, y2 As Single = Yorg + .PY2 * tmpPageScale
            Dim lw As Single = retLineWeight(.LineWeightIndex)
            Dim col As Integer = retColor(.LineColorIndex)
            If .PenStyle <> cPenStyle.mm_PS_NULL And col <> -1 Then
                Using p As Pen = CreateGDIPlusPen(.PenStyle, lw * cPublicVar.CPointToPixelX * tmpPageScale, col)
                    g.DrawLine(p, x1, y1, x2, y2)
                End Using
            End If
            GDIPlusDrawOneArrowHead(g, .BeginArrowHeadStyle, .BeginArrowHeadSize, lw, col, tmpPageScale, x2, y2, x1, y1)
            GDIPlusDrawOneArrowHead(g, .EndArrowHeadStyle, .EndArrowHeadSize, lw, col, tmpPageScale, x1, y1, x2, y2)
        End With
    End Sub

    ''' <summary>
    ''' Draws an arrow with GDI+ and, for an arrow of a measurement that shows its texts, its text
    ''' (in the measurement's font, with its background) above, below or beside the arrow.
    ''' </summary>
    Public Sub GDIPlusDrawArrow(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal cObject As cLine, ByVal Index As Integer, ByVal ObjNum As Integer, _
                                ByVal PicNum As Integer, ByVal Target As EnumDrawMeasureTarget, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        If cObject Is Nothing Then Exit Sub
        GDIPlusDrawLineEx(g, tmpPageScale, cObject, Xorg, Yorg)
        If Not cObject.FlagMeasured Then Exit Sub
        If colMeasure(Index) Is Nothing Then Exit Sub
        Dim objMeasure As cMeasure = colMeasure(Index)(cObject.MeasureObjNum.ToString)
        If objMeasure Is Nothing Then Exit Sub
        If Not objMeasure.FlagDrawMeasure Then Exit Sub
        Dim info As MeasureInfo = GetMeasureInfo(objMeasure, ObjNum)
        If info.strMeasure = String.Empty Then Exit Sub
        Dim x1 As Single = Xorg + cObject.PX1 * tmpPageScale, y1 As Single = Yorg + cObject.PY1 * tmpPageScale
        Dim x2 As Single = Xorg + cObject.PX2 * tmpPageScale, y2 As Single = Yorg + cObject.PY2 * tmpPageScale
        Dim fontName As String = mFontName.GetFontNameArray(objMeasure.RectFontName)
        Dim elxy As Single = objMeasure.RectFontSize * tmpPageScale * cPublicVar.CPointToPixelY
        If elxy < 3.5F * cPublicVar.CPointToPixelY Then elxy = 3.5F * cPublicVar.CPointToPixelY
        Dim weight As Integer = If(objMeasure.RectFontBold, cAPIFunctions.FW_BOLD, cAPIFunctions.FW_NORMAL)
        Dim ts As SizeF = GetMeasureTextSize(0, info.strMeasure, fontName, elxy, weight, EnumTargetText.MM_Album)
        Dim bt As Single = GetMeasureBT(objMeasure.BackColorIndex) * tmpPageScale
        Dim state As GraphicsState = g.Save()
        Try
            Dim rf As RectangleF
            Dim rotate As Single = 0
            Select Case objMeasure.Type
                Case mMeasureObject.EnumMeasureType.MM_Vert
                    Dim top As Single = Math.Min(y1, y2)
                    Dim py As Single = top + (Math.Abs(y2 - y1) - ts.Width) / 2
                    rf = GetMeasureRectangleF(x1, py, objMeasure, info, ts, bt)
                    ' turn the text a quarter to the left inside its box
                    g.TranslateTransform(rf.Left, rf.Bottom)
                    g.RotateTransform(-90)
                    rf = New RectangleF(0, 0, ts.Width, ts.Height)
                    rotate = -90
                Case mMeasureObject.EnumMeasureType.MM_Diagonal
                    Dim len As Single = CSng(Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2))
                    rf = GetMeasureRectangleF(x1 + (len - ts.Width) / 2, y1, objMeasure, info, ts, bt)
                    g.TranslateTransform(x1, y1)
                    g.RotateTransform(CSng(objMeasure.Angle * 180 / Math.PI))
                    rf.Offset(-x1, -y1)
                Case Else
                    Dim left As Single = Math.Min(x1, x2)
                    rf = GetMeasureRectangleF(left + (Math.Abs(x2 - x1) - ts.Width) / 2, y1, objMeasure, info, ts, bt)
            End Select
            Dim back As Integer = retColor(objMeasure.BackColorIndex)
            If back <> -1 Then
                Using br As New SolidBrush(cAlbum2.ToColor(back))
                    g.FillRectangle(br, rf)
                End Using
            End If
            Using f As New Font(fontName, elxy, If(weight >= cAPIFunctions.FW_BOLD, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
                Using br As New SolidBrush(cAlbum2.ToColor(Math.Max(0, retColor(objMeasure.RectFontColorIndex))))
                    g.DrawString(info.strMeasure, f, br, rf.Location, StringFormat.GenericTypographic)
                End Using
            End Using
        Finally
            g.Restore(state)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a guide line (補助線) across the picture on pHDC in its pen.
    ''' </summary>
    Public Sub DrawAddLine(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal objClass As cLine, _
                           Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        If objClass Is Nothing Then Exit Sub
        Dim X1, Y1, X2, Y2 As Single
        SetAddLineXY(objClass, Pict, X1, Y1, X2, Y2, Xorg, Yorg, tmpPageScale)
        Dim hPen As Integer = SetPenStyle(objClass.PenStyle, retLineWeight(objClass.LineWeightIndex), retColor(objClass.LineColorIndex))
        Dim hOld As Integer = cAPIFunctions.SelectObject(pHDC, hPen)
        Dim pp As Point
        cAPIFunctions.MoveToEx(pHDC, CInt(X1), CInt(Y1), pp)
        cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y2))
        cAPIFunctions.SelectObject(pHDC, hOld)
        cAPIFunctions.DeleteObject(hPen)
    End Sub

End Module
End Namespace
