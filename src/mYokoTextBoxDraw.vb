Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Horizontal text of the drawing objects: the horizontal text box (横テキストボックス) itself, the
''' text of the shapes that show one (rectangle, ellipse, brackets, line callout), the size of a
''' text in a given font, and the placing of the form's text editor (YokoText) over an object.
''' </summary>
Module mYokoTextBoxDraw

    ''' <summary>
    ''' Space between the frame of a text box and its text, in pixels.
    ''' </summary>
    Public Const TextBoxMargin As Integer = 3

    ''' <summary>
    ''' The font of an object's text (any object with RectFontName, RectFontBold and RectULine) at
    ''' FontSize points.
    ''' </summary>
    Public Function GetObjectFont(ByVal obj As Object, ByVal FontSize As Single) As Font
        Dim fs As FontStyle = FontStyle.Regular
        If obj.RectFontBold Then fs = fs Or FontStyle.Bold
        Try
            If obj.RectULine Then fs = fs Or FontStyle.Underline
        Catch
        End Try
        If FontSize < 1 Then FontSize = 1
        Return New Font(mFontName.GetFontNameArray(obj.RectFontName), FontSize, fs, GraphicsUnit.Point)
    End Function

    ''' <summary>
    ''' The size in pixels of the box that holds the text of obj in its font at FontSize points,
    ''' with the margins. A vertical text box (mm_TateTextBox) sets its lines as columns from right
    ''' to left.
    ''' </summary>
    Public Sub GetTextBoxSize(ByVal obj As Object, ByVal FontSize As Single, ByRef TextBoxSize As Size, ByVal ObjType As EnumObjectSelect)
        Dim s As String = CStr(obj.strText)
        If s Is Nothing OrElse s.Length = 0 Then s = " "
        Dim lines() As String = s.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
        Using f As Font = GetObjectFont(obj, FontSize)
            Using bmp As New Bitmap(1, 1)
                Using g As Graphics = Graphics.FromImage(bmp)
                    Dim lineH As Single = f.GetHeight(g)
                    If ObjType = EnumObjectSelect.mm_TateTextBox Then
                        Dim maxChars As Integer = 1
                        For Each l As String In lines
                            If l.Length > maxChars Then maxChars = l.Length
                        Next
                        Dim cell As Single = Math.Max(lineH, g.MeasureString("あ", f).Width)
                        TextBoxSize = New Size(CInt(Math.Ceiling(cell * lines.Length)) + 2 * TextBoxMargin, CInt(Math.Ceiling(cell * maxChars)) + 2 * TextBoxMargin)
                    Else
                        Dim maxW As Single = 1
                        For Each l As String In lines
                            Dim w As Single = g.MeasureString(If(l.Length = 0, " ", l), f, New PointF(0, 0), StringFormat.GenericTypographic).Width
                            If w > maxW Then maxW = w
                        Next
                        TextBoxSize = New Size(CInt(Math.Ceiling(maxW)) + 2 * TextBoxMargin, CInt(Math.Ceiling(lineH * lines.Length)) + 2 * TextBoxMargin)
                    End If
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The auto-size box of a text box at page scale tmpPageScale, in pixels.
    ''' </summary>
    Public Function GetAutoSizeTextBox(ByVal obj As Object, ByVal tmpPageScale As Single, ByVal ObjType As EnumObjectSelect) As Size
        Dim sz As Size
        Dim fs As Single = obj.RectFontSize * tmpPageScale
        If fs < 2 Then fs = 2
        GetTextBoxSize(obj, fs, sz, ObjType)
        Return sz
    End Function

    ''' <summary>
    ''' For an auto-sized shape, sets the far corner (X2, Y2) (pixels) so that its text fits:
    ''' the shape keeps its top-left corner (X1, Y1) and takes the size its text needs at this
    ''' page scale.
    ''' </summary>
    Public Sub GetReCalculatedX2Y2(ByVal obj As Object, ByVal tmpPageScale As Single, ByRef X1 As Single, ByRef Y1 As Single, _
                                   ByRef X2 As Single, ByRef Y2 As Single, ByVal ObjType As EnumObjectSelect, _
                                   ByVal Xorg As Single, ByVal Yorg As Single)
        Dim sz As Size = GetAutoSizeTextBox(obj, tmpPageScale, ObjType)
        Dim Sa As Single = retLineWeight(obj.LineWeightIndex) * cPublicVar.CPointToPixelX / 2
        If Sa < 1 Then Sa = 1
        Select Case ObjType
            Case EnumObjectSelect.mm_Ellipse
                X2 = X1 + (sz.Width + 2 * Sa) / 0.70710677F
                Y2 = Y1 + (sz.Height + 2 * Sa) / 0.70710677F
            Case EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace
                Dim H As Single = sz.Height / (1 - 2 * mBracketsObject.BracketRatio)
                X2 = X1 + sz.Width + 2 * Sa + 2 * H * mBracketsObject.BracketRatio
                Y2 = Y1 + H
            Case EnumObjectSelect.mm_LeftBracket
                Dim H As Single = sz.Height / (1 - 2 * mBracketsObject.BracketRatio)
                X2 = X1 + sz.Width
                Y2 = Y1 + H
            Case Else
                X2 = X1 + sz.Width
                Y2 = Y1 + sz.Height
        End Select
    End Sub

    ''' <summary>
    ''' Fits the selected auto-sized objects of the current page to their text (after a change of
    ''' font or text), and the editor over the object being typed in.
    ''' </summary>
    Public Sub AdjustTextBoxSize(ByVal Pict As PictureBox)
        Dim j As Integer
        Dim Index As Integer = m_GetSelectedIndex()
        If SelectedObjectClass Is Nothing Then Exit Sub
        For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            Dim obj As Object = GetSelectedObjectClass(Index, j)
            If obj Is Nothing Then Continue For
            Dim t As EnumObjectSelect = SelectedObjectClass(0, j)
            Dim sz As Size
            Select Case t
                Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon
                    If obj.AutoSize Then
                        GetTextBoxSize(obj, obj.RectFontSize, sz, t)
                        obj.pW = sz.Width
                        obj.pH = sz.Height
                    End If
                Case EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Brackets, _
                     EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
                    If obj.AutoSize And obj.FlagTextBoxShow Then
                        Dim x1 As Single = obj.PX1, y1 As Single = obj.PY1, x2 As Single = obj.PX2, y2 As Single = obj.PY2
                        GetReCalculatedX2Y2(obj, 1.0F, x1, y1, x2, y2, t, 0, 0)
                        obj.PX2 = x2
                        obj.PY2 = y2
                        If t = EnumObjectSelect.mm_Ellipse Then mEllipseObject.GetTextBoxRectFromEllipse(obj)
                        If t = EnumObjectSelect.mm_LeftBracket Then
                            GetTextBoxSize(obj, obj.RectFontSize, sz, t)
                            mLeftBracketObject.GetLeftBracketFromTextBoxRect(sz.Width, sz.Height, obj)
                        End If
                    End If
            End Select
        Next j
        Dim frm As Object = GetDrawForm()
        Try
            If frm.YokoText.Visible Then YokoTextBoxVerticalAlignment(frm.YokoText.Text, frm.YokoText, mObjectCommon.nAlignV.mm_vUp)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The bounds each editor had before YokoTextBoxVerticalAlignment shrank it, and the bounds it
    ''' gave it, so that the next call starts again from the full area.
    ''' </summary>
    Private ReadOnly AlignedBounds As New Dictionary(Of Control, Rectangle())

    ''' <summary>
    ''' Places the text of the editor TextBox1 at the top, middle or bottom of the area it covers: a
    ''' text box has no vertical alignment of its own, so the control is shrunk to the height of its
    ''' text and moved within the area.
    ''' </summary>
    Public Sub YokoTextBoxVerticalAlignment(ByVal strText As String, ByVal TextBox1 As Control, ByVal AlignV As mObjectCommon.nAlignV)
        If TextBox1 Is Nothing Then Exit Sub
        Dim orig As Rectangle = TextBox1.Bounds
        Dim saved() As Rectangle = Nothing
        If AlignedBounds.TryGetValue(TextBox1, saved) AndAlso saved(1) = TextBox1.Bounds Then orig = saved(0)
        Dim s As String = strText
        If s Is Nothing OrElse s.Length = 0 Then s = "あ"
        Dim h As Integer = TextRenderer.MeasureText(s, TextBox1.Font, New Size(Math.Max(orig.Width, 1), 0), _
                                                    TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl).Height + 4
        Dim nb As Rectangle = orig
        If h < orig.Height Then
            Select Case AlignV
                Case mObjectCommon.nAlignV.mm_vCenter
                    nb = New Rectangle(orig.Left, orig.Top + (orig.Height - h) \ 2, orig.Width, h)
                Case mObjectCommon.nAlignV.mm_vDown
                    nb = New Rectangle(orig.Left, orig.Bottom - h, orig.Width, h)
            End Select
        End If
        TextBox1.Bounds = nb
        AlignedBounds(TextBox1) = New Rectangle() {orig, nb}
    End Sub

    ''' <summary>
    ''' Draws strText of obj (font, colour, alignment) with GDI+ inside Rect (pixels), wrapping
    ''' long lines.
    ''' </summary>
    Public Sub GDIPlusDrawYokoTextInRect(ByVal g As Graphics, ByVal Rect As RectangleF, ByVal tmpPageScale As Single, ByVal obj As Object)
        Dim s As String = CStr(obj.strText)
        If s Is Nothing OrElse s.Length = 0 Then Exit Sub
        Dim fs As Single = obj.RectFontSize * tmpPageScale
        If fs < 2 Then fs = 2
        Using f As Font = GetObjectFont(obj, fs)
            Dim col As Integer = retColor(obj.RectFontColorIndex)
            If col = -1 Then col = 0
            Using br As New SolidBrush(cAlbum2.ToColor(col))
                Using sf As New StringFormat
                    Select Case CType(obj.RectAlignH, mObjectCommon.nAlignH)
                        Case mObjectCommon.nAlignH.mm_hLeft : sf.Alignment = StringAlignment.Near
                        Case mObjectCommon.nAlignH.mm_hRight : sf.Alignment = StringAlignment.Far
                        Case Else : sf.Alignment = StringAlignment.Center
                    End Select
                    Select Case CType(obj.RectAlignV, mObjectCommon.nAlignV)
                        Case mObjectCommon.nAlignV.mm_vUp : sf.LineAlignment = StringAlignment.Near
                        Case mObjectCommon.nAlignV.mm_vDown : sf.LineAlignment = StringAlignment.Far
                        Case Else : sf.LineAlignment = StringAlignment.Center
                    End Select
                    Dim r As RectangleF = Rect
                    r.Inflate(-TextBoxMargin * tmpPageScale, -TextBoxMargin * tmpPageScale)
                    If r.Width < 1 Or r.Height < 1 Then r = Rect
                    g.DrawString(s, f, br, r, sf)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The text area (pixels) of a shape whose text area ends at (X2, Y2).
    ''' </summary>
    Private Function GetTextArea(ByVal obj As Object, ByVal X2 As Single, ByVal Y2 As Single, ByVal tmpPageScale As Single, _
                                 ByVal ObjType As EnumObjectSelect, ByVal Xorg As Single, ByVal Yorg As Single) As RectangleF
        Dim X1, Y1 As Single
        Select Case ObjType
            Case EnumObjectSelect.mm_Ellipse
                Dim rf As RectangleF = mEllipseObject.GetRotatedEllipseTextBoxRect(obj)
                X1 = Xorg + rf.Left * tmpPageScale : Y1 = Yorg + rf.Top * tmpPageScale
            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon
                X1 = Xorg + obj.PL * tmpPageScale : Y1 = Yorg + obj.pt * tmpPageScale
            Case EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace
                X1 = Xorg + obj.PX1 * tmpPageScale : Y1 = Yorg + obj.PY1 * tmpPageScale
                Dim r As Single = mBracketsObject.GetR(X1, Y1, X2, Y2)
                Return RectangleF.FromLTRB(X1 + r, Y1 + r, X2 - r, Y2 - r)
            Case EnumObjectSelect.mm_LeftBracket
                X1 = Xorg + obj.PX1 * tmpPageScale : Y1 = Yorg + obj.PY1 * tmpPageScale
                Dim r As Single = mLeftBracketObject.GetLeftR(Y1, Y2)
                Return RectangleF.FromLTRB(X1, Y1 + r, X2, Y2 - r)
            Case Else
                X1 = Xorg + obj.PX1 * tmpPageScale : Y1 = Yorg + obj.PY1 * tmpPageScale
        End Select
        Return RectangleF.FromLTRB(Math.Min(X1, X2), Math.Min(Y1, Y2), Math.Max(X1, X2), Math.Max(Y1, Y2))
    End Function

    ''' <summary>
    ''' Draws the text of a shape on pHDC in its text area, which ends at (X2, Y2) (pixels): the
    ''' lines are wrapped to the area's width and placed by the object's alignment, then written
    ''' with TextOut in the object's font and colour on a transparent background.
    ''' </summary>
    Public Sub DrawYokoText(ByVal pHDC As Integer, ByVal X2 As Single, ByVal Y2 As Single, ByVal tmpPageScale As Single, ByVal obj As Object, _
                            ByVal ObjType As EnumObjectSelect, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        Dim s As String = CStr(obj.strText)
        If s Is Nothing OrElse s.Length = 0 Then Exit Sub
        Dim area As RectangleF = GetTextArea(obj, X2, Y2, tmpPageScale, ObjType, Xorg, Yorg)
        area.Inflate(-TextBoxMargin * tmpPageScale, -TextBoxMargin * tmpPageScale)
        Dim fs As Single = obj.RectFontSize * tmpPageScale
        If fs < 2 Then fs = 2
        Dim lines As New List(Of String)
        Dim lineH, lineW() As Single
        Using f As Font = GetObjectFont(obj, fs)
            Using bmp As New Bitmap(1, 1)
                Using g As Graphics = Graphics.FromImage(bmp)
                    lineH = f.GetHeight(g)
                    For Each para As String In s.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
                        Dim cur As String = ""
                        For Each ch As Char In para
                            Dim t As String = cur & ch
                            If cur.Length > 0 AndAlso g.MeasureString(t, f, New PointF(0, 0), StringFormat.GenericTypographic).Width > area.Width Then
                                lines.Add(cur)
                                cur = ch
                            Else
                                cur = t
                            End If
                        Next
                        lines.Add(cur)
                    Next
                    ReDim lineW(lines.Count - 1)
                    For i As Integer = 0 To lines.Count - 1
                        lineW(i) = g.MeasureString(If(lines(i).Length = 0, " ", lines(i)), f, New PointF(0, 0), StringFormat.GenericTypographic).Width
                    Next i
                End Using
            End Using
        End Using
        Dim total As Single = lineH * lines.Count
        Dim y As Single
        Select Case CType(obj.RectAlignV, mObjectCommon.nAlignV)
            Case mObjectCommon.nAlignV.mm_vUp : y = area.Top
            Case mObjectCommon.nAlignV.mm_vDown : y = area.Bottom - total
            Case Else : y = area.Top + (area.Height - total) / 2
        End Select
        Dim weight As Integer = If(obj.RectFontBold, cAPIFunctions.FW_BOLD, cAPIFunctions.FW_NORMAL)
        Dim uline As Integer = 0
        Try
            If obj.RectULine Then uline = 1
        Catch
        End Try
        Dim hFont As Integer = cAPIFunctions.CreateFont(-CInt(fs * cPublicVar.CPointToPixelY), 0, 0, 0, weight, 0, uline, 0, 128, 0, 0, 0, 0, mFontName.GetFontNameArray(obj.RectFontName))
        Dim hOldFont As Integer = cAPIFunctions.SelectObject(pHDC, hFont)
        Dim col As Integer = retColor(obj.RectFontColorIndex)
        If col = -1 Then col = 0
        cAPIFunctions.SetTextColor(pHDC, col)
        cAPIFunctions.SetBkMode(pHDC, cAPIFunctions.TRANSPARENT)
        For i As Integer = 0 To lines.Count - 1
            Dim x As Single
            Select Case CType(obj.RectAlignH, mObjectCommon.nAlignH)
                Case mObjectCommon.nAlignH.mm_hLeft : x = area.Left
                Case mObjectCommon.nAlignH.mm_hRight : x = area.Right - lineW(i)
                Case Else : x = area.Left + (area.Width - lineW(i)) / 2
            End Select
            If lines(i).Length > 0 Then cPictureShow.TextOut(pHDC, CInt(x), CInt(y + i * lineH), lines(i), cAlbum1.GetLenB(lines(i)))
        Next i
        cAPIFunctions.SelectObject(pHDC, hOldFont)
        cAPIFunctions.DeleteObject(hFont)
    End Sub

    ''' <summary>
    ''' Draws a horizontal text box with GDI+: background, frame in its pen, and text. An auto-sized
    ''' box takes the size of its text.
    ''' </summary>
    Public Sub GDIPlusDrawYokoText(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal cObject As cTextBox, _
                                   Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        With cObject
            Dim x As Single = Xorg + .PL * tmpPageScale, y As Single = Yorg + .pt * tmpPageScale
            Dim w As Single = .pW * tmpPageScale, h As Single = .pH * tmpPageScale
            If .AutoSize Then
                Dim sz As Size = GetAutoSizeTextBox(cObject, tmpPageScale, EnumObjectSelect.mm_YokoTextBox)
                w = sz.Width : h = sz.Height
            End If
            Dim rf As New RectangleF(x, y, w, h)
            GDIPlusDrawBox(g, rf, tmpPageScale, .BackColorIndex, .LineColorIndex, .LineWeightIndex, .PenStyle, .FlagAlphaBlend, .AlphaBlendPercent)
            GDIPlusDrawYokoTextInRect(g, rf, tmpPageScale, cObject)
        End With
    End Sub

    ''' <summary>
    ''' Fills and frames rectangle rf with GDI+ (no fill for background -1, no frame for the null
    ''' pen); AlphaBlendPercent is the transparency of the fill.
    ''' </summary>
    Public Sub GDIPlusDrawBox(ByVal g As Graphics, ByVal rf As RectangleF, ByVal tmpPageScale As Single, ByVal BackColorIndex As Integer, _
                              ByVal LineColorIndex As Integer, ByVal LineWeightIndex As Integer, ByVal PenStyle As cPenStyle, _
                              ByVal FlagAlphaBlend As Boolean, ByVal AlphaBlendPercent As Single)
        Dim back As Integer = retColor(BackColorIndex)
        If back <> -1 Then
            Dim c As Color = cAlbum2.ToColor(back)
            If FlagAlphaBlend Then c = Color.FromArgb(CInt(255 * (100 - AlphaBlendPercent) / 100), c)
            Using br As New SolidBrush(c)
                g.FillRectangle(br, rf)
            End Using
        End If
        If PenStyle <> cPenStyle.mm_PS_NULL And retColor(LineColorIndex) <> -1 Then
            Using p As Pen = mPolygonObject.CreateGDIPlusPen(PenStyle, retLineWeight(LineWeightIndex) * cPublicVar.CPointToPixelX * tmpPageScale, retColor(LineColorIndex))
                g.DrawRectangle(p, rf.X, rf.Y, rf.Width, rf.Height)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws horizontal text box cObject (object number ObjNum of its page): a selected box in
    ''' input mode gets the form's editor (YokoText) laid over it; any other box is drawn with
    ''' GDI+. Mirrors SetTateTextBox.
    ''' </summary>
    Public Sub SetYokoTextBox(ByVal Pict As PictureBox, ByVal g As Graphics, ByVal cObject As cTextBox, ByVal Index As Integer, _
                              ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjNum As Integer)
        Dim DrawForm As Object = GetDrawForm()
        On Error Resume Next
        Dim PageScale As Single = GetPageScaleExtend(Pict)
        If cObject.FlagGrouped And SelectedObjectClassIncludeNum(EnumObjectSelect.mm_YokoTextBox, ObjNum) Then
            TextBoxSelectedMode = SelectedMode.mm_Move
            GDIPlusDrawYokoText(g, PageScale, cObject, Xorg, Yorg)
            Exit Sub
        End If
        Dim x1 As Single = Xorg + cObject.PL * PageScale
        Dim y1 As Single = Yorg + cObject.pt * PageScale
        Dim w As Single = cObject.pW * PageScale
        Dim h As Single = cObject.pH * PageScale
        Dim tmpFontSize As Single = cObject.RectFontSize * PageScale
        If tmpFontSize < 2 Then tmpFontSize = 2
        If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_YokoTextBox, Index) Then
            If TextBoxSelectedMode = SelectedMode.mm_Input Then
                If cObject.AutoSize Then
                    Dim sz As Size
                    GetTextBoxSize(cObject, tmpFontSize, sz, EnumObjectSelect.mm_YokoTextBox)
                    w = sz.Width : h = sz.Height
                    cObject.pW = sz.Width / PageScale
                    cObject.pH = sz.Height / PageScale
                End If
                Dim lngBackColor As Integer = retColor(cObject.BackColorIndex)
                With DrawForm.YokoText
                    DrawForm.FlagText = True
                    Dim fsty As FontStyle = FontStyle.Regular
                    If cObject.RectFontBold Then fsty = fsty Or FontStyle.Bold
                    If cObject.RectULine Then fsty = fsty Or FontStyle.Underline
                    Dim tmpOldFont As Font = .Font
                    .Font = New Font(mFontName.GetFontNameArray(cObject.RectFontName), tmpFontSize, fsty)
                    If tmpOldFont IsNot .Font AndAlso .Parent IsNot Nothing AndAlso tmpOldFont IsNot .Parent.Font Then tmpOldFont.Dispose()
                    .Left = DrawForm.YokoTextParentLeft + x1
                    .Top = DrawForm.YokoTextParentTop + y1
                    .Width = w
                    .Height = h
                    .ForeColor = cAlbum2.ToColor(retColor(cObject.RectFontColorIndex))
                    .TextAlign = cObject.RectAlignH
                    .Text = cObject.strText
                    If lngBackColor <> -1 Then
                        .BackColor = cAlbum2.ToColor(lngBackColor)
                    ElseIf DrawForm.Name = "CommentInfo" Or DrawForm.Name = "frmThumbNailPicEdit" Then
                        If cObject.RectFontColorIndex <> 39 Then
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
                    YokoTextBoxVerticalAlignment(cObject.strText, DrawForm.YokoText, cObject.RectAlignV)
                    If TextBoxSelectedMode = SelectedMode.mm_Input And cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 Then
                        If .Visible Then .Focus()
                    End If
                    DrawForm.FlagText = False
                End With
            Else
                DrawForm.YokoText.Visible = False
                GDIPlusDrawYokoText(g, PageScale, cObject, Xorg, Yorg)
            End If
        Else
            GDIPlusDrawYokoText(g, PageScale, cObject, Xorg, Yorg)
        End If
    End Sub

End Module
End Namespace
