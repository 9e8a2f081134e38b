' Runs the drawing form's second tool strip, where each button arrives as its caption string and
' is turned into a text-format change, a drawing mode, a measure dialog or a selection toggle. It
' also builds PicView's backing bitmap and hands out a GDI device context next to a Graphics. It
' sizes and centres PicView for window fit, real size and wheel zoom, and paints the palette
' panels. The procedures share form state: PicView.Image, PicViewSizeF, PageScale,
' DrawObjectClass, FlagObjectDraw, TextBoxSelectedMode and the m_Polygon fields. PicViewArrange
' has to run before shapes are redrawn so that PageScale matches the view's current width.
Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Back colour that marks the chosen line-weight or pen-style label; the MouseLeave handlers
    ''' below compare labels against it so the chosen one keeps its highlight while hover colours
    ''' are cleared.
    ''' </summary>
    Private Const PenSelectedColor As Integer = &H8080FF

    ''' <summary>
    ''' Works in two passes over ButtonName. The first Select decides whether the current selection
    ''' survives: the formatting buttons and the image-colour button keep it so they can act on it,
    ''' and every other caption clears the selection and repaints. After the shared resets, the
    ''' second Select carries out the button's own action. A caption matching no case still gets the
    ''' resets.
    ''' </summary>
    Private Sub ToolStrip2ButtonClick(ByVal ButtonName As String)

        ' Starts as a default structure, and each formatting case fills only the one field that
        ' goes with the property name string passed to SetFormatInfo.
        Dim tmpFormatInfo As FormatInfo

        Select Case ButtonName
            Case "左寄せ", "左右中央揃え", "右寄せ", _
                 "上詰め", "下詰め", "上下中央揃え", _
                 "文字サイズ縮小", "文字サイズ拡大", _
                 "下線", "文字太さ", "画像白色変換"
            Case Else
                ' Clearing the selection before a tool change means the new tool starts with no
                ' handles shown, and the repaint removes them from the view.
                CommentInfo.EraseSelectedObjectClass()
                DrawAutoShape(Nothing)
        End Select

        ' An add-line mode never outlives a button press; it drops back to no object whatever
        ' button was pressed.
        If DrawObjectClass = EnumObjectSelect.mm_AddLine Then
            DrawObjectClass = EnumObjectSelect.mm_NonObject
        End If

        ' Every button resets the polygon move mode and the polyline type; the freeform cases
        ' below set m_FlagPolyLineType again afterwards, so this reset has to come first.
        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
        m_FlagPolyLineType = EnumPolyLineType.mm_None

        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()

        ' Any button other than the select toggle turns drag-select off and clears both of its
        ' flags.
        If ButtonName <> "オブジェクトを選択" Then
            オブジェクトを選択ToolStripButton2.Checked = False
            FlagDragUpSelectDrawStart = False
            FlagDragUpSelectDraw = False
        End If

        Select Case ButtonName

            Case "文字サイズ縮小"

                Call PanelPenBrushVisibleFalse()
                Call SetBKBoardFontSize(EnumFontSizeChange.MM_Smaller)

            Case "文字サイズ拡大"

                Call PanelPenBrushVisibleFalse()
                Call SetBKBoardFontSize(EnumFontSizeChange.MM_Larger)

            Case "左寄せ"

                ' The three horizontal-alignment cases follow one pattern: mark the button in the
                ' group, write RectAlignH for the sheet at GetSelectedIndex, repaint the shapes,
                ' then redraw the text box overlay so it shows the new alignment.
                Call PanelPenBrushVisibleFalse()
                Call ToolStrip2HAlignChecked("左寄せ")
                tmpFormatInfo.RectAlignH = nAlignH.mm_hLeft
                Call SetFormatInfo(GetSelectedIndex, "水平方向揃え", tmpFormatInfo)
                Call DrawAutoShape(Nothing)

                Call ReDrawObjectWithTextBox(True)

                Call PanelPenBrushVisibleFalse()
            Case "左右中央揃え"

                Call PanelPenBrushVisibleFalse()
                Call ToolStrip2HAlignChecked("左右中央揃え")
                tmpFormatInfo.RectAlignH = nAlignH.mm_Center
                Call SetFormatInfo(GetSelectedIndex, "水平方向揃え", tmpFormatInfo)
                Call DrawAutoShape(Nothing)
                Call ReDrawObjectWithTextBox(True)

                Call PanelPenBrushVisibleFalse()
            Case "右寄せ"

                Call PanelPenBrushVisibleFalse()
                Call ToolStrip2HAlignChecked("右寄せ")
                tmpFormatInfo.RectAlignH = nAlignH.mm_hRight
                Call SetFormatInfo(GetSelectedIndex, "水平方向揃え", tmpFormatInfo)
                Call DrawAutoShape(Nothing)
                Call ReDrawObjectWithTextBox(True)

            Case "上詰め"

                ' The vertical cases mirror the horizontal ones, but use RectAlignV and the
                ' vertical property name.
                Call PanelPenBrushVisibleFalse()
                Call ToolStrip2VAlignChecked("上詰め")
                tmpFormatInfo.RectAlignV = nAlignV.mm_vUp
                Call SetFormatInfo(GetSelectedIndex, "垂直方向揃え", tmpFormatInfo)
                Call DrawAutoShape(Nothing)
                Call ReDrawObjectWithTextBox(True)

            Case "上下中央揃え"

                Call PanelPenBrushVisibleFalse()
                Call ToolStrip2VAlignChecked("上下中央揃え")
                tmpFormatInfo.RectAlignV = nAlignV.mm_vCenter
                Call SetFormatInfo(GetSelectedIndex, "垂直方向揃え", tmpFormatInfo)
                Call DrawAutoShape(Nothing)
                Call ReDrawObjectWithTextBox(True)

            Case "下詰め"

                Call PanelPenBrushVisibleFalse()
                Call ToolStrip2VAlignChecked("下詰め")
                tmpFormatInfo.RectAlignV = nAlignV.mm_vDown
                Call SetFormatInfo(GetSelectedIndex, "垂直方向揃え", tmpFormatInfo)
                Call DrawAutoShape(Nothing)
                Call ReDrawObjectWithTextBox(True)

            Case "下線"

                Call PanelPenBrushVisibleFalse()
                ' Underline and bold copy the button's current Checked state into the format
                ' instead of flipping a stored value, so the format follows whatever the button
                ' shows.
                If 下線ToolStripButton2.Checked = True Then
                    tmpFormatInfo.RectULine = True
                Else
                    tmpFormatInfo.RectULine = False
                End If
                Call SetFormatInfo(GetSelectedIndex, "下線", tmpFormatInfo)
                Call DrawAutoShape(Nothing)
                Call ReDrawObjectWithTextBox(True)

            Case "文字太さ"

                Call PanelPenBrushVisibleFalse()
                If 文字太さToolStripButton2.Checked = True Then
                    tmpFormatInfo.RectFontBold = True
                Else
                    tmpFormatInfo.RectFontBold = False
                End If
                Call SetFormatInfo(GetSelectedIndex, "文字太さ", tmpFormatInfo)
                Call DrawAutoShape(Nothing)
                Call ReDrawObjectWithTextBox(True)

            Case "寸法作図"

                ' Starts a new measurement through a modal dialog; on Cancel the measure state and
                ' the sub-line angle are reset and the selection is cleared again. The status
                ' message is shown unless the code is in sub-line angle mode.
                CommentInfo.EraseSelectedObjectClass()
                DrawAutoShape(Nothing)
                TargetMeasureClass = EnumTargetMeasureClass.MM_NewMeasureClass
                frmMeasureDraw.ShowDialog(Me)
                If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                    Call ResetMeasureDraw()
                    Call ResetSubLineAngle(True)

                    CommentInfo.EraseSelectedObjectClass()
                End If
                If emFlagMeasureSubLineAngleMode = False Then
                    ShowStatusMeasureMsg()
                End If

            Case "横書きテキストボックス"

                ' The shape-tool cases share one pattern: hide the pen and brush panel, move any
                ' text box out of input mode, set DrawObjectClass to the shape, and raise
                ' FlagObjectDraw.
                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_YokoTextBox
                FlagObjectDraw = True

            Case "縦書きテキストボックス"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_TateTextBox
                FlagObjectDraw = True

            Case "矢印"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Arrow
                FlagObjectDraw = True

            Case "楕円"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Ellipse
                FlagObjectDraw = True

            Case "長方形"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Rect
                FlagObjectDraw = True

            Case "直線"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Line
                FlagObjectDraw = True

            Case "大括弧"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Brackets
                FlagObjectDraw = True

            Case "左大括弧"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_LeftBracket
                FlagObjectDraw = True

            Case "中括弧"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_CurlyBrace
                FlagObjectDraw = True

            Case "線吹き出し"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_LineBalloon
                FlagObjectDraw = True

            Case "フリーフォーム(閉合線)"

                ' An index of -1 and a point count of 0 start a fresh polygon. The closed form
                ' keeps m_FlagPolyLineType at the mm_None set above, while the continuous,
                ' freehand and curve forms share mm_PolyLine and differ only in the polyline type.
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = EnumFreeFormType.mm_Polygon

            Case "フリーフォーム(連続線)"

                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                m_FlagPolyLineType = EnumPolyLineType.mm_LineTypePolyLine

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = EnumFreeFormType.mm_PolyLine

            Case "フリーハンド"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = EnumFreeFormType.mm_PolyLine

            Case "曲線"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeCurve

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = EnumFreeFormType.mm_PolyLine

            Case "オブジェクトを選択"

                オブジェクトを選択ToolStripButton2.Checked = (オブジェクトを選択ToolStripButton2.Checked = False)

                If オブジェクトを選択ToolStripButton2.Checked = True Then
                    FlagDragUpSelectDrawStart = True
                Else
                    FlagDragUpSelectDrawStart = False
                    FlagDragUpSelectDraw = False
                End If

            Case "画像白色変換"
                Call ChangeEMFToWhiteColor()

        End Select

    End Sub

    ''' <summary>
    ''' Switches a lone selected object's text box from input to move mode before another tool takes
    ''' over. Text boxes and line balloons always switch. Brackets, braces, ellipses and rectangles
    ''' switch only when their text box is shown. The view is repainted only when the mode actually
    ''' changes.
    ''' </summary>
    Private Sub TextBoxSelectedModeChangeToMove()
        Dim tmpBase As Object
        ' Any upper bound above 0 in dimension 1 returns here without change; only a single
        ' selection reaches the class checks.
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) > 0 Then Exit Sub
        If SelectedObjectClassIncludeClass(EnumObjectSelect.mm_YokoTextBox) = True _
        Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_TateTextBox) = True _
        Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LineBalloon) = True Then
            If TextBoxSelectedMode = SelectedMode.mm_Input Then
                TextBoxSelectedMode = SelectedMode.mm_Move
                DrawAutoShape(Nothing)
            End If
        ElseIf SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Brackets) = True _
             Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_CurlyBrace) = True _
             Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Ellipse) = True _
             Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LeftBracket) = True _
             Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Rect) = True Then
            ' tmpBase is typed Object, so FlagTextBoxShow is resolved by late binding at run time.
            tmpBase = GetSelectedObjectClass(GetSelectedIndex, 0)
            If tmpBase IsNot Nothing Then
                If tmpBase.FlagTextBoxShow Then
                    If TextBoxSelectedMode = SelectedMode.mm_Input Then
                        TextBoxSelectedMode = SelectedMode.mm_Move
                        DrawAutoShape(Nothing)
                    End If
                End If
            End If
        Else

        End If

    End Sub


    ''' <summary>
    ''' Replaces PicView's image with a new bitmap the size of the control, paints the background,
    ''' and returns the Graphics with its device context through pHDC. The HDC is still held by
    ''' GetHdc when this returns, so the caller must call ReleaseHdc on the returned Graphics before
    ''' drawing with it or disposing it.
    ''' </summary>
    Public Function SetPicViewImage(ByRef pHDC As Integer) As Graphics

        Dim mG As Graphics = Nothing
        Dim mBrush As Integer
        Dim mOldBrush As Integer
        Dim rt As cAPIFunctions.RECTEx
        Dim BackBmp As Bitmap
        Dim i As Integer

        With PicView
            ' The old image is disposed before it is replaced so its bitmap memory is freed at
            ' once instead of waiting for collection.
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If

            ' BackColorIndex -1 takes the tiled-background branch; any other index is turned into
            ' a GDI brush colour through retColor.
            If emBKBoardClipPicObject.m_cBKBoard.BackColorIndex <> -1 Then
                .Image = New Bitmap(.Width, .Height)
                mG = Graphics.FromImage(.Image)
                mG.Clear(Color.Black)

                ' Clear runs before GetHdc because Graphics methods cannot be used while the HDC
                ' is out; the fill from here on is done with GDI calls on the handle.
                pHDC = mG.GetHdc
                Call cAPIFunctions.SetRect(rt, 0, 0, .Width, .Height)
                mBrush = cAPIFunctions.CreateSolidBrush(retColor(emBKBoardClipPicObject.m_cBKBoard.BackColorIndex))
                mOldBrush = cAPIFunctions.SelectObject(pHDC, mBrush)
                Call cAPIFunctions.FillRect(pHDC, rt, mBrush)
                ' The old brush is selected back before DeleteObject, since GDI does not delete a
                ' brush that is still selected into a DC.
                Call cAPIFunctions.SelectObject(pHDC, mOldBrush)
                Call cAPIFunctions.DeleteObject(mBrush)
            Else
                .Image = New Bitmap(.Width, .Height)
                mG = Graphics.FromImage(.Image)
                BackBmp = My.Resources.透明用背景
                With BackBmp
                    Dim RepeatNum As Integer
                    ' The tile count is rounded up so the last tile covers the right edge. For
                    ' example, a 500-pixel view with 64-pixel tiles gives 7.8, rounded up to 8
                    ' tiles, with the last one clipped. Each tile is stretched to the full view
                    ' height.
                    RepeatNum = Math.Ceiling(PicView.Width / .Width)
                    For i = 1 To RepeatNum
                        mG.DrawImage(BackBmp, _
                                          New Rectangle((i - 1) * .Width, 0, .Width, PicView.Height))
                    Next

                    pHDC = mG.GetHdc
                End With
                ' All tiles are drawn by this point, so the resource bitmap is released.
                BackBmp.Dispose()

            End If


        End With

        Return mG

    End Function

    ''' <summary>
    ''' Copies the current PicView image into a fresh white bitmap of the view's client size,
    ''' unscaled at 0,0, and returns its Graphics with the HDC still held in pHDC, as
    ''' SetPicViewImage does. PicView.Image must be set; if it is Nothing, the GetHbitmap call
    ''' throws.
    ''' </summary>
    Public Function GetGraphicsByAPIImage(ByVal Index As Integer, ByRef pHDC As Integer) As Graphics
        Dim mG As Graphics = Nothing

        Dim Bmp As Integer, Brush As Integer, OldBrush As Integer
        Dim NewHDC As Integer
        Dim OldBitmap As Integer
        Dim PreviousStretchMode As Integer
        Dim rt As cAPIFunctions.RECTEx
        Dim BitBltRtn As Integer
        Dim nWidth As Integer
        Dim nHeight As Integer

        nWidth = PicView.ClientRectangle.Width
        nHeight = PicView.ClientRectangle.Height

        ' GetHbitmap makes a separate GDI bitmap, so the old pixels survive the Dispose below;
        ' that handle is freed by DeleteObject at the end.
        Bmp = (CType(PicView.Image, System.Drawing.Bitmap)).GetHbitmap()

        'Picture クリア
        PicView.Image.Dispose()
        PicView.Image = Nothing
        PicView.Image = New Bitmap(nWidth, nHeight)
        mG = Graphics.FromImage(PicView.Image)
        mG.Clear(Color.Black)

        pHDC = mG.GetHdc

        NewHDC = cAPIFunctions.CreateCompatibleDC(pHDC)
        OldBitmap = cAPIFunctions.SelectObject(NewHDC, Bmp)

        ' The previous stretch mode is saved here and put back before returning, so the caller's
        ' DC is left as it was found.
        PreviousStretchMode = cAPIFunctions.SetStretchBltMode(pHDC, 3)

        'ステップ6：
        Call cAPIFunctions.SetRect(rt, 0, 0, nWidth, nHeight)
        ' The white fill goes under the copy, so any part of the new bitmap that the old image
        ' does not cover stays white.
        Brush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        OldBrush = cAPIFunctions.SelectObject(pHDC, Brush)
        Call cAPIFunctions.FillRect(pHDC, rt, Brush)
        Call cAPIFunctions.SelectObject(pHDC, OldBrush)

        Call cAPIFunctions.DeleteObject(Brush)

        'ステップ7：
        BitBltRtn = cAPIFunctions.BitBlt(pHDC, 0, 0, nWidth, nHeight, _
                                        NewHDC, 0, 0, cAPIFunctions.SRCCOPY)

        'ステップ8：
        Call cAPIFunctions.SelectObject(NewHDC, OldBitmap)
        Call cAPIFunctions.DeleteDC(NewHDC)
        Call cAPIFunctions.SetStretchBltMode(pHDC, PreviousStretchMode)

        Call cAPIFunctions.DeleteObject(Bmp)

        Return mG

    End Function

    ''' <summary>
    ''' Detaches the handlers from the 40 brush labels, laid out as 5 rows of 8 with index i*8+j
    ''' (row 2, column 3 gives 19), and disposes them. The 10 line-weight and 4 pen-style controls
    ''' are only unhooked. The loop bounds are fixed and must match the sizes of those arrays.
    ''' </summary>
    Private Sub ControlHandlerDispose()
        Dim i As Integer
        Dim j As Integer

        For i = 0 To 4
            For j = 0 To 7
                RemoveHandler lblBrush(i * 8 + j).Click, AddressOf lblBrush_Click
                If lblBrush(i * 8 + j) IsNot Nothing Then
                    lblBrush(i * 8 + j).Dispose()
                End If
            Next j
        Next i

        For i = 0 To 9
            RemoveHandler LineWeight(i).Click, AddressOf LineWeight_Click
            RemoveHandler LineWeight(i).MouseMove, AddressOf LineWeight_MouseMove
        Next i

        For i = 0 To 3
            RemoveHandler PenStyle(i).Click, AddressOf PenStyle_Click
            RemoveHandler PenStyle(i).MouseMove, AddressOf PenStyle_MouseMove
        Next i

    End Sub

    ''' <summary>
    ''' Give PicView's position inside its parent, in the parent's client coordinates.
    ''' </summary>
    Public Function YokoTextParentLeft() As Integer
        Return PicView.Left
    End Function
    Public Function YokoTextParentTop() As Integer
        Return PicView.Top
    End Function

    ''' <summary>
    ''' Every formatting case above passes this index to SetFormatInfo.
    ''' </summary>
    Public Function GetSelectedIndex() As Integer
        Return emIndex         '台紙index
    End Function

    Private Sub PicViewRect(ByRef PL As Integer, ByRef pw As Integer, ByRef pT As Integer, ByRef ph As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef PicH As Integer, ByRef PicW As Integer)
        'パラメータ（ピクチャーのレフト、ＷＩＤＴＨ、Ｔｏｐ、Ｈｅｉｇｈｔ
        '台紙幅　高さ　ピクチャーの高さ　幅）
        'ＰｉｃｔｕｒＢｏｘの表示領域を自動調節する

        ph = PicH
        ' Tries full height first, then width scaled to the board's aspect, centred horizontally.
        ' For example, PicW 400, PicH 300, bW 200 and bH 100 give pw 600 and PL -100, so the
        ' branch below takes full width instead: ph 200, PL 0, pT 50. bH and bW must be non-zero,
        ' or CInt overflows on the division.
        pw = CInt((bW * ph) / bH)
        PL = CInt((PicW - pw) / 2)
        pT = 0

        ' PL exactly 0 also takes this branch, which then yields the same fit through the width.
        If PL < 0.1 Then
            pw = PicW
            ph = CInt((bH * pw) / bW)
            PL = 0
            pT = CInt((PicH - ph) / 2)
        End If

    End Sub

    Private Sub PanelFontColor_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelFontColor.Paint
        ' The first colour label's Enabled state stands for the whole palette; the selected-colour
        ' outline is drawn only when the palette is enabled and a rectangle has been recorded.
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)

        If LabelColor(0).Enabled = True Then
            If SelectedLabelColorRect.IsEmpty = False Then
                e.Graphics.DrawRectangle(Pens.Black, SelectedLabelColorRect)
            End If
        End If

    End Sub

    Private Sub PanelBrush_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelBrush.Paint

        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)
        ' Mirrors the font-colour panel, using the first brush label as the enabled check.
        If lblBrush(0).Enabled = True Then
            If SelectedPanelBrushColorRect.IsEmpty = False Then
                e.Graphics.DrawRectangle(Pens.Black, SelectedPanelBrushColorRect)
            End If
        End If
    End Sub

    Private Sub PanelLineWeight_MouseLeave(sender As Object, e As System.EventArgs) Handles PanelLineWeight.MouseLeave
        Dim i As Integer
        ' Clears the hover colour from every line-weight label except the one carrying
        ' PenSelectedColor, so the chosen weight stays marked after the pointer leaves.
        For i = 0 To cDrawPicture.GetUbound(LineWeight, 0)
            If LineWeight(i).BackColor <> cAlbum2.ToColor(PenSelectedColor) Then
                LineWeight(i).BackColor = SystemColors.Control
            End If
        Next i
    End Sub

    Private Sub PanelLineWeight_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelLineWeight.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)

    End Sub


    Private Sub PanelPenStyle_MouseLeave(sender As Object, e As System.EventArgs) Handles PanelPenStyle.MouseLeave
        Dim i As Integer

        ' Same reset as for line weights, applied to the pen-style labels.
        For i = 0 To cDrawPicture.GetUbound(PenStyle, 0)
            If PenStyle(i).BackColor <> cAlbum2.ToColor(PenSelectedColor) Then
                PenStyle(i).BackColor = SystemColors.Control
            End If
        Next i

    End Sub

    Private Sub PanelPenStyle_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelPenStyle.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)

    End Sub

    Private Sub btnRealSize_Click(sender As System.Object, e As System.EventArgs) Handles btnRealSize.Click
        ' FlagRealSize True sends PicViewArrange to its last branch, so the view is sized to the
        ' full free-section area whatever size is passed.
        Call PicViewArrange(InValidSizeF, True)
        DrawAutoShape(Nothing)

    End Sub

    Private Sub frmBKBoardAutoShapeDraw_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        Dim nDelta As Single
        Dim ZoomBT As Single
        Dim tmpSizeR As SizeF
        Dim workSF As SizeF

        ' Zooms between the board's free-section size (lower limit) and the size that fits the
        ' window (upper limit), in steps of 0.8 and 1.2. For example, with a fit size of 800x600
        ' and an area of 400x300, repeated shrinking gives 640, 512, 409.6, then 327.68, which is
        ' raised back to 400x300. Any exception is swallowed, leaving the view unchanged.
        nDelta = e.Delta
        ZoomBT = frmBKBoardAutoShapeDraw.PicViewBT

        Dim tmpSmallClass As New SizeF(Me.PicViewSizeF.Width, Me.PicViewSizeF.Height)

        Try

            ' A zero size means PicViewArrange has not yet stored a view size, so there is nothing
            ' to scale.
            If tmpSmallClass.Width = 0 Or tmpSmallClass.Height = 0 Then Exit Sub
            Call SetFreeSectionArea(Me.emBKBoardClipPicObject.m_cBKBoard)
            Dim tmpSizeMax As New SizeF(mBKBoard.m_FreeSectionArea.Width, mBKBoard.m_FreeSectionArea.Height)
            ' The fit size is computed the same way as in PicViewArrange: the window width less
            ' the margin, with height from the area's aspect, then limited by height if it is too
            ' tall.
            tmpSizeR.Width = Me.ClientRectangle.Width - ZoomBT
            tmpSizeR.Height = tmpSizeR.Width * tmpSizeMax.Height / tmpSizeMax.Width
            If tmpSizeR.Height > Me.ClientRectangle.Height - ZoomBT Then
                tmpSizeR.Height = Me.ClientRectangle.Height - ZoomBT
                tmpSizeR.Width = tmpSizeR.Height * tmpSizeMax.Width / tmpSizeMax.Height
            End If

            ' Zoom only works when the area is smaller than the fit size; otherwise the range
            ' would be empty and the wheel is ignored.
            If tmpSizeMax.Width >= tmpSizeR.Width Then
                Exit Sub
            End If

            ' The user setting flips the wheel direction by negating Delta, so the branches below
            ' always see the same sign for the same zoom direction.
            If cPublicVar.m_FlagPicScaleWheelDirection = False Then
                nDelta = nDelta * -1
            End If

            If nDelta > 0 Then  '小さく縮小させる

                workSF = New SizeF(tmpSmallClass.Width * 0.8!, tmpSmallClass.Height * 0.8!)
                If workSF.Width < tmpSizeMax.Width Or workSF.Height < tmpSizeMax.Height Then
                    workSF = tmpSizeMax
                End If

            Else

                workSF = New SizeF(tmpSmallClass.Width * 1.2!, tmpSmallClass.Height * 1.2!)
                If workSF.Width > tmpSizeR.Width Or workSF.Height > tmpSizeR.Height Then
                    workSF = tmpSizeR
                End If

            End If

            Call PicViewArrange(workSF, False)
            DrawAutoShape(Nothing)

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Resets any draw mode, then picks the view size. InValidSizeF without real size gives the
    ''' window fit, any other size is used as given, and real size gives the area size. The view is
    ''' centred in the client area, and PageScale is stored as view width over area width; for
    ''' example, an 800-pixel view of a 400-wide area gives 2. Exceptions are swallowed, leaving the
    ''' previous bounds.
    ''' </summary>
    Private Sub PicViewArrange(ByVal tmpSizeF As SizeF, ByVal FlagRealSize As Boolean)

        Dim tmpSF As SizeF
        Dim tmpSizemm As SizeF
        Dim ZoomBT As Single

        ZoomBT = frmBKBoardAutoShapeDraw.PicViewBT

        Try

            ' The draw mode is reset before the view moves, so the drawing state matches the
            ' rescaled view.
            Call ResetObjectDrawMode(True)
            Call SetFreeSectionArea(Me.emBKBoardClipPicObject.m_cBKBoard)

            Dim tmpSizeMax As New SizeF(mBKBoard.m_FreeSectionArea.Width, mBKBoard.m_FreeSectionArea.Height)
            If FlagRealSize = False And tmpSizeF = InValidSizeF Then
                tmpSizemm.Width = Me.ClientRectangle.Width - ZoomBT
                tmpSizemm.Height = tmpSizemm.Width * tmpSizeMax.Height / tmpSizeMax.Width
                If tmpSizemm.Height > Me.ClientRectangle.Height - ZoomBT Then
                    tmpSizemm.Height = Me.ClientRectangle.Height - ZoomBT
                    tmpSizemm.Width = tmpSizemm.Height * tmpSizeMax.Width / tmpSizeMax.Height
                End If
                tmpSF = tmpSizemm
            ElseIf FlagRealSize = False And tmpSizeF <> InValidSizeF Then
                tmpSF = tmpSizeF
            Else
                tmpSF = tmpSizeMax
            End If
            With PicView
                .SetBounds((Me.ClientRectangle.Width - tmpSF.Width) / 2, (Me.ClientRectangle.Height - tmpSF.Height) / 2, tmpSF.Width, tmpSF.Height)
            End With
            ' The stored size is what the wheel handler scales from on its next step.
            Me.PicViewSizeF = New Size(tmpSF.Width, tmpSF.Height)

            Me.PageScale = Me.PicView.ClientRectangle.Width / mBKBoard.m_FreeSectionArea.Width

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Measure mode takes precedence, so at most one reset runs. A polygon still being drawn is
    ''' ended through PolygonEnd rather than dropped.
    ''' </summary>
    Private Sub ResetAllDrawMode()

        If FlagMeasureDrawMode = True Then
            Call Me.ResetMeasureDraw()
            PicView.Refresh()
        ElseIf FlagObjectDraw = True AndAlso DrawObjectClass = EnumObjectSelect.mm_Polygon Then
            Call PolygonEnd()
        End If

    End Sub

End Class
End Namespace
