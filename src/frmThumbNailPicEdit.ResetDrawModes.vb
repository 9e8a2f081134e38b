' Fills or outlines the current selection (rectangle, polygon or lasso) on the working image,
' commits or discards a pasted trimmed image, backs out of whichever drawing or trimming mode is
' active, and closes the form through OK or Cancel. The working GDI bitmap handle is hBitmap: an
' edit draws on a copy, repaints it, records the old and new handles with SetPrePoshBitmap under a
' label, and only then makes the copy the new hBitmap. Mode flags such as FlagMeasureDrawMode,
' FlagObjectDraw and the FlagTrim... flags decide which reset routine ResetAllDrawMode calls.
' m_FlagGasituChange is set by edits and checked at OK to warn about unsaved work.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

#Region "変数定義"


    'オブジェクト選択された場合、TRUEにする

    '多角形トリミング
    '測定用
    '電柱連結用

    'トリミングにより貼り付け

#End Region


    ''' <summary>
    ''' Draws on a DIB copy so hBitmap stays untouched until the end. Returns at once when there is
    ''' no bitmap or when neither fill nor border is requested.
    ''' </summary>
    Public Sub DrawFillBorder(ByVal tmpFillBorderOption As FillBorderOption)
        Dim tmphPen, tmphCopyBitmap, tmphPreBrush, tmphBrush, tmphWnd, tmphDCMem, tmphPreBitmap, tmphPrePen, tmphRgn As Integer
        Dim lpLogBrush As LOGBRUSH
        Dim sngPenWidth As Single
        Dim myPoint() As Point
        Dim myGraphics As Graphics
        Dim PicHeight As Integer
        Dim PicWidth As Integer
        Dim ratio As Single
        Dim tmpPageScale As Single
        Dim i As Integer

        If hBitmap = 0 Then Exit Sub

        If tmpFillBorderOption.FlagDrawBorder = False And tmpFillBorderOption.FlagFill = False Then Exit Sub

        Call GetPicSizeLong(PicWidth, PicHeight)

        ' If the copy fails, a message is shown and nothing is changed.
        tmphCopyBitmap = cDrawPicture.CopyDIBSection(hBitmap)
        If tmphCopyBitmap = 0 Then
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' ratio is displayed width over bitmap width, for example 400/800 = 0.5. A polygon point
        ' with PX = 150, page scale 2 and intLeft 100 maps to (300 - 100) / 0.5 = 400 bitmap
        ' pixels.
        ratio = CSng(m_PicRect.intRight - m_PicRect.intLeft) / PicWidth

        tmpPageScale = GetPageScale()

        ' Rectangle corners are used directly, without the page-scale and offset conversion
        ' applied to polygon and lasso points.
        If FlagTrimShown = True Then
            ReDim myPoint(3)

            myPoint(0).X = m_TrimRect.intLeft
            myPoint(0).Y = m_TrimRect.intTop

            myPoint(1).X = m_TrimRect.intRight
            myPoint(1).Y = m_TrimRect.intTop

            myPoint(2).X = m_TrimRect.intRight
            myPoint(2).Y = m_TrimRect.intBottom

            myPoint(3).X = m_TrimRect.intLeft
            myPoint(3).Y = m_TrimRect.intBottom

        ElseIf FlagTrimPolygonShown = True Then
            With m_TrimPolygon
                ReDim myPoint(.NumPoint - 1)

                For i = 0 To .NumPoint - 1
                    myPoint(i).X = CInt((.PX(i) * tmpPageScale - m_PicRect.intLeft) / ratio)
                    myPoint(i).Y = CInt((.PY(i) * tmpPageScale - m_PicRect.intTop) / ratio)
                Next i
            End With
        ElseIf FlagTrimLassoShown = True Then
            With m_TrimLasso
                ReDim myPoint(.NumPoint - 1)

                For i = 0 To .NumPoint - 1
                    myPoint(i).X = CInt((.PX(i) * tmpPageScale - m_PicRect.intLeft) / ratio)
                    myPoint(i).Y = CInt((.PY(i) * tmpPageScale - m_PicRect.intTop) / ratio)
                Next i
            End With
        Else
            ' With no selection shown, the copy is deleted so the unused handle is not leaked.
            cAPIFunctions.DeleteObject(tmphCopyBitmap)
            tmphCopyBitmap = 0
            Exit Sub
        End If

        myGraphics = PicView.CreateGraphics

        ' The region uses ALTERNATE filling and serves only the fill step. It is deleted before
        ' the border is drawn, because the border uses the point array directly.
        tmphRgn = cAPIFunctions.CreatePolygonRgn(myPoint(0), cDrawPicture.GetUbound(myPoint, 0) + 1, cAPIFunctions.ALTERNATE)

        tmphWnd = myGraphics.GetHdc().ToInt32()
        tmphDCMem = cAPIFunctions.CreateCompatibleDC(0)

        ' Selecting the copy into the memory DC makes every later GDI call draw into the copy. The
        ' previous bitmap is kept so it can be selected back before DeleteDC.
        tmphPreBitmap = cAPIFunctions.SelectObject(tmphDCMem, tmphCopyBitmap)

        myGraphics.ReleaseHdc(tmphWnd)

        If tmpFillBorderOption.FlagFill = True Then
            If tmpFillBorderOption.FillStyle = EnumFillStyle.MM_SOLID Then
                tmphBrush = cAPIFunctions.CreateSolidBrush(tmpFillBorderOption.FillColor)
                tmphPreBrush = cAPIFunctions.SelectObject(tmphDCMem, tmphBrush)
                Call cAPIFunctions.FillRgn(tmphDCMem, tmphRgn, tmphBrush)

                ' The old brush is selected back before the new one is deleted, so no GDI object
                ' is deleted while still selected.
                Call cAPIFunctions.SelectObject(tmphDCMem, tmphPreBrush)
                Call cAPIFunctions.DeleteObject(tmphBrush)
            Else
                ' Background mode 1 makes the gaps between hatch lines transparent, leaving the
                ' image visible through them.
                Call cAPIFunctions.SetBkMode(tmphDCMem, 1)

                tmphBrush = cAPIFunctions.CreateHatchBrush(tmpFillBorderOption.HATCHStyle, tmpFillBorderOption.FillColor)
                tmphPreBrush = cAPIFunctions.SelectObject(tmphDCMem, tmphBrush)
                Call cAPIFunctions.FillRgn(tmphDCMem, tmphRgn, tmphBrush)
                Call cAPIFunctions.SelectObject(tmphDCMem, tmphPreBrush)
                Call cAPIFunctions.DeleteObject(tmphBrush)

            End If
        End If
        Call cAPIFunctions.DeleteObject(tmphRgn)
        tmphRgn = 0

        If tmpFillBorderOption.FlagDrawBorder = True Then
            ' The line weight for the chosen index is converted to pixels, and CInt later rounds
            ' it to a whole pen width.
            sngPenWidth = retLineWeight(tmpFillBorderOption.BorderLineWeightIndex) * CPointToPixelX
            ' Brush style 1 is a hollow brush, so Polygon draws only the outline and leaves the
            ' interior as it is.
            lpLogBrush.lbStyle = 1
            lpLogBrush.lbColor = 0
            lpLogBrush.lbHatch = 0

            tmphBrush = CreateBrushIndirect(lpLogBrush)
            tmphPreBrush = cAPIFunctions.SelectObject(tmphDCMem, tmphBrush)

            tmphPen = cAPIFunctions.CreatePen(0, CInt(sngPenWidth), tmpFillBorderOption.BorederLineColor)
            tmphPrePen = cAPIFunctions.SelectObject(tmphDCMem, tmphPen)
            Call Polygon(tmphDCMem, myPoint(0), cDrawPicture.GetUbound(myPoint, 0) + 1)

            Call cAPIFunctions.SelectObject(tmphDCMem, tmphPreBrush)
            Call cAPIFunctions.DeleteObject(tmphBrush)

            Call cAPIFunctions.SelectObject(tmphDCMem, tmphPrePen)
            Call cAPIFunctions.DeleteObject(tmphPen)
        End If

        Call cAPIFunctions.SelectObject(tmphDCMem, tmphPreBitmap)
        Call cAPIFunctions.DeleteDC(tmphDCMem)

        ' The order matters: SetPrePoshBitmap must receive the old hBitmap before it is replaced
        ' by the copy.
        m_FlagGasituChange = True
        PicturePaint(tmphCopyBitmap, PicWidth, PicHeight)
        Call SetPrePoshBitmap(hBitmap, tmphCopyBitmap, "選択範囲塗り潰し")
        hBitmap = tmphCopyBitmap

    End Sub

    ''' <summary>
    ''' Discards a pending paste: hBitmap reverts to ReservedhBitmap when one was kept, the pasted
    ''' bitmap is freed and the image is repainted. The points, rectangle and reserved handle are
    ''' cleared even when no paste is pending.
    ''' </summary>
    Private Sub DeleteTrimPicPasted()
        Dim PicWidth, PicHeight As Integer

        If FlagTrimPicPasted <> 0 Then
            If TrimPastedhBitmap <> 0 Then
                If ReservedhBitmap <> 0 Then
                    hBitmap = ReservedhBitmap
                End If
                Call cAPIFunctions.DeleteObject(TrimPastedhBitmap)
                TrimPastedhBitmap = 0

                Call GetPicSizeLong(PicWidth, PicHeight)
                Call PicturePaint(hBitmap, PicWidth, PicHeight)
            End If
            FlagTrimPicPasted = 0
        End If

        Erase TrimPastedPicPoint
        Call cAPIFunctions.SetRectEmpty(TrimPastedPicRect)

        ReservedhBitmap = 0

    End Sub

    ''' <summary>
    ''' Commits a pending paste, recording ReservedhBitmap as the previous image. TrimPastedhBitmap
    ''' is zeroed because hBitmap now holds that handle. Unlike DeleteTrimPicPasted, it returns
    ''' before any cleanup when no paste is pending.
    ''' </summary>
    Private Sub SetTrimPicPasted()
        Dim PicWidth, PicHeight As Integer

        If FlagTrimPicPasted = 0 Then Exit Sub

        If TrimPastedhBitmap <> 0 Then
            m_FlagGasituChange = True
            Call SetPrePoshBitmap(ReservedhBitmap, TrimPastedhBitmap, "画像貼り付け")
            hBitmap = TrimPastedhBitmap

            TrimPastedhBitmap = 0

            Call GetPicSizeLong(PicWidth, PicHeight)
            Call PicturePaint(hBitmap, PicWidth, PicHeight)
        End If
        FlagTrimPicPasted = 0

        Call SetTrimRectEmpty()

        Erase TrimPastedPicPoint
        Call cAPIFunctions.SetRectEmpty(TrimPastedPicRect)

        ReservedhBitmap = 0
    End Sub

    ''' <summary>
    ''' Only the first active mode in this order is reset. For example, measure mode is reset while
    ''' a shown trim rectangle is left in place. A polygon being drawn is finished through
    ''' PolygonEnd rather than discarded.
    ''' </summary>
    Private Sub ResetAllDrawMode()
        If FlagMeasureDrawMode = True Then
            Call ResetMeasureDraw()
            PicView.Refresh()
        ElseIf FlagPoleLinkDrawMode = True Then
            Call ResetPoleLinkDraw()
            PicView.Refresh()
        ElseIf emFlagLeadStringPointMode = True Then
            Call ResetLeadDraw()
            PicView.Refresh()
        ElseIf emFlagAngleMode = True Then
            Call ResetAngleDraw()
            PicView.Refresh()

        ElseIf FlagObjectDraw = True Then
            If DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                Call PolygonEnd()

            ElseIf DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Pole Then
                ' A pole is reset when it has no points or only its first point. Once both points
                ' exist, it is left as it is.
                If m_FlagPole1 = False And m_FlagPole2 = False Then
                    Call ResetPoleDraw()
                    PicView.Refresh()
                ElseIf m_FlagPole1 = True And m_FlagPole2 = False Then
                    Call ResetPoleDraw()
                    PicView.Refresh()
                End If
            ElseIf DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Lead Then
                ' A lead is reset unless all three of its points are set.
                If m_FlagLead1 = False Or m_FlagLead2 = False Or m_FlagLead3 = False Then
                    Call ResetLeadDraw()
                    PicView.Refresh()
                End If
            End If

        ElseIf FlagTrimPolygonDraw = True Then
            Call TrimPolygonEnd()

        ElseIf FlagTrimPolygonShown = True Then
            Call SetTrimPolygonEmpty()

        ElseIf FlagTrimLassoDraw = True Then
            Call TrimLassoEnd()

        ElseIf FlagTrimShown = True Then
            Call SetTrimRectEmpty()

        ElseIf emFlagEdgeTrimMode = True Then
            Call ResetEdgeTrim()
        End If
    End Sub

    ''' <summary>
    ''' Hides the option panels, then warns when shapes exist or the image was edited and not saved.
    ''' Answering No starts Save As and keeps the form open. Otherwise the displayed image is
    ''' disposed and the form closes with OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim ans As DialogResult
        Dim ShapeCount As Integer

        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()

        FlagInterrupt = True
        ShapeCount = GetAutoShapeTotalKosu()
        If (ShapeCount > 0 Or m_FlagGasituChange = True) AndAlso emFlagPicSaved = False Then
            ans = MessageBox.Show("現在の写真は、画質調整等の編集がなされています。保存せず、このまま閉じてよろしいですか？", "画面を閉じる", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            System.Windows.Forms.Application.DoEvents()
            If ans = DialogResult.No Then
                名前を付けて保存ToolStripButton1.PerformClick()
                Exit Sub
            End If
        End If

        If Not PicView.Image Is Nothing Then
            PicView.Image.Dispose()
            PicView.Image = Nothing
        End If
        m_ReturnDialog = DialogResult.OK

        Call DoOpacity(Me)

        Me.Close()

    End Sub

    Private Sub btnOK_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        Call btnOKDrawIcon(sender, e.Graphics)

    End Sub

    ''' <summary>
    ''' Closes without a warning. PicViewSubhBitmap is freed only while FlagBusy is set, clip
    ''' pictures are deleted through DeleteClipPic(0), and the result is Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()

        If Not PicView.Image Is Nothing Then
            PicView.Image.Dispose()
            PicView.Image = Nothing
        End If

        FlagInterrupt = True
        Call DoOpacity(Me)

        If FlagBusy = True Then

            If PicViewSubhBitmap <> 0 Then
                Call cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                PicViewSubhBitmap = 0
            End If
        End If
        m_ReturnDialog = DialogResult.Cancel

        Call DeleteClipPic(0)
        Me.Close()

    End Sub

    Private Sub btnCancel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        Call btnCancelDrawIcon(sender, e.Graphics)

    End Sub


    ''' <summary>
    ''' Starts measuring with the point count at -1 and the height point at (-1, -1).
    ''' ResetMeasureDraw leaves the count at 0 instead.
    ''' </summary>
    Public Sub SetMeasureDraw()
        MeasurePointNum = -1
        Erase MeasurePointF
        With MeasureHeightF
            .X = -1
            .Y = -1
        End With
        FlagMeasureDrawMode = True
        FlagMeasurePointFCompleted = False
    End Sub

    ''' <summary>
    ''' Clears the pole drawing state and the object being built, so the next click starts a new
    ''' object.
    ''' </summary>
    Private Sub ResetPoleDraw()
        FlagObjectDraw = False
        DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_NonObject
        m_FlagPole1 = False
        m_FlagPole2 = False
        FlagObjectMoveReady = False
        NewDrawClass = Nothing
    End Sub
    ''' <summary>
    ''' Also closes the lead-string settings form and clears both lead-string mode flags before
    ''' repainting.
    ''' </summary>
    Private Sub ResetLeadDraw()
        Call ClosefrmLeadStringSetting()
        FlagObjectDraw = False
        DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_NonObject
        m_FlagLead1 = False
        m_FlagLead2 = False
        m_FlagLead3 = False
        FlagObjectMoveReady = False
        NewDrawClass = Nothing
        emFlagLeadStringAngleMode = False
        emFlagLeadStringPointMode = False
        PicView.Refresh()
    End Sub

    ''' <summary>
    ''' Closes the angle form and empties both point arrays, so a new angle starts from no points.
    ''' </summary>
    Private Sub ResetAngleDraw()
        Call ClosefrmAngle()
        Erase AnglePointF1
        Erase AnglePointF2

        emFlagAngleMode = False

        PicView.Refresh()
    End Sub

    Public Sub ResetMeasureDraw()
        FlagMeasureDrawMode = False 'エスケープした場合、False
        FlagObjectDraw = False  'エスケープした場合、False
        MeasurePointNum = 0
        Erase MeasurePointF
        FlagObjectMoveReady = False
        NewDrawClass = Nothing
        PicView.Refresh()

    End Sub


    ''' <summary>
    ''' Unlike ResetMeasureDraw, this does not repaint; ResetAllDrawMode refreshes PicView after
    ''' calling it.
    ''' </summary>
    Public Sub ResetPoleLinkDraw()
        FlagPoleLinkDrawMode = False 'エスケープした場合、False
        FlagObjectDraw = False  'エスケープした場合、False
        PoleLinkPointNum = 0
        Erase PoleLinkPointF
        FlagObjectMoveReady = False
        NewDrawClass = Nothing
    End Sub


    ''' <summary>
    ''' Clears all sub-line and diagonal angle flags. Passing False keeps the current
    ''' emDiagonalTheta.
    ''' </summary>
    Public Sub ResetSubLineAngle(Optional ByVal blnReset As Boolean = True)
        mMeasureObject.m_FlagSubLineAngle1 = False
        mMeasureObject.m_FlagSubLineAngle2 = False
        emFlagMeasureSubLineAngleMode = False
        mMeasureObject.m_FlagDiagonalAngle1 = False
        mMeasureObject.m_FlagDiagonalAngle2 = False
        If blnReset = True Then emDiagonalTheta = -1000
    End Sub

    ''' <summary>
    ''' The fill/border option form is closed first, since DrawFillBorder does nothing without a
    ''' selection. Then all three selection kinds are cleared.
    ''' </summary>
    Private Sub SetTrimEmpty()
        If IsFormShown("frmFillBorderOption") = True Then
            frmFillBorderOption.Close()
        End If
        Call SetTrimRectEmpty()
        Call SetTrimPolygonEmpty()
        Call SetTrimLassoEmpty()
    End Sub

    ''' <summary>
    ''' Unchecks both the toolbar button and the menu item so the two stay in step with the mode
    ''' flag.
    ''' </summary>
    Private Sub ResetEdgeTrim()
        emEdgeTrimKind = mCommentInfo.EnumTrimKind.MM_TrimNone
        emFlagEdgeTrimMode = False
        画像のトリミングToolStripButton1.Checked = False
        画像トリミングToolStripMenuItem.Checked = False
        PicView.Refresh()
    End Sub

    ''' <summary>
    ''' Supplies the page scale that DrawFillBorder uses to convert polygon and lasso points.
    ''' </summary>
    Public Function GetPageScale() As Single
        GetPageScale = PageScale

    End Function
    ''' <summary>
    ''' Exposes PicView's position so another form can place text relative to it.
    ''' </summary>
    Public Function YokoTextParentLeft() As Integer
        YokoTextParentLeft = PicView.Left
    End Function
    Public Function YokoTextParentTop() As Integer
        YokoTextParentTop = PicView.Top
    End Function

End Class
End Namespace
