' Draws vertical (top-to-bottom, right-to-left) text boxes, either on screen through a PictureBox
' or on a raw GDI device context. SetTateTextBox is the screen path: a selected box in input mode
' is edited through the form's YokoText overlay control, and every other case is painted by
' GDIPlusDrawTateText. DrawTateText is the device-context path: it paints the frame and
' background, then hands the unscaled object rectangle to DrawTateCharacter. DrawTateCharacter
' measures one full-width cell, uses GetMaxRow and GetMaxCol to size the text grid, places the
' first column, and calls one of two per-character writers. All of these share one wrapping rule:
' a column holds at most RR cells, where RR is the safe height divided by the cell height, and a
' line feed starts a new column.
Option Strict Off
Option Explicit On

Imports System
Imports FreePhotomasterPro.NET.MObjectCommon
Imports FreePhotomasterPro.NET.MObjectDraw

Imports System.Drawing
Imports System.Windows.Forms
Namespace FreePhotomasterPro.NET
Module mTateTextBoxDraw
    ''' <summary>
    ''' Padding in pixels applied inside the text rectangle when columns and rows are placed in
    ''' DrawTateCharacter and the per-character writers; it is not assigned in this module.
    ''' </summary>
    Public textRimMargin As Single

    '''*** TateTextBox draw ***
    Public Sub SetTateTextBox(ByVal Pict As PictureBox, ByVal g As Graphics, ByVal cObject As cTextBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjNum As Integer)

        Dim DrawForm = GetDrawForm()

        On Error Resume Next

        Dim lngRectFontColor As Integer
        Dim SafeSize As System.Drawing.Size
        Dim FontStyle As FontStyle
        Dim lngBackColor As Integer

        Dim PageScale As Single
        Dim x1 As Single
        Dim y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim tmpFontSize As Single

        PageScale = GetPageScaleExtend(Pict)


        With cObject
            x1 = Xorg + .PL * PageScale
            y1 = Yorg + .pt * PageScale
            X2 = .pW * PageScale
            Y2 = .pH * PageScale
            lngRectFontColor = .RectFontColorIndex
            lngBackColor = retColor(.BackColorIndex)
            ' A grouped object whose ObjNum is in the TateTextBox selection is never edited in
            ' place: the mode is forced to move, the box is painted with GDI+, and the overlay
            ' setup below is skipped.
            If .FlagGrouped And SelectedObjectClassIncludeNum(EnumObjectSelect.mm_TateTextBox, ObjNum) Then
                TextBoxSelectedMode = SelectedMode.mm_Move
                GDIPLusmTateTextBoxDraw.GDIPlusDrawTateText(g, PageScale, cObject, Xorg, Yorg)
                Exit Sub
            End If
        End With

        ' The on-screen font size is scaled with the page and floored at 2, so text stays
        ' measurable at small zooms. For example, RectFontSize 10 at PageScale 0.15 gives 1.5,
        ' which is raised to 2.
        tmpFontSize = cObject.RectFontSize * PageScale
        If tmpFontSize < 2 Then tmpFontSize = 2

        'Drawオブジェクト選択時
        If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_TateTextBox, Index) Then
            'Drawオブジェクト選択処理
            If TextBoxSelectedMode = SelectedMode.mm_Input Then
                ' Auto-size recomputes the box from the text at the scaled font size. The result
                ' is in screen units, so it is divided by PageScale before being written back into
                ' pW/pH; that keeps the stored size in page units.
                If cObject.AutoSize Then
                    '2014 05/30　追加***
                    'SafeSizeは縦書きの場合用紙内の縦のセル数と列数となる。
                    GetTextBoxSize(cObject, tmpFontSize, SafeSize, EnumObjectSelect.mm_YokoTextBox)
                    X2 = SafeSize.Width
                    Y2 = SafeSize.Height
                    cObject.pW = SafeSize.Width / PageScale
                    cObject.pH = SafeSize.Height / PageScale
                End If
                ' FlagText is raised while the overlay is being reconfigured and lowered after
                ' focus is handled. Code elsewhere can test it to tell these programmatic changes
                ' apart from user edits.
                With DrawForm.YokoText
                    '**** ver 2.4.0 　デッドロック対応****
                    DrawForm.FlagText = True
                    '----------------------------------------------------
                    If cObject.RectFontBold Then FontStyle = FontStyle Or FontStyle.Bold
                    If cObject.RectULine Then FontStyle = FontStyle Or FontStyle.Underline
                    Dim tmpOldFont As System.Drawing.Font = .Font
                    .Font = New System.Drawing.Font(getFontNameArray(cObject.RectFontName), tmpFontSize, FontStyle)
                    ' The replaced font is disposed only if it is not the new font and not the
                    ' parent's font, because a control that inherits its parent's font shares that
                    ' object.
                    If tmpOldFont IsNot .Font AndAlso .Parent IsNot Nothing AndAlso tmpOldFont IsNot .Parent.Font Then tmpOldFont.Dispose()
                    ' The overlay is positioned in the parent's coordinates, so the form's stored
                    ' parent offsets are added to the scaled object origin.
                    .Left = DrawForm.YokoTextParentLeft + x1
                    .Top = DrawForm.YokoTextParentTop + y1
                    .Width = X2
                    .Height = Y2
                    .ForeColor = cAlbum2.ToColor(retColor(cObject.RectFontColorIndex))
                    .TextAlign = cObject.RectAlignH
                    .Text = cObject.strText
                    ' A back color of -1 means no fill, but the edit control still needs one. On
                    ' the two named forms it falls back to white, or to green when the font color
                    ' index is 39. Every other form gets green.
                    If Not lngBackColor = -1 Then
                        .BackColor = cAlbum2.ToColor(lngBackColor)
                    ElseIf DrawForm.Name = "CommentInfo" Or DrawForm.Name = "frmThumbNailPicEdit" Then
                        If Not lngRectFontColor = 39 Then '白
                            .BackColor = Color.White
                        Else
                            .BackColor = Color.Green
                        End If
                    Else
                        .BackColor = Color.Green '最後はグリーン
                    End If
                    .BringToFront()
                    .Visible = True
                    .Refresh()
                    YokoTextBoxVerticalAlignment(cObject.strText, DrawForm.YokoText, cObject.RectAlignV)
                    ' Focus is taken only while in input mode, with exactly one selected entry,
                    ' and when that entry is this box. This keeps a multi-selection redraw from
                    ' stealing focus.
                    If TextBoxSelectedMode = SelectedMode.mm_Input And cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 And SelectedObjectClassIncludeNum(EnumObjectSelect.mm_TateTextBox, Index) Then
                        If .Visible Then .Focus()
                    End If
                    '2014 05/21用　追加
                    DrawForm.FlagText = False
                End With
            Else
                ' Selected but not in input mode: the overlay is hidden so it does not cover the
                ' GDI+ rendering of the same box.
                DrawForm.YokoText.Visible = False
                GDIPLusmTateTextBoxDraw.GDIPlusDrawTateText(g, PageScale, cObject, Xorg, Yorg)
            End If
        Else
            GDIPLusmTateTextBoxDraw.GDIPlusDrawTateText(g, PageScale, cObject, Xorg, Yorg)
        End If

    End Sub

    Public Sub DrawTateText(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal cObject As cTextBox, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)

        On Error Resume Next

        Dim SafeSize As System.Drawing.Size

        Dim lngRectFontColor As Integer

        Dim code30 As Integer

        Dim rc As cAPIFunctions.RECTEx
        Dim rc2 As cAPIFunctions.RECTEx

        Dim anx As Single
        Dim any As Single

        Dim strText As String
        Dim strRectFontName As String
        Dim RectFontSize As Integer
        Dim FontSize As Integer

        Dim LineWeight As Single
        Dim LineColor As Integer
        Dim penStyle As cPenStyle
        Dim lngBackColor As Integer
        Dim FontWeight As Integer

        Dim x1 As Single
        Dim y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim tmpFontSize As Single

        With cObject
            x1 = Xorg + .PL * tmpPageScale
            y1 = Yorg + .pt * tmpPageScale
            X2 = .pW * tmpPageScale
            Y2 = .pH * tmpPageScale

            strText = cObject.strText
            strRectFontName = getFontNameArray(.RectFontName)
            RectFontSize = .RectFontSize
            lngRectFontColor = retColor(.RectFontColorIndex)
            LineWeight = retLineWeight(.LineWeightIndex)
            LineColor = retColor(.LineColorIndex)
            penStyle = .PenStyle
            lngBackColor = retColor(.BackColorIndex)
            If .RectFontBold Then
                FontWeight = FW_BOLD
            Else
                FontWeight = FW_NORMAL
            End If
        End With

        If cObject.AutoSize Then
            tmpFontSize = cObject.RectFontSize * tmpPageScale
            If tmpFontSize < 2 Then tmpFontSize = 2
            '2014 05/30　追加***
            'SafeSizeは縦書きの場合用紙内の縦のセル数と列数となる。
            GetTextBoxSize(cObject, tmpFontSize, SafeSize, EnumObjectSelect.mm_TateTextBox)
            X2 = SafeSize.Width
            Y2 = SafeSize.Height
        End If

        ' The font height for the device context is converted from points to pixels, and the floor
        ' of 2 is applied after conversion. The floor is therefore 2 points' worth of pixels, not
        ' 2 pixels.
        tmpFontSize = RectFontSize * tmpPageScale * cPublicVar.CPointToPixelY
        If tmpFontSize < 2 * cPublicVar.CPointToPixelY Then tmpFontSize = 2 * cPublicVar.CPointToPixelY

        ' The "@" prefix selects the vertical-writing form of the face, and the 2700 escapement
        ' and orientation (tenths of a degree) rotate it. This font is used only to measure the
        ' reference character and is deleted right away.
        code30 = cAPIFunctions.CreateFont(tmpFontSize, 0, 2700, 2700, FontWeight, 0, 0, 0, 128, 0, 0, 0, 0, "@" & strRectFontName)
        FontSize = cAPIFunctions.SelectObject(pHDC, code30)

        Dim TextLen As Integer
        TextLen = cAlbum1.GetLenB("あ")
        Dim ret = cAPIFunctions.GetTextExtentPoint32(pHDC, "あ", TextLen, SafeSize)

        cAPIFunctions.SelectObject(pHDC, FontSize)
        cAPIFunctions.DeleteObject(code30)
        ' rc2 is the object area the text is laid out in. rc is a copy that is widened for the
        ' border, so the pen's stroke sits outside the text area.
        cAPIFunctions.SetRect(rc2, x1, y1, x1 + X2, y1 + Y2) 'オブジェクト描画領域
        cAPIFunctions.CopyRect(rc, rc2)
        anx = (LineWeight * cPublicVar.CPointToPixelX) / 2
        any = (LineWeight * cPublicVar.CPointToPixelY) / 2
        If anx < 1 Then anx = 1
        If any < 1 Then any = 1
        cAPIFunctions.InflateRect(rc, anx, any)

        Dim hPen As Integer
        Dim OldPen As Integer
        hPen = mObjectCommon.SetPenStyle(penStyle, LineWeight, LineColor)
        OldPen = cAPIFunctions.SelectObject(pHDC, hPen)

        Dim hBrush As Integer
        Dim OldBrush As Integer
        Dim LBrush As LOGBRUSH
        ' With no background color the brush is hollow, so RectangleEx draws only the outline and
        ' leaves what is underneath visible.
        If lngBackColor = -1 Then
            LBrush.lbStyle = BS_NULL
            LBrush.lbColor = 0
            LBrush.lbHatch = 0
        Else
            LBrush.lbStyle = BS_SOLID
            LBrush.lbColor = lngBackColor
            LBrush.lbHatch = 0
        End If
        hBrush = CreateBrushIndirect(LBrush)
        OldBrush = cAPIFunctions.SelectObject(pHDC, hBrush)

        cAPIFunctions.RectangleEx(pHDC, rc.intLeft, rc.intTop, rc.intRight, rc.intBottom)
        ' Selections are undone before their objects are deleted, so no GDI object is deleted
        ' while it is still selected into the device context.
        Call cAPIFunctions.SelectObject(pHDC, OldBrush)
        Call cAPIFunctions.DeleteObject(hBrush)
        Call cAPIFunctions.SelectObject(pHDC, OldPen)
        Call cAPIFunctions.DeleteObject(hPen)

        ' The uninflated rc2 is passed, so text is laid out and clipped inside the border rather
        ' than under it. The weight value is passed in the FlagFontBold slot, which feeds the
        ' weight argument of CreateFont.
        DrawTateCharacter(pHDC, strText, lngRectFontColor, strRectFontName, FontWeight, _
                          tmpFontSize, cObject.RectAlignH, cObject.RectAlignV, rc2)
    End Sub

    Public Sub DrawTateCharacter(ByVal pHDC As Integer, ByVal lpString As String, _
            ByVal emFontColor As Integer, ByVal emFontName As String, ByVal FlagFontBold As Integer, _
            ByVal tmpFontSize As Single, _
            ByVal RectAlignH As mObjectCommon.nAlignH, ByVal RectAlignV As mObjectCommon.nAlignV, _
            ByVal lpRect As cAPIFunctions.RECTEx)
        '*******************************************
        '** テキストを縦に描画する
        ' lpString　：　表示文字列
        ' lpRect :  表示座標 画面座標を指定する。
        '******************************************

        Dim TextLen As Integer

        Dim CL As Integer         '列数
        Dim RW As Integer         '行数
        Dim MaxRow As Integer      '最大行数
        Dim MaxCol As Integer
        Dim X1 As Integer
        Dim Y1 As Integer
        Dim code30 As Integer
        Dim FontSize As Integer
        Dim hRgn As Integer
        Dim lpSize As System.Drawing.Size
        'ページ設定使用
        cAPIFunctions.SetTextColor(pHDC, emFontColor)
        ' Transparent background mode lets characters overlay the filled rectangle, and MM_TEXT
        ' makes the measured cell sizes and the rectangle both plain pixels.
        cAPIFunctions.SetBkMode(pHDC, TRANSPARENT)

        cAPIFunctions.SetMapMode(pHDC, MM_TEXT)

        ' Unlike the measuring font in DrawTateText, this font is upright with no "@" prefix;
        ' vertical layout comes from placing each character in its own cell.
        code30 = cAPIFunctions.CreateFont( _
        CInt(tmpFontSize), 0, 0, 0, FlagFontBold, 0, 0, 0, 128, 0, 0, 0, 0, emFontName)

        FontSize = cAPIFunctions.SelectObject(pHDC, code30)

        TextLen = cAlbum1.GetLenB("あ")
        Dim ret As Integer
        ' The extent of one full-width character defines the grid. Its width is the column pitch
        ' and its height is the row pitch. ret is still zero here, so the measurement always runs.
        If ret = 0 Then Call cAPIFunctions.GetTextExtentPoint32(pHDC, "あ", TextLen, lpSize)

        ' CL and RW are how many whole columns and rows fit in the safe area; they decide between
        ' fitted placement and edge-anchored placement below.
        CL = CInt(Int(GetSafeWidth(lpRect) / lpSize.Width))
        RW = CInt(Int(GetSafeHeight(lpRect) / lpSize.Height))

        MaxRow = GetMaxRow(lpString, lpSize.Height, lpRect)
        MaxCol = GetMaxCol(lpString, lpSize.Height, lpRect)

        ' The clip region keeps overflowing columns and rows, which can reach MaxCol+1 columns,
        ' from painting outside the box.
        hRgn = cAPIFunctions.CreateRectRgn(lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom)
        cAPIFunctions.SelectClipRgn(pHDC, hRgn)
        ' X1 is the x of the first column, and later columns step left by the cell width. For left
        ' alignment with left=0, width 20, MaxCol 3 and margin 0, X1=40, so the columns land at
        ' 40, 20 and 0. When the text has more columns than fit, X1 is anchored at the right edge
        ' so the start of the text stays visible.
        Select Case RectAlignH
            Case nAlignH.mm_hLeft
                If MaxCol <= CL Then
                    X1 = lpRect.intLeft + MaxCol * lpSize.Width - lpSize.Width + mTateTextBoxDraw.textRimMargin
                Else
                    X1 = lpRect.intRight - lpSize.Width - mTateTextBoxDraw.textRimMargin
                End If
            Case nAlignH.mm_hRight
                X1 = lpRect.intRight - lpSize.Width - mTateTextBoxDraw.textRimMargin
            Case nAlignH.mm_Center
                If MaxCol <= CL Then
                    ' Centered block. For left 0, right 100, MaxCol 3 and width 20: (100+60)/2-20
                    ' = 60, so the columns span 20..80.
                    X1 = lpRect.intLeft + (lpRect.intRight - lpRect.intLeft + MaxCol * lpSize.Width) / 2 - lpSize.Width
                Else
                    X1 = lpRect.intRight - lpSize.Width - mTateTextBoxDraw.textRimMargin
                End If
        End Select
        Select Case RectAlignV
            Case nAlignV.mm_vUp
                Y1 = lpRect.intTop + mTateTextBoxDraw.textRimMargin
                Call TateTextOutByCharacter(pHDC, lpString, X1, Y1, MaxRow, MaxCol, lpRect, lpSize)
            Case nAlignV.mm_vDown
                ' Bottom alignment lowers one shared Y1 so the longest column ends at the bottom.
                ' Shorter columns start at the same Y1 and so keep a common top. If the text is
                ' taller than RW rows, it falls back to the top.
                If MaxRow <= RW Then
                    Y1 = lpRect.intBottom - MaxRow * lpSize.Height - mTateTextBoxDraw.textRimMargin
                Else
                    Y1 = lpRect.intTop + mTateTextBoxDraw.textRimMargin
                End If
                Call TateTextOutByCharacter(pHDC, lpString, X1, Y1, MaxRow, MaxCol, lpRect, lpSize)
            Case nAlignV.mm_vCenter
                ' Vertical centering is done per column, because each column's height differs; Y1
                ' is computed inside that routine.
                Call TateTextOutCenterAlignVByCharacter(pHDC, lpString, X1, MaxCol, lpRect, lpSize)
        End Select
        ' The clip is removed before the region is deleted, and the original font is reselected
        ' before the created font is deleted.
        Call cAPIFunctions.SelectClipRgn(pHDC, 0)
        Call cAPIFunctions.DeleteObject(hRgn)
        Call cAPIFunctions.SelectObject(pHDC, FontSize)
        Call cAPIFunctions.DeleteObject(code30)
    End Sub

    ''' <summary>
    ''' Returns how many characters, at most RR, the column starting at 1-based position k holds,
    ''' and advances k to the start of the next column. Example with "ab" CR LF "cd" and RR=5: the
    ''' first call returns 2 with k=5, and the second returns 2 with k=7, past the end. An empty
    ''' line returns 0.
    ''' </summary>
    Public Function GetRowKosu(ByVal strText As String, ByRef k As Integer, ByVal RR As Integer) As Integer
        Dim i As Integer '文字数を数える
        Dim tmpCL As Integer '列数
        Dim tmpStr As String

        tmpCL = 0
        For i = k To strText.Length
            tmpStr = Mid(strText, i, 1)
            If tmpStr = vbCr Then
                '**** 改行があったら *********
                GetRowKosu = tmpCL
                ' Skips both the CR and the LF that is assumed to follow it, so the next column
                ' starts at the character after the line break.
                k = i + 2
                Exit Function
            End If
            '*************マルチバイト文字数の数えなおし*****
            If tmpCL <= RR - 1 Then
                tmpCL = tmpCL + 1
            Else
                GetRowKosu = tmpCL
                ' The column is full; k stays on the character that did not fit, so it opens the
                ' next column.
                k = i
                Exit Function
            End If
        Next
        ' After the loop i is one past the last index examined, so at the end of the text k ends
        ' up past the string's length and the caller's loop ends.
        k = i
        GetRowKosu = tmpCL
    End Function

    Private Sub TateTextOutCenterAlignVByCharacter(ByVal pHDC As Integer, ByVal strText As String, ByVal X1 As Integer, ByVal MaxCol As Integer, ByVal lpRect As cAPIFunctions.RECTEx, ByVal lpSize As System.Drawing.Size) '**** ver 1.10 テキスト埋め込み修正 ( X, Y ) *****
        'GetMaxRowKosuの実装が関数になっていないため、一行に最大何文字いれることができるかをRRに求めます。

        Dim TextLen As Integer
        Dim CC As Integer       '列数(行頭はゼロとする）
        Dim i As Integer        'カウンタ
        Dim tmpCL As Integer         '列数
        Dim tmpRC As Integer
        Dim RR As Integer

        ' RR uses the same safe-height rule as GetMaxCol, so this routine wraps columns exactly
        ' where the column count was computed.
        RR = CInt(Int(GetSafeHeight(lpRect) / lpSize.Height))

        CC = 0
        i = 1
        Do
            tmpRC = i
            tmpCL = GetRowKosu(strText, i, RR)
            If tmpCL <> 0 Then
                Dim tmpStr As String
                Dim Y1 As Integer
                ' A column that fits is centered within the safe height; one taller than the box
                ' starts at the top margin. For a safe height of 100, 3 rows and a pitch of 20, Y1
                ' = top + 20.
                If GetSafeHeight(lpRect) - tmpCL * lpSize.Height > 0 Then
                    Y1 = CInt(lpRect.intTop + (GetSafeHeight(lpRect) - tmpCL * lpSize.Height) / 2)
                Else
                    Y1 = CInt(lpRect.intTop + mTateTextBoxDraw.textRimMargin)
                End If
                Dim k As Integer
                For k = 0 To tmpCL - 1
                    ' tmpRC is the 1-based start of this column, so tmpRC + k - 1 is the 0-based
                    ' index of its k-th character.
                    tmpStr = (strText.Substring((tmpRC + k - 1), 1))
                    TextLen = cAlbum1.GetLenB(tmpStr)

                    If IsMultiByte(tmpStr) Then
                        cPictureShow.TextOut(pHDC, X1 - CC * lpSize.Width, Y1 + k * lpSize.Height, tmpStr, TextLen)
                    Else
                        ' Characters that IsMultiByte reports as single-byte are nudged right by a
                        ' quarter of the cell height, which moves them toward the middle of the
                        ' full-width column.
                        cPictureShow.TextOut(pHDC, X1 - CC * lpSize.Width + lpSize.Height / 4, Y1 + k * lpSize.Height, tmpStr, TextLen)
                    End If
                Next
                CC = CC + 1
            Else
                CC = CC + 1
            End If
            ' Stops once two columns past MaxCol are reached. This also bounds the loop when RR is
            ' 0 or less: GetRowKosu then returns 0 without advancing i.
            If CC >= MaxCol + 2 Then Exit Sub
        Loop While i <= strText.Length
    End Sub

    ''' <summary>
    ''' Reports true when GetLenB's count differs from the character count. A string whose every
    ''' character counts as one byte returns false, and so does an empty string.
    ''' </summary>
    Public Function IsMultiByte(strValue As String) As Boolean
        '文字列のバイト数と文字数が異なっていればマルチバイト文字が含まれていることになる。
        Dim CL As Integer
        Dim RC As Integer
        CL = strValue.Length '認識してる文字数
        RC = cAlbum1.GetLenB(strValue) 'バイト数
        If CL <> RC Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Writes one character per cell, top to bottom, moving one column left on a line feed or when
    ''' a column reaches RR characters. CR is ignored, so CRLF breaks once. Example with RR=3 and
    ''' "abcde": a, b and c fill column 0, then d and e start column 1.
    ''' </summary>
    Private Sub TateTextOutByCharacter(ByVal pHDC As Integer, ByVal strText As String, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal MaxRow As Integer, ByVal MaxCol As Integer, ByVal lpRect As cAPIFunctions.RECTEx, ByVal lpSize As System.Drawing.Size)

        Dim TextLen As Integer
        Dim CC As Integer       '列数
        Dim i As Integer        'カウンタ
        Dim tmpCL As Integer         '列数

        Dim RR As Integer

        RR = CInt(Int(GetSafeHeight(lpRect) / lpSize.Height))

        CC = 0
        tmpCL = 0
        For i = 1 To strText.Length
            Dim str As String = strText.Substring(i - 1, 1)
            TextLen = cAlbum1.GetLenB(str)
            If str = vbLf Then
                CC += 1
                tmpCL = 0
            ElseIf str <> vbCr Then
                '*************マルチバイト文字数の数えなおし*****
                If tmpCL <= RR - 1 Then
                    cPictureShow.TextOut(pHDC, X1 - CC * lpSize.Width, Y1 + tmpCL * lpSize.Height, str, TextLen)
                    tmpCL = tmpCL + 1
                Else
                    ' Wrapping resets the row to 0, so the overflowing character is drawn at the
                    ' top of the new column instead of being dropped.
                    CC = CC + 1
                    tmpCL = 0
                    cPictureShow.TextOut(pHDC, X1 - CC * lpSize.Width, Y1 + tmpCL * lpSize.Height, str, TextLen)
                    tmpCL = tmpCL + 1
                End If
            End If

            ' MaxCol+2 columns is the drawing limit, which is enough to cover any partial column
            ' beyond the clip.
            If CC >= MaxCol + 2 Then Exit Sub
        Next
    End Sub

    ''' <summary>
    ''' Returns the length in cells of the longest column under the same wrap rule, capped at RR. It
    ''' is used only for bottom alignment.
    ''' </summary>
    Private Function GetMaxRow(ByVal strText As String, ByVal cy As Integer, ByVal lpRect As cAPIFunctions.RECTEx) As Integer

        Dim i As Integer
        Dim tmpCL As Integer
        Dim indx As Integer
        Dim RR As Integer

        RR = CInt(Int(GetSafeHeight(lpRect) / cy))
        tmpCL = 0 '行内の文字数をカウント
        ' The first-line estimate uses the 0-based CRLF index, which equals the number of
        ' characters before the break. The loop below then takes the maximum over every column
        ' anyway.
        indx = strText.IndexOf(vbCrLf) '改行コードは、2文字で改行

        '*************改行があったら最大行数を求める
        If indx = -1 Then
            '--------- 改行がない場合あったら始点から何行取れるかを計算する -------
            If strText.Length <= RR Then
                GetMaxRow = strText.Length
            Else
                GetMaxRow = RR
            End If
        Else
            If indx + 1 <= RR Then
                GetMaxRow = indx
            Else
                GetMaxRow = RR
            End If
        End If
        For i = 1 To strText.Length
            Dim str As String = strText.Substring(i - 1, 1)

            If str = vbLf Then
                If GetMaxRow < tmpCL Then GetMaxRow = tmpCL
                tmpCL = 0
            ElseIf str = vbCr Then
                Continue For
            Else
                '--------------文字が何文字か数える-----------
                If tmpCL <= RR - 1 Then
                    tmpCL = tmpCL + 1
                Else
                    ' A wrapped character begins the next column, so its count restarts at 1, not
                    ' 0. Example with "abcd" CRLF "ef" and RR=3: counts run 1,2,3 then 1, then
                    ' 1,2, giving 3.
                    tmpCL = 1
                End If
                If GetMaxRow < tmpCL Then GetMaxRow = tmpCL
            End If
        Next

    End Function

    ''' <summary>
    ''' Counts columns as 1 plus one per line feed and one per wrap. With "abcd" CRLF "ef" and RR=3
    ''' this gives 3, matching where TateTextOutByCharacter places them.
    ''' </summary>
    Private Function GetMaxCol(ByVal strText As String, ByVal cy As Integer, lpRect As cAPIFunctions.RECTEx) As Integer

        Dim i As Integer
        Dim tmpCL As Integer
        Dim RR As Integer
        RR = CInt(Int(GetSafeHeight(lpRect) / cy)) '列行数の得手
        GetMaxCol = 1
        For i = 1 To strText.Length
            Dim str As String = strText.Substring(i - 1, 1)
            If str = vbLf Then
                GetMaxCol = GetMaxCol + 1
                tmpCL = 0
            ElseIf str = vbCr Then
                Continue For
            Else
                '--------------文字が何文字か数える-----------
                If tmpCL <= RR - 1 Then
                    tmpCL = tmpCL + 1
                Else
                    GetMaxCol = GetMaxCol + 1
                    tmpCL = 1
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' The rectangle's width minus one system edge on each side, rounded to a whole number. Very
    ''' narrow rectangles can give zero or a negative value.
    ''' </summary>
    Public Function GetSafeWidth(lpRect As cAPIFunctions.RECTEx) As Single

        '***ver 0.0.3   Nov-11-2005　*******************************
        Dim borderMargin As Integer
        borderMargin = cAPIFunctions.GetSystemMetrics(45) 'SM_CXEDGE

        Return CInt(lpRect.intRight - lpRect.intLeft - 2 * borderMargin)

    End Function

    ''' <summary>
    ''' The height counterpart of GetSafeWidth; every routine that computes RR divides this value by
    ''' the cell height.
    ''' </summary>
    Public Function GetSafeHeight(lpRect As cAPIFunctions.RECTEx) As Single

        '***ver 0.0.3   Nov-11-2005　*******************************
        Dim borderMargin As Integer
        borderMargin = cAPIFunctions.GetSystemMetrics(46) 'SM_CYEDGE

        Return CInt(lpRect.intBottom - lpRect.intTop - 2 * borderMargin)

    End Function
End Module
End Namespace
