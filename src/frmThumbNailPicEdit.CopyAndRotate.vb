' Implements the tool panels, middle-button auto-scroll, clipboard copy, and the rotate, flip and
' trim commands of the picture-editing form. The Panel...EnabledChange routines switch the
' line-weight, pen-style and pole-width buttons between an enabled and a disabled image set. They
' also mark the button that matches the selected object's setting with the selection colour, which
' the MouseLeave handlers keep. Timer1_Tick passes the middle-button shift through ShowCursor,
' which snaps it to one of eight directions, and then scrolls the view. The rotate, flip and trim
' commands act on the shared hBitmap handle, repaint, and record a before/after bitmap pair
' through SetPrePoshBitmap.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' blnWk True shows the ten line-weight buttons with their enabled images and highlights the
    ''' current weight. False greys them out, clears every highlight and switches to the disabled
    ''' image set.
    ''' </summary>
    Private Sub PanelLineWeightEnabledChange(ByVal blnWk As Boolean)
        Dim i As Integer

        ' Old stays -1 when there is no usable setting, so the reset loop below then clears all
        ' ten buttons.
        Dim Old As Integer = -1
        Try
            Dim defObj As FormatInfoEx
            ' The LineWeightIndex checked below is read from defObj after this call.
            SetSelectedObjectRectAttri(defObj, True)
            If blnWk = True Then
                ' InValidSetting and InitSetting mean no single weight applies, so nothing is
                ' highlighted in those cases.
                If defObj.LineWeightIndex <> InValidSetting And defObj.LineWeightIndex <> InitSetting Then
                    Old = defObj.LineWeightIndex
                    LineWeight(Old).BackColor = ToColor(PenSelectedColor)
                End If
                ' Every button except the highlighted one gets the plain control colour, so at
                ' most one button keeps PenSelectedColor.
                For i = 0 To 9
                    If i <> Old Then
                        LineWeight(i).BackColor = SystemColors.Control
                    End If
                Next i

                ' Enabled images are 0,0,0,1,1 for buttons 0 to 4, then i-3 for buttons 5 to 9.
                ' For example, button 5 uses image 2 and button 9 uses image 6.
                lblName(0).Enabled = blnWk
                LineWeight(0).Enabled = blnWk
                LineWeight(0).Image = ImageListLineWeight.Images(0)
                lblName(1).Enabled = blnWk
                LineWeight(1).Enabled = blnWk
                LineWeight(1).Image = ImageListLineWeight.Images(0)
                lblName(2).Enabled = blnWk
                LineWeight(2).Enabled = blnWk
                LineWeight(2).Image = ImageListLineWeight.Images(0)
                lblName(3).Enabled = blnWk
                LineWeight(3).Enabled = blnWk
                LineWeight(3).Image = ImageListLineWeight.Images(1)
                lblName(4).Enabled = blnWk
                LineWeight(4).Enabled = blnWk
                LineWeight(4).Image = ImageListLineWeight.Images(1)
                For i = 5 To 9
                    lblName(i).Enabled = blnWk
                    LineWeight(i).Enabled = blnWk
                    LineWeight(i).Image = ImageListLineWeight.Images(i - 3)
                Next i
            Else
                ' Disabled images are offset by seven from the enabled ones: 7,7,7,8,8, then i+4.
                ' For example, button 5 uses image 9 and button 9 uses image 13.
                lblName(0).Enabled = blnWk
                LineWeight(0).BackColor = SystemColors.Control
                LineWeight(0).Enabled = blnWk
                LineWeight(0).Image = ImageListLineWeight.Images(7)
                lblName(1).Enabled = blnWk
                LineWeight(1).BackColor = SystemColors.Control
                LineWeight(1).Enabled = blnWk
                LineWeight(1).Image = ImageListLineWeight.Images(7)
                lblName(2).Enabled = blnWk
                LineWeight(2).BackColor = SystemColors.Control
                LineWeight(2).Enabled = blnWk
                LineWeight(2).Image = ImageListLineWeight.Images(7)
                lblName(3).Enabled = blnWk
                LineWeight(3).BackColor = SystemColors.Control
                LineWeight(3).Enabled = blnWk
                LineWeight(3).Image = ImageListLineWeight.Images(8)
                lblName(4).Enabled = blnWk
                LineWeight(4).BackColor = SystemColors.Control
                LineWeight(4).Enabled = blnWk
                LineWeight(4).Image = ImageListLineWeight.Images(8)
                For i = 5 To 9
                    lblName(i).Enabled = blnWk
                    LineWeight(i).BackColor = SystemColors.Control
                    LineWeight(i).Enabled = blnWk
                    LineWeight(i).Image = ImageListLineWeight.Images(i + 4)
                Next i
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same enable and highlight scheme as the line-weight panel, for the five pen-style buttons.
    ''' Enabled button i shows image i, and disabled button i shows image i+5.
    ''' </summary>
    Private Sub PanelPenStyleEnabledChange(ByVal blnWk As Boolean)
        Dim i As Integer

        Dim Old As Integer = -1
        Try
            Dim defObj As FormatInfoEx
            SetSelectedObjectRectAttri(defObj, True)
            If blnWk = True Then
                If defObj.PenStyle <> InValidSetting And defObj.PenStyle <> InitSetting Then
                    ' PenStyle holds a style value, not a button position, so GetPenStyleIndex
                    ' converts it to the index of the matching button.
                    Old = GetPenStyleIndex(defObj.PenStyle)
                    PenStyle(Old).BackColor = ToColor(PenSelectedColor)
                End If

                For i = 0 To 4
                    If i <> Old Then
                        PenStyle(i).BackColor = SystemColors.Control
                    End If
                    PenStyle(i).Enabled = blnWk
                    PenStyle(i).Image = ImageListPenStyle.Images(i)
                Next i
            Else
                For i = 0 To 4
                    PenStyle(i).BackColor = SystemColors.Control
                    PenStyle(i).Enabled = blnWk
                    PenStyle(i).Image = ImageListPenStyle.Images(i + 5)
                Next i
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the pole-width buttons; the button count comes from the upper bound of
    ''' the PoleWidth array rather than a fixed number.
    ''' </summary>
    Private Sub PanelPoleWidthEnabledChange(ByVal blnWk As Boolean)
        Dim i As Integer
        Dim Old As Integer = -1

        Try
            Dim defObj As FormatInfoEx
            SetSelectedObjectRectAttri(defObj, True)
            If blnWk = True Then
                If defObj.PoleWidth <> InValidSetting And defObj.PoleWidth <> InitSetting Then
                    ' Maps the width to a button position. For example, 2.5 gives 4 and 5.0 gives
                    ' 6. Any value not listed here leaves Old at -1.
                    Select Case defObj.PoleWidth
                        Case 0.5
                            Old = 0
                        Case 1.0
                            Old = 1
                        Case 1.5
                            Old = 2
                        Case 2.0
                            Old = 3
                        Case 2.5
                            Old = 4
                        Case 3.0
                            Old = 5
                        Case 5.0
                            Old = 6
                    End Select
                    PoleWidth(Old).BackColor = ToColor(PenSelectedColor)
                End If
                ' With n buttons, enabled button i uses image i and disabled button i uses image
                ' i+n. For example, with seven buttons, disabled button 0 uses image 7.
                For i = 0 To cDrawPicture.GetUbound(PoleWidth, 0)
                    If i <> Old Then
                        PoleWidth(i).BackColor = SystemColors.Control
                    End If
                    lblPoleWidthName(i).Enabled = blnWk
                    PoleWidth(i).Enabled = blnWk
                    PoleWidth(i).Image = ImageListPoleWidth.Images(i)
                Next i
            Else
                For i = 0 To cDrawPicture.GetUbound(PoleWidth, 0)
                    lblPoleWidthName(i).Enabled = blnWk
                    PoleWidth(i).BackColor = SystemColors.Control
                    PoleWidth(i).Enabled = blnWk
                    PoleWidth(i).Image = ImageListPoleWidth.Images(i + cDrawPicture.GetUbound(PoleWidth, 0) + 1)
                Next i
            End If
        Catch
        End Try

    End Sub


    ''' <summary>
    ''' Draws the raised frame, and while the colour swatches are enabled, outlines the selected
    ''' swatch in black. An empty SelectedLabelColorRect means nothing is outlined.
    ''' </summary>
    Private Sub PanelFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelFontColor.Paint
        Dim tmpblnWork As Boolean
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)
        ' The first swatch's Enabled state stands for the whole group.
        tmpblnWork = LabelColor(0).Enabled
        If tmpblnWork = True Then
            If Not (SelectedLabelColorRect.IsEmpty) Then
                e.Graphics.DrawRectangle(Pens.Black, SelectedLabelColorRect)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same frame-and-outline drawing as the font-colour panel, using lblBrush(0) as the enabled
    ''' flag and SelectedPanelBrushColorRect as the outline.
    ''' </summary>
    Private Sub PanelBrush_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelBrush.Paint
        Dim tmpblnWork As Boolean
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)
        tmpblnWork = lblBrush(0).Enabled
        If tmpblnWork = True Then
            If Not (SelectedPanelBrushColorRect.IsEmpty) Then
                e.Graphics.DrawRectangle(Pens.Black, SelectedPanelBrushColorRect)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the pointer leaves the panel, every button not carrying the selection colour goes back
    ''' to the control colour, so only the chosen weight stays marked.
    ''' </summary>
    Private Sub PanelLineWeight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelLineWeight.MouseLeave
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(LineWeight, 0)
            If LineWeight(i).BackColor <> ToColor(PenSelectedColor) Then
                LineWeight(i).BackColor = SystemColors.Control
            End If
        Next i
    End Sub

    Private Sub PanelLineWeight_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelLineWeight.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Resets every pen-style button except the one carrying the selection colour when the pointer
    ''' leaves the panel.
    ''' </summary>
    Private Sub PanelPenStyle_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelPenStyle.MouseLeave
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(PenStyle, 0)
            If PenStyle(i).BackColor <> ToColor(PenSelectedColor) Then
                PenStyle(i).BackColor = SystemColors.Control
            End If
        Next i
    End Sub

    Private Sub PanelPenStyle_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPenStyle.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Clicking the panel background hides the pole-width panel.
    ''' </summary>
    Private Sub PanelPoleWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelPoleWidth.Click
        CType(sender, Panel).Visible = False
    End Sub

    ''' <summary>
    ''' Resets every pole-width button except the one carrying the selection colour when the pointer
    ''' leaves the panel.
    ''' </summary>
    Private Sub PanelPoleWidth_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelPoleWidth.MouseLeave
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(PoleWidth, 0)
            If PoleWidth(i).BackColor <> ToColor(PenSelectedColor) Then
                PoleWidth(i).BackColor = SystemColors.Control
            End If
        Next i
    End Sub

    Private Sub PanelPoleWidth_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPoleWidth.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Each tick scrolls the view by the current middle-button shift. ShowCursor may snap the local
    ''' copies of the shift to a direction, so the scroll follows the cursor arrow shown.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim tmpHShift As Integer = MiddleHshift
        Dim tmpVShift As Integer = MiddleVshift

        Dim fHScrollValue As Single
        Dim fVScrollValue As Single

        PicView.Cursor = ShowCursor(tmpHShift, tmpVShift)
        If FlagMiddleMoveX = True Then
            ' Clamps the new position to 0..HMaxValue. For example, 100 plus a shift of 10 with
            ' HMaxValue 105 gives 105.
            fHScrollValue = HScrollValue + tmpHShift
            If fHScrollValue < 0 Then
                fHScrollValue = 0
            ElseIf fHScrollValue > HMaxValue Then
                fHScrollValue = HMaxValue
            End If
            HScroll1.Value = CInt(fHScrollValue)
            ' HScrollValue keeps the unrounded Single value, so fractional movement is not lost
            ' between ticks.
            HScrollValue = fHScrollValue
        End If
        If FlagMiddleMoveY = True Then

            fVScrollValue = VScrollvalue + tmpVShift
            If fVScrollValue < 0 Then
                fVScrollValue = 0
            ElseIf fVScrollValue > VMaxValue Then
                fVScrollValue = VMaxValue
            End If
            VScroll1.Value = CInt(fVScrollValue)
            VScrollvalue = fVScrollValue
        End If
        PicView.Refresh()
        ' The Old values are updated only after the refresh, so they hold the position that was
        ' just drawn.
        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue

    End Sub


    ''' <summary>
    ''' Picks a pan cursor from the direction of the shift and snaps the ByRef shift values in
    ''' place. If both are zero, no branch matches, the result is NoMove2D and the shifts stay
    ''' unchanged.
    ''' </summary>
    Private Function ShowCursor(ByRef Hshift As Integer, ByRef Vshift As Integer) As Cursor
        Dim ResultCursor As Cursor = Cursors.NoMove2D
        Dim Kakudo As Single
        ' A purely horizontal shift gives PanEast or PanWest with no angle calculation.
        If Hshift > 0 And Math.Abs(Vshift) < 0.1 Then
            ResultCursor = Cursors.PanEast
            Vshift = 0
        ElseIf Hshift < 0 And Math.Abs(Vshift) < 0.1 Then
            ResultCursor = Cursors.PanWest
            Vshift = 0
        ElseIf Hshift >= 0 And Vshift > 0 Then
            ' Atan2(H, V) measures the angle from the vertical axis. For example, H=10 and V=3
            ' give about 73°, which falls in the east band, so V becomes 0. H=5 and V=4 give about
            ' 51°, which is diagonal, so both become 5.
            Kakudo = CSng(Math.Atan2(Hshift, Vshift) * 180 / Math.PI)
            ' Bands: below 22.5° counts as vertical, 22.5° to below 67.5° as diagonal, and up to
            ' 90° as horizontal. Each quadrant below repeats this using the absolute components.
            If Kakudo < 22.5 Then
                ResultCursor = Cursors.PanSouth
                Hshift = 0
            ElseIf Kakudo < 67.5 Then
                ResultCursor = Cursors.PanSE
                ' For a diagonal, both components take the larger magnitude, so the view moves at
                ' 45°.
                If Hshift > Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf Kakudo <= 90 Then
                ResultCursor = Cursors.PanEast
                Vshift = 0
            End If
        ElseIf Hshift <= 0 And Vshift > 0 Then
            ' Down-left quadrant. H is negated so the angle stays in 0..90.
            Kakudo = CSng(Math.Atan2(-Hshift, Vshift) * 180 / Math.PI)
            If Kakudo < 22.5 Then
                ResultCursor = Cursors.PanSouth
                Hshift = 0
            ElseIf Kakudo < 67.5 Then
                ResultCursor = Cursors.PanSW
                If -Hshift > Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf Kakudo <= 90 Then
                ResultCursor = Cursors.PanWest
                Vshift = 0
            End If
        ElseIf Hshift <= 0 And Vshift < 0 Then
            ' Up-left quadrant. Both components are negated for the angle.
            Kakudo = CSng(Math.Atan2(-Hshift, -Vshift) * 180 / Math.PI)
            If Kakudo < 22.5 Then
                ResultCursor = Cursors.PanNorth
                Hshift = 0
            ElseIf Kakudo < 67.5 Then
                ResultCursor = Cursors.PanNW
                If -Hshift > -Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf Kakudo <= 90 Then
                ResultCursor = Cursors.PanWest
                Vshift = 0
            End If
        ElseIf Hshift >= 0 And Vshift < 0 Then
            ' Up-right quadrant. V is negated for the angle.
            Kakudo = CSng(Math.Atan2(Hshift, -Vshift) * 180 / Math.PI)
            If Kakudo < 22.5 Then
                ResultCursor = Cursors.PanNorth
                Hshift = 0
            ElseIf Kakudo < 67.5 Then
                ResultCursor = Cursors.PanNE
                If Hshift > -Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf Kakudo <= 90 Then
                ResultCursor = Cursors.PanEast
                Vshift = 0
            End If
        End If
        Return ResultCursor
    End Function

    ''' <summary>
    ''' Processes pending messages first so the menu is redrawn before the copy work starts.
    ''' </summary>
    Public Sub mnuMainPictureCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainPictureCopy.Click
        Application.DoEvents()
        MainPictureCopy()
    End Sub

    ''' <summary>
    ''' Copies the picture alone, without drawn objects, to the clipboard. It warns and stops when
    ''' no file is shown, and returns silently when no bitmap handle exists.
    ''' </summary>
    Private Sub MainPictureCopy()
        If emstrFileName = vbNullString Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Application.DoEvents()
        If hBitmap = 0 Then Return
        ' Pasted objects are removed before the copy.
        Call cAlbumObjectArray.DeletePastedObject()
        Dim lngBit As Integer, lngDummy As Integer
        ' The two values are passed on as the source width and height of hBitmap.
        Call GetPicSizeLong(lngDummy, lngBit)

        Dim imgPicture As Image = GetPictureWithoutObject(hBitmap, lngDummy, lngBit)
        If Not imgPicture Is Nothing Then
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetImage(imgPicture)
        End If
    End Sub

    Public Sub mnuMainPicturePlusObjectCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainPicturePlusObjectCopy.Click
        Application.DoEvents()
        MainPicturePlusObjectCopy()
    End Sub

    ''' <summary>
    ''' Copies PicView.Image, the displayed picture, to the clipboard. Clipboard failures are
    ''' ignored.
    ''' </summary>
    Private Sub MainPicturePlusObjectCopy()
        If emstrFileName = vbNullString Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Application.DoEvents()
        Call cAlbumObjectArray.DeletePastedObject() 'オブジェクトをクリア

        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetImage(PicView.Image)  'クリップボードのセット
        Catch
        End Try
    End Sub

    Public Sub mnuPictureCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPictureCopy.Click
        Application.DoEvents()
        MainPictureCopy()
    End Sub

    Public Sub mnuPicturePlusObjectCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicturePlusObjectCopy.Click
        Application.DoEvents()
        MainPicturePlusObjectCopy()
    End Sub

    ''' <summary>
    ''' Renders the bitmap handle into a new MaxPictW by MaxPictH Bitmap on a white background.
    ''' Returns Nothing when the handle is 0.
    ''' </summary>
    Public Function GetPictureWithoutObject(ByVal tmphDIBitmap As Integer, ByVal bW As Integer, ByVal bH As Integer) As Image
        Dim hDIBitmap As Integer
        Dim sBitmap As Bitmap
        Dim Graphis As Graphics
        Dim tBrush As Integer, hDC2 As Integer
        Dim hOldPen As Integer, hOldBrush As Integer, LRes As Integer
        Dim clrRect As cAPIFunctions.RECTEx
        Dim hOldBitmap As Integer
        Dim hDC As Integer
        Dim lngLeft As Integer, lngTop As Integer
        Dim lngWidth As Integer, lngHeight As Integer

        If tmphDIBitmap = 0 Then
            Return Nothing
        Else
            hDIBitmap = Nothing
        End If
        ' Fills in where and how large the picture is laid out for a source of bW by bH.
        SetPicturePosAndSize(lngLeft, lngTop, lngWidth, lngHeight, bW, bH)
        Dim fWaritsuke As Single
        Dim srcX As Integer, srcY As Integer, srcW As Integer, srcH As Integer
        ' When SizeIndex is above 0, only the part inside the scrolled viewport is copied, and it
        ' is placed at the viewport's origin.
        If SizeIndex > 0 Then
            ' Source pixels per displayed pixel, also used vertically, so both axes share one
            ' scale. For example, bW 2000 drawn 1000 wide gives 2.0, and scroll 300 with lngLeft
            ' 100 gives srcX (300-100)*2 = 400.
            fWaritsuke = CSng(bW / lngWidth)
            If HScrollValue <= lngLeft Then
                srcX = 0
            Else
                srcX = CInt((HScrollValue - lngLeft) * fWaritsuke)
            End If
            If VScrollvalue < lngTop Then
                srcY = 0
            Else
                srcY = CInt((VScrollvalue - lngTop) * fWaritsuke)
            End If

            ' The four cases depend on whether the picture's left and right edges fall inside the
            ' viewport. For example, with MaxPictW 600, lngLeft 100, lngWidth 1000 and scroll 300,
            ' both edges are outside, so srcW is 1200 and lngWidth becomes 600.
            If HScrollValue <= lngLeft And HScrollValue + MaxPictW >= lngLeft + lngWidth Then
                srcW = CInt(lngWidth * fWaritsuke)
            ElseIf HScrollValue <= lngLeft And HScrollValue + MaxPictW < lngLeft + lngWidth Then
                srcW = CInt((MaxPictW - (lngLeft - HScrollValue)) * fWaritsuke)
                lngWidth = CInt(MaxPictW - (lngLeft - HScrollValue))
            ElseIf HScrollValue > lngLeft And HScrollValue + MaxPictW >= lngLeft + lngWidth Then
                srcW = CInt((lngLeft + lngWidth - HScrollValue) * fWaritsuke)
                lngWidth = CInt(lngLeft + lngWidth - HScrollValue)
            Else
                srcW = CInt(MaxPictW * fWaritsuke)
                lngWidth = MaxPictW
            End If

            ' The same four-case clipping applied vertically with MaxPictH.
            If VScrollvalue <= lngTop And VScrollvalue + MaxPictH >= lngTop + lngHeight Then
                srcH = CInt(lngHeight * fWaritsuke)
            ElseIf VScrollvalue <= lngTop And VScrollvalue + MaxPictH < lngTop + lngHeight Then
                srcH = CInt((MaxPictH - (lngTop - VScrollvalue)) * fWaritsuke)
                lngHeight = CInt(MaxPictH - (lngTop - VScrollvalue))
            ElseIf VScrollvalue > lngTop And VScrollvalue + MaxPictH >= lngTop + lngHeight Then
                srcH = CInt((lngTop + lngHeight - VScrollvalue) * fWaritsuke)
                lngHeight = CInt(lngTop + lngHeight - VScrollvalue)
            Else
                srcH = CInt(MaxPictH * fWaritsuke)
                lngHeight = MaxPictH
            End If
            ' Converts the layout position to viewport coordinates. A picture starting left of the
            ' viewport is drawn from x 0.
            If HScrollValue <= lngLeft Then
                lngLeft = CInt(lngLeft - HScrollValue)
            Else
                lngLeft = 0
            End If
            If VScrollvalue <= lngTop Then
                lngTop = CInt(lngTop - VScrollvalue)
            Else
                lngTop = 0
            End If
        End If

        'メモリバッファを作成する
        sBitmap = New Bitmap(MaxPictW, MaxPictH)
        Graphis = Graphics.FromImage(sBitmap)
        hDC2 = Graphis.GetHdc.ToInt32
        hDC = cAPIFunctions.CreateCompatibleDC(hDC2)
        hOldBitmap = cAPIFunctions.SelectObject(hDC, tmphDIBitmap)
        hOldPen = cAPIFunctions.SelectObject(hDC2, hDIBitmap)
        ' Mode 4 is GDI's HALFTONE stretch mode. The brush origin is reset after it, as GDI
        ' requires after choosing halftone.
        cAPIFunctions.SetStretchBltMode(hDC2, 4)
        cAPIFunctions.SetBrushOrgEx(hDC2, 0, 0, 0)
        cAPIFunctions.SetRect(clrRect, 0, 0, MaxPictW, MaxPictH)
        ' A white solid brush clears the whole buffer first, so any area the picture does not
        ' cover stays white. The brush is deselected and deleted right after the fill.
        tBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        hOldBrush = cAPIFunctions.SelectObject(hDC2, tBrush)
        cAPIFunctions.FillRect(New System.IntPtr(hDC2), clrRect, tBrush)
        cAPIFunctions.SelectObject(hDC2, hOldBrush)
        cAPIFunctions.DeleteObject(tBrush)
        If SizeIndex > 0 Then
            LRes = cAPIFunctions.StretchBlt(hDC2, lngLeft, lngTop, lngWidth, lngHeight, hDC, srcX, srcY, srcW, srcH, cAPIFunctions.SRCCOPY)
        Else
            ' Without zoom, the whole bW by bH source is stretched into the laid-out rectangle.
            LRes = cAPIFunctions.StretchBlt(hDC2, lngLeft, lngTop, lngWidth, lngHeight, hDC, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)
        End If

        ' Restores the original GDI selections and releases the HDC before the Bitmap is returned,
        ' since the Graphics object owns that HDC until it is released.
        cAPIFunctions.SelectObject(hDC2, hOldPen)
        Graphis.ReleaseHdc(hDC2)
        cAPIFunctions.SelectObject(hDC, hOldBitmap)
        cAPIFunctions.DeleteDC(hDC)
        Return sBitmap
    End Function

    ''' <summary>
    ''' Left 90° turn, done with a 270° clockwise rotation of hBitmap. The view is hidden and reset
    ''' before the rotation, and shown again through the repaint only when a new handle comes back.
    ''' </summary>
    Private Sub L90Rotate()
        If emstrFileName = vbNullString Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If hBitmap = 0 Then Return
        Application.DoEvents()
        PicView.Visible = False
        Call ResetPicView()
        Dim lngWidth As Integer, lngHeight As Integer
        Dim tmphDIBitmap As Integer = cDrawPicture.Rotate270(hBitmap, lngWidth, lngHeight)
        If tmphDIBitmap <> 0 Then
            m_FlagGasituChange = True
            PicViewPreSet(tmphDIBitmap, True)
            PicturePaint(tmphDIBitmap, lngWidth, lngHeight)
            ' The old handle is passed as the previous bitmap before hBitmap is overwritten, so
            ' this order must be kept.
            SetPrePoshBitmap(hBitmap, tmphDIBitmap, "左90度回転")
            hBitmap = tmphDIBitmap
        End If
    End Sub

    ''' <summary>
    ''' Right 90° turn. Same sequence as L90Rotate, using Rotate90.
    ''' </summary>
    Private Sub R90Rotate()
        If emstrFileName = vbNullString Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Application.DoEvents()
        If hBitmap = 0 Then Return
        PicView.Visible = False
        Call ResetPicView()
        Dim lngWidth As Integer, lngHeight As Integer
        Dim tmphDIBitmap As Integer = cDrawPicture.Rotate90(hBitmap, lngWidth, lngHeight)
        If tmphDIBitmap <> 0 Then
            m_FlagGasituChange = True
            PicViewPreSet(tmphDIBitmap, True)
            PicturePaint(tmphDIBitmap, lngWidth, lngHeight)
            SetPrePoshBitmap(hBitmap, tmphDIBitmap, "右90度回転")
            hBitmap = tmphDIBitmap
        End If
    End Sub

    ''' <summary>
    ''' 180° turn. Same sequence as L90Rotate, using Rotate180.
    ''' </summary>
    Private Sub LR180Rotate()
        If emstrFileName = vbNullString Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If hBitmap = 0 Then Return
        Application.DoEvents()
        PicView.Visible = False
        Call ResetPicView()
        Dim lngWidth As Integer, lngHeight As Integer
        Dim tmphDIBitmap As Integer = cDrawPicture.Rotate180(hBitmap, lngWidth, lngHeight)
        If tmphDIBitmap <> 0 Then
            m_FlagGasituChange = True
            PicViewPreSet(tmphDIBitmap, True)
            PicturePaint(tmphDIBitmap, lngWidth, lngHeight)
            SetPrePoshBitmap(hBitmap, tmphDIBitmap, "180度回転")
            hBitmap = tmphDIBitmap
        End If
    End Sub

    ''' <summary>
    ''' Horizontal flip. A copy of hBitmap is taken first and recorded as the previous bitmap, with
    ''' hBitmap itself recorded as the current one. hBitmap is never reassigned here.
    ''' </summary>
    Private Sub LRInvert()
        Dim tmpBmp As Integer
        If emstrFileName = vbNullString Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If hBitmap = 0 Then Return
        Application.DoEvents()
        PicView.Visible = False
        Call ResetPicView()

        Dim lngWidth As Integer, lngHeight As Integer
        Dim tmphDIBitmap As Integer
        tmpBmp = mObjectCommon.CopyBitmap(hBitmap)
        ' A zero handle from CopyBitmap stops the operation with an out-of-memory message.
        If tmpBmp = 0 Then
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Exit Sub
        End If
        tmphDIBitmap = cDrawPicture.FlipHorizontal(hBitmap, lngWidth, lngHeight)

        If tmphDIBitmap <> 0 Then

            m_FlagGasituChange = True
            SetPrePoshBitmap(tmpBmp, hBitmap, "左右反転")
            PicturePaint(hBitmap, lngWidth, lngHeight)
        End If
    End Sub

    ''' <summary>
    ''' Asks for an angle through the modal angle dialog and rotates on OK. The result is read from
    ''' cDrawPicture.m_ReturnDialog, not from ShowDialog's return value.
    ''' </summary>
    Private Sub RotateAnyAngle()
        Dim tmpPath As String

        If emstrFileName = vbNullString Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If hBitmap = 0 Then Return
        Application.DoEvents()
        tmpPath = emstrFolderPath & emstrFileName
        ' The angle dialog is closed before it is shown again modally.
        Call ClosefrmAngle()
        frmAngle.ShowDialog(Me)
        If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
            Call ResetAngleDraw()
            Call ShowStatusAngleMsg()
            Application.DoEvents()
            Call DoRotate()
        ElseIf cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
            Call ResetAngleDraw()
            Call ShowStatusAngleMsg()
        End If
        Me.Select()
    End Sub

    ''' <summary>
    ''' Rotates hBitmap by m_sngRotateAngle. When m_FlagAngleWise is False the angle is negated, so
    ''' 30 becomes -30. A wait cursor is shown for the duration.
    ''' </summary>
    Private Sub DoRotate()
        Dim tmphDIBitmap As Integer
        Dim lngWidth As Integer, lngHeightZoom As Integer
        Dim sngKakudo As Single

        Me.Cursor = Cursors.WaitCursor
        If m_FlagAngleWise = True Then
            sngKakudo = m_sngRotateAngle
        Else
            sngKakudo = -1 * m_sngRotateAngle
        End If
        PicView.Visible = False
        Call ResetPicView()
        ' The rotated size comes back in lngWidth and lngHeightZoom and is used for the repaint.
        tmphDIBitmap = cDrawPicture.RotateAnyAngleEx(hBitmap, sngKakudo, lngWidth, lngHeightZoom)
        If tmphDIBitmap <> 0 Then
            m_FlagGasituChange = True
            PicViewPreSet(tmphDIBitmap, True)
            PicturePaint(tmphDIBitmap, lngWidth, lngHeightZoom)
            SetPrePoshBitmap(hBitmap, tmphDIBitmap, "角度を指定して回転")
            hBitmap = tmphDIBitmap
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Vertical flip, following the same copy-first undo scheme as LRInvert, using FlipVertical.
    ''' </summary>
    Private Sub UDInvert()
        Dim tmpBmp As Integer
        If emstrFileName = vbNullString Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If hBitmap = 0 Then Return
        Application.DoEvents()
        PicView.Visible = False
        Call ResetPicView()

        Dim lngWidth As Integer, lngHeight As Integer
        Dim tmphDIBitmap As Integer
        tmpBmp = mObjectCommon.CopyBitmap(hBitmap)
        If tmpBmp = 0 Then
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Exit Sub
        End If
        tmphDIBitmap = cDrawPicture.FlipVertical(hBitmap, lngWidth, lngHeight)
        If tmphDIBitmap <> 0 Then
            m_FlagGasituChange = True
            SetPrePoshBitmap(tmpBmp, hBitmap, "上下反転")
            PicturePaint(hBitmap, lngWidth, lngHeight)
        End If
    End Sub

    ''' <summary>
    ''' Crops hBitmap to m_TrimRect. It requires the trim frame to be shown and the rectangle to be
    ''' non-empty, where a non-zero IsRectEmpty result means empty.
    ''' </summary>
    Public Sub mnuTrim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrim.Click
        Dim tmphDIBitmap As Integer
        If FlagTrimShown = False Then Exit Sub
        If cAPIFunctions.IsRectEmpty(m_TrimRect) <> 0 Then Exit Sub 'TrimRectangleが空なら終了
        Application.DoEvents()
        PicView.Visible = False
        Call ResetPicView()
        ' The rectangle's left, top, right and bottom edges are passed unchanged.
        tmphDIBitmap = cDrawPicture.CutBitmap(hBitmap, m_TrimRect.intLeft, m_TrimRect.intTop, m_TrimRect.intRight, m_TrimRect.intBottom)
        If tmphDIBitmap <> 0 Then
            SetPrePoshBitmap(hBitmap, tmphDIBitmap, "トリミング")
            hBitmap = tmphDIBitmap
            PicViewPreSet(hBitmap, True)

            Dim lngBit As Integer, lngDummy As Integer
            ' The size is read after hBitmap is replaced, so the repaint uses the cropped size.
            Call GetPicSizeLong(lngDummy, lngBit)
            PicturePaint(hBitmap, lngDummy, lngBit)
            m_FlagGasituChange = True
        Else
            ' On failure the view hidden above is shown again.
            PicView.Visible = True
        End If
        ' The trim rectangle is cleared whether or not the crop succeeded.
        Call SetTrimEmpty()
    End Sub

    Public Sub mnuTrimCopyThisSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimCopyThisSize.Click
        Call TrimCopyThisSize()
    End Sub
    Private Sub mnuTrimCopyOrgSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimCopyOrgSize.Click
        Call TrimCopyOrgSize()
    End Sub

#Region " Designer Parts "
#End Region

End Class
End Namespace
