' Renders ellipse objects through a GDI+ routine or directly onto a Win32 device context, and
' manages the floating text box used to edit an ellipse's text. SetEllipse chooses per object
' between only painting the shape and also sizing, styling and showing the YokoText box of the
' form returned by GetDrawForm. That choice depends on the selection, the object's text-box flag
' and the shared TextBoxSelectedMode. DrawEllipse maps page coordinates to device units and
' selects a temporary pen and brush. It draws the shape, rotated or not, restores the previous GDI
' objects and draws the ellipse's text last.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Module mEllipseDraw
	
	Public Sub SetEllipse(ByVal Pict As PictureBox, ByVal g As System.Drawing.Graphics, ByVal cObject As cEllipse, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjNum As Integer)
		Dim MyForm As Object

        MyForm = mObjectCommon.GetDrawForm

		' Any statement below that fails is skipped and execution continues, so the text box can
		' end up only partly configured.
		On Error Resume Next
		
		Dim lngColor As Integer
        Dim lngBackColor As Integer
        Dim FontStyle As System.Drawing.FontStyle
        Dim tmpX1 As Single
        Dim tmpY1 As Single
        Dim X2 As Single
        Dim Y2 As Single
		Dim objFontSize As Single
		Dim tmpPageScale As Single
		
		tmpPageScale = mObjectCommon.GetPageScaleExtend(Pict)
		' A grouped ellipse that is selected switches the shared mode to move and is only painted,
		' so grouped objects never open the text box for input.
		If (cObject.FlagGrouped And mObjectCommon.SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Ellipse, ObjNum) = True) Then
			mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
            GDIPlusmEllipseDraw.GDIPlusDrawEllipse(g, tmpPageScale, cObject, Xorg, Yorg)
			Exit Sub
		End If
		
        Dim rect As System.Drawing.RectangleF

        With cObject
            ' Page units become pixels relative to the origin: for example, with PL 10, scale 1.5
            ' and Xorg 4, tmpX1 is 19.
            tmpX1 = Xorg + .PL * tmpPageScale
            tmpY1 = Yorg + .pt * tmpPageScale
            X2 = .pW * tmpPageScale
            Y2 = .pH * tmpPageScale

            ' Only the font colour index is kept here, not a resolved colour; it is compared with
            ' 39 when the fallback background is chosen below.
            lngColor = .RectFontColorIndex

        End With

		
		' Only a selected ellipse with its text box shown and the mode set to input gets the
		' editable box. A selected ellipse outside input mode also hides the box, and every path
		' still paints the shape.
		If mObjectCommon.SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Ellipse, Index) Then
			If cObject.FlagTextBoxShow = False Then
                GDIPlusmEllipseDraw.GDIPlusDrawEllipse(g, tmpPageScale, cObject, Xorg, Yorg)
				Exit Sub
			End If
			
			If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                GDIPlusmEllipseDraw.GDIPlusDrawEllipse(g, tmpPageScale, cObject, Xorg, Yorg)
				lngBackColor = mObjectDraw.retColor((cObject.BackColorIndex))
				objFontSize = cObject.RectFontSize * tmpPageScale
				' The scaled font size is clamped to at least 2, so a small zoom cannot produce a
				' zero or near-zero font.
				If objFontSize < 2 Then objFontSize = 2
				' A rotated ellipse places the box over the rectangle from
				' GetRotatedEllipseTextBoxRect instead of the unrotated bounds computed above.
				If cObject.rotation <> 0 Then
                    rect = mEllipseObject.GetRotatedEllipseTextBoxRect(cObject)

                    tmpX1 = Xorg + rect.Left * tmpPageScale
                    tmpY1 = Yorg + rect.Top * tmpPageScale
                    X2 = rect.Width * tmpPageScale
                    Y2 = rect.Height * tmpPageScale

                End If
				With MyForm.YokoText
					MyForm.FlagText = True
					If cObject.RectFontBold Then FontStyle = FontStyle Or FontStyle.Bold
					If cObject.RectULine Then FontStyle = FontStyle Or FontStyle.Underline
					Dim oldFont As System.Drawing.Font = .Font
					.Font = New System.Drawing.Font(mFontName.GetFontNameArray(cObject.RectFontName), objFontSize, FontStyle)
					' The old font is disposed only if it was really replaced and is not the
					' parent's font, because a control can share its parent's font object.
					If oldFont IsNot Nothing AndAlso Not Object.ReferenceEquals(oldFont, .Font) AndAlso .Parent IsNot Nothing AndAlso Not Object.ReferenceEquals(oldFont, .Parent.Font) Then oldFont.Dispose()
					' The box is positioned relative to the form's stored parent offsets, not to
					' the picture box.
					.Left = MyForm.YokoTextParentLeft + tmpX1
					.Top = MyForm.YokoTextParentTop + tmpY1
					.Width = X2
					.Height = Y2
					.ForeColor = cAlbum2.ToColor(mObjectDraw.retColor((cObject.RectFontColorIndex)))
                    .TextAlign = cObject.RectAlignH
                    ' A fill value of -1 means no fill. In that case the two named forms get
                    ' white, or green when the font index is 39, and all other forms get green.
                    If lngBackColor <> -1 Then
                        .BackColor = cAlbum2.ToColor(lngBackColor)
                    ElseIf MyForm.Name = "CommentInfo" Or MyForm.Name = "frmThumbNailPicEdit" Then
                        If lngColor <> 39 Then
                            .BackColor = System.Drawing.Color.White
                        Else
                            .BackColor = System.Drawing.Color.Green
                        End If
                    Else
                        .BackColor = System.Drawing.Color.Green
                    End If
					.BringToFront()
					.Visible = True
					.Refresh()
				End With
				
				With cObject
					' Vertical alignment runs after the font and size are set, and it receives
					' them through the text box.
					mYokoTextBoxDraw.YokoTextBoxVerticalAlignment(.strText, MyForm.YokoText, .RectAlignV)
				End With
                ' Focus moves only when the box is visible and still in input mode, the selection
                ' array's upper bound is 0, and this ellipse is among the selected.
                If ((mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input And cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = 0) And (mObjectCommon.SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Ellipse, Index) = True)) Then
                    If MyForm.YokoText.Visible Then MyForm.YokoText.Focus()
                End If
                MyForm.FlagText = False
            Else
                With MyForm.YokoText
                    .Visible = False
                End With
                GDIPlusmEllipseDraw.GDIPlusDrawEllipse(g, tmpPageScale, cObject, Xorg, Yorg)
            End If
        Else
            GDIPlusmEllipseDraw.GDIPlusDrawEllipse(g, tmpPageScale, cObject, Xorg, Yorg)
        End If
	End Sub
	
	Public Sub DrawEllipse(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal mObj As cEllipse, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
		On Error Resume Next
		
        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim lngHatchBrush As Integer
        Dim sngLineWeight As Single
        Dim lngLineColor As Integer
        Dim lngPenType As mObjectCommon.cPenStyle
        Dim TextBoxX, TextBoxY As Single

		With mObj
            X1 = Xorg + .PX1 * tmpPageScale
            Y1 = Yorg + .PY1 * tmpPageScale
            X2 = Xorg + .PX2 * tmpPageScale
            Y2 = Yorg + .PY2 * tmpPageScale
            ' A return value of -1 from retColor means no fill, and it selects the null brush
            ' below.
            lngHatchBrush = mObjectDraw.retColor((.BackColorIndex))
            sngLineWeight = mObjectDraw.retLineWeight((.LineWeightIndex))
            lngLineColor = mObjectDraw.retColor((.LineColorIndex))
            lngPenType = .PenStyle
        End With

        Dim sngLogLineWeightX As Single
        Dim sngLogLineWeightY As Single
		If mObj.FlagTextBoxShow Then
            Dim rect As System.Drawing.RectangleF

            If (mObj.AutoSize) Then
                ' AutoSize recomputes the corners in pixels and writes them back in page units.
                ' For example, with X1 30, Xorg 10 and scale 2, PX1 becomes 10.
                mYokoTextBoxDraw.GetReCalculatedX2Y2(mObj, tmpPageScale, X1, Y1, X2, Y2, mObjectCommon.EnumObjectSelect.mm_Ellipse, Xorg, Yorg)
                mObj.PX1 = (X1 - Xorg) / tmpPageScale
                mObj.PY1 = (Y1 - Yorg) / tmpPageScale
                mObj.PX2 = (X2 - Xorg) / tmpPageScale
                mObj.PY2 = (Y2 - Yorg) / tmpPageScale
            End If

            With mObj
                If .rotation <> 0 Then
                    rect = mEllipseObject.GetRotatedEllipseTextBoxRect(mObj)
                    ' These mark the bottom-right corner of the text area, which DrawYokoText
                    ' receives as its position.
                    TextBoxX = Xorg + (rect.Left + rect.Width) * tmpPageScale
                    TextBoxY = Yorg + (rect.Top + rect.Height) * tmpPageScale
                Else
                    TextBoxX = Xorg + (.PL + .pW) * tmpPageScale
                    TextBoxY = Yorg + (.pt + .pH) * tmpPageScale
                End If

                ' The bounds grow by half the line weight in pixels, with at least 1 on each side.
                ' If the product is 3, every edge moves out by 1.5.
                sngLogLineWeightX = (sngLineWeight * cPublicVar.CPointToPixelX / 2)
                sngLogLineWeightY = (sngLineWeight * cPublicVar.CPointToPixelY / 2)
                If sngLogLineWeightX < 1 Then sngLogLineWeightX = 1
                If sngLogLineWeightY < 1 Then sngLogLineWeightY = 1
                X1 = X1 - sngLogLineWeightX
                Y1 = Y1 - sngLogLineWeightY
                X2 = X2 + sngLogLineWeightX
                Y2 = Y2 + sngLogLineWeightY
            End With
        End If

        ' The new pen and brush are selected and the previous handles kept, so both can be
        ' restored before the new ones are deleted.
        Dim hNewPen As Integer = mObjectCommon.SetPenStyle((lngPenType), sngLineWeight, lngLineColor)
		Dim hOldPen As Integer = cAPIFunctions.SelectObject(pHDC, hNewPen)
		
		Dim hbr As mObjectCommon.LOGBRUSH
		If lngHatchBrush = -1 Then
			hbr.lbStyle = 1 'BS_NULL
			hbr.lbColor = 0
			hbr.lbHatch = 0
		Else
			hbr.lbStyle = 0 'BS_SOLID
			hbr.lbColor = lngHatchBrush
			hbr.lbHatch = 0
		End If
		Dim hNewBr As Integer = mObjectCommon.CreateBrushIndirect(hbr)
		Dim hOldBr As Integer = cAPIFunctions.SelectObject(pHDC, hNewBr)

        If mObj.rotation = 0 Then
            cAPIFunctions.Ellipse(pHDC, CInt(X1), CInt(Y1), CInt(X2), CInt(Y2))
        Else
            ' Centre and radii come from the corners: X1 10 and X2 50 give a centre of 30 and a
            ' radius of 20. The path is filled first and the outline is drawn over it.
            mEllipseObject.FillAPIRotatedEllipsePath(pHDC, New PointF((X1 + X2) / 2, (Y1 + Y2) / 2), Math.Abs((X2 - X1) / 2), Math.Abs((Y2 - Y1) / 2), mObj.rotation)
            mEllipseObject.DrawAPIRotatedEllipse(pHDC, New PointF((X1 + X2) / 2, (Y1 + Y2) / 2), Math.Abs((X2 - X1) / 2), Math.Abs((Y2 - Y1) / 2), mObj.rotation)
        End If

        cAPIFunctions.SelectObject(pHDC, hOldPen)
        cAPIFunctions.DeleteObject(hNewPen)
		cAPIFunctions.SelectObject(pHDC, hOldBr)
		cAPIFunctions.DeleteObject(hNewBr)
		
		' The text is drawn after the pen and brush are restored, so it lies on top of the shape.
		If mObj.FlagTextBoxShow Then
			mYokoTextBoxDraw.DrawYokoText(pHDC, TextBoxX, TextBoxY, tmpPageScale, mObj, mObjectCommon.EnumObjectSelect.mm_Ellipse, Xorg, Yorg)
        End If

    End Sub
End Module
End Namespace
