' Selection queries, zoom handling and style-popup handlers for the thumbnail picture editor form.
' The Include functions scan the columns of SelectedObjectClass, whose row 0 holds an object type
' and row 1 an id, and report which kinds of object are selected. Zoom in, zoom out and whole view
' step SizeIndex, rearrange PicView and rebuild both scrollbars so the image point under the mouse
' stays under it, keeping HScrollValue, VScrollvalue and their Old copies in step. The popup
' handlers read a swatch index from the sender's Tag, apply it to the selection through
' SetDrawStyle and SetFormatInfo, then redraw.
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Returns True as soon as one selected horizontal text box has a truthy PicInfo; entries whose
	''' object lookup yields Nothing are skipped. With nothing selected the loop runs zero times and
	''' the result is False.
	''' </summary>
	Private Function SelectedObjectClassIncludeSATUEIBI() As Boolean
		Dim i As Integer
		Dim ObjectType As EnumObjectSelect
		Dim mojiretu As cTextBox
		
		For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			ObjectType = SelectedObjectClass(0, i)
			If ObjectType = EnumObjectSelect.mm_YokoTextBox Then
				' The object is looked up by the type and id held in rows 0 and 1 of the same
				' column.
				mojiretu = CType(GetObjectClass(0, SelectedObjectClass(0, i), SelectedObjectClass(1, i)), cTextBox)
				If mojiretu Is Nothing Then GoTo DrawSelectedObjectNext
				If mojiretu.PicInfo Then
					mojiretu = Nothing
					Return True
				End If
				mojiretu = Nothing
			End If
DrawSelectedObjectNext: 
		Next 
		Return False
	End Function
	
    '選択オブジェクトの中に線があるか
	Private Function SelectedObjectClassIncludeLine() As Boolean
		Dim j As Integer
		
		
		For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			If SelectedObjectClass(0, j) = EnumObjectSelect.mm_Line Or SelectedObjectClass(0, j) = EnumObjectSelect.mm_YokoLine Then
				Return True
			End If
		Next 
		Return False
	End Function
	
    '選択オブジェクトの中に括弧があるか
	Private Function SelectedObjectClassIncludeBracket() As Boolean
		Dim j As Integer
		
		
		For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			If SelectedObjectClass(0, j) = EnumObjectSelect.mm_bracket Or SelectedObjectClass(0, j) = EnumObjectSelect.mm_YokoBracket Or SelectedObjectClass(0, j) = EnumObjectSelect.mm_TateBracket Then
				Return True
			End If
		Next 
		Return False
	End Function
	
	''' <summary>
	''' Like the bracket check, but also requires the bracket's FlagTextBoxShow to be set; n stays
	''' 0, so the lookup always passes 0 as the first argument.
	''' </summary>
	Private Function SelectedObjectClassIncludeBracketTextBox() As Boolean
		Dim n As Integer
		
		Dim SelObj As Object
		n = 0
		
		Dim i As Integer
		For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			If SelectedObjectClass(0, i) = EnumObjectSelect.mm_bracket Or SelectedObjectClass(0, i) = EnumObjectSelect.mm_YokoBracket Or SelectedObjectClass(0, i) = EnumObjectSelect.mm_TateBracket Then
				SelObj = GetSelectedObjectClass(n, i)
				' FlagTextBoxShow is read late-bound through Object, so this relies on every
				' bracket type exposing that member.
				If SelObj.FlagTextBoxShow Then
					Return True
				End If
			End If
		Next 
		Return False
	End Function
	
    '選択オブジェクトの中に四角があるか
	Private Function SelectedObjectClassIncludeRect() As Boolean
		Dim j As Integer
		
		
		For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			If SelectedObjectClass(0, j) = EnumObjectSelect.mm_FreeRect Or SelectedObjectClass(0, j) = EnumObjectSelect.mm_rect Then
				Return True
			End If
		Next 
		Return False
	End Function
	
    '選択オブジェクトの中に四角があるか
	Private Function SelectedObjectClassIncludeRectTextBox() As Boolean
		Dim p As Integer
		
		Dim SelObj As Object
		p = 0
		
		Dim i As Integer
		For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			If SelectedObjectClass(0, i) = EnumObjectSelect.mm_FreeRect Or SelectedObjectClass(0, i) = EnumObjectSelect.mm_rect Then
				SelObj = GetSelectedObjectClass(p, i)
				If SelObj.FlagTextBoxShow Then
					Return True
				End If
			End If
		Next 
		Return False
	End Function
	
    '選択オブジェクトの中に多角形があるか
	Private Function SelectedObjectClassIncludePolygon() As Boolean
		Dim j As Integer
		
		
		For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			If SelectedObjectClass(0, j) = EnumObjectSelect.mm_polygon Then
				Return True
			End If
		Next 
		Return False
	End Function
	'選択オブジェクトの中に文字があるか
	Private Function SelectedObjectClassIncludeTextBox() As Boolean
		Dim j As Integer
		
		
		For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			If SelectedObjectClass(0, j) = EnumObjectSelect.mm_MojiTextBox Or SelectedObjectClass(0, j) = EnumObjectSelect.mm_YokoTextBox Or SelectedObjectClass(0, j) = EnumObjectSelect.mm_RyakuTextBox Then
				Return True
			End If
		Next 
		Return False
	End Function
	
	''' <summary>
	''' True only when every selected object is a pole, all poles have a StartID other than -1, and
	''' all share the same StartID. Example: StartIDs 3 and 3 give True, 3 and 4 give False, and any
	''' non-pole gives False. An empty selection returns True.
	''' </summary>
	Private Function SelectedObjectClassIncludeOnlyPoleLink() As Boolean
		Dim selectID As Integer
		Dim selectPole As cPole
		Dim SelectPoleID As Integer
		Dim i As Integer
		Dim DrawStyleibutton As EnumObjectSelect
		selectID = 0
		' -1 means no StartID has been recorded yet; the first linked pole sets it and later poles
		' are compared against it.
		SelectPoleID = -1
		For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			DrawStyleibutton = SelectedObjectClass(0, i)
			Select Case DrawStyleibutton
				Case EnumObjectSelect.mm_Pole
					selectPole = CType(GetSelectedObjectClass(selectID, i), cPole)
					If selectPole.StartID = -1 Then
						selectPole = Nothing
						Return False
					Else
						If SelectPoleID = -1 Then
							SelectPoleID = selectPole.StartID
						Else
							If selectPole.StartID <> SelectPoleID Then
								selectPole = Nothing
								Return False
							End If
						End If
					End If
					selectPole = Nothing
				Case Else
					'ポールリンク以外に該当するオブジェクトが選択されている場合
					Return False
			End Select
		Next 
		Return True
	End Function
	''' <summary>
	''' True only when every selected object is a pole flagged as a measure pole; a pole lookup that
	''' returns Nothing is skipped, and an empty selection returns True.
	''' </summary>
	Private Function SelectedObjectClassIncludeOnlyMeasurePole() As Boolean
		Dim selectID As Integer
		Dim selectPole As cPole
		Dim i As Integer
		selectID = 0
		For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			Select Case SelectedObjectClass(0, i)
				Case EnumObjectSelect.mm_Pole
					selectPole = CType(GetSelectedObjectClass(selectID, i), cPole)
					If selectPole Is Nothing Then GoTo DrawSelectedObjectNext
					If selectPole.FlagMeasurePole = False Then
						selectPole = Nothing
						Return False
					End If
					selectPole = Nothing
				Case Else
					'ポール以外に該当するオブジェクトが選択されている場合
					Return False
			End Select
DrawSelectedObjectNext: 
		Next 
		Return True
	End Function
	''' <summary>
	''' True only when every selected object is a plain pole, meaning no StartID link (-1) and not a
	''' measure pole; lookups returning Nothing are skipped and an empty selection returns True.
	''' </summary>
	Private Function SelectedObjectClassIncludeOnlyPole() As Boolean
		Dim selectID As Integer
		Dim selectPole As cPole
		Dim i As Integer
		selectID = 0
		For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			Select Case SelectedObjectClass(0, i)
				Case EnumObjectSelect.mm_Pole
					selectPole = CType(GetSelectedObjectClass(selectID, i), cPole)
					If selectPole Is Nothing Then GoTo DrawSelectedObjectNext
					If selectPole.StartID <> -1 Or selectPole.FlagMeasurePole = True Then
						selectPole = Nothing
						Return False
					End If
					selectPole = Nothing
				Case Else
					'ポール以外に該当するオブジェクトが選択されている場合
					Return False
			End Select
DrawSelectedObjectNext: 
		Next 
		Return True
	End Function
	
	''' <summary>
	''' Moves the system mouse pointer to a point given in PicView client coordinates.
	''' </summary>
	Private Sub SetCursor(ByVal PX As Single, ByVal PY As Single)
		System.Windows.Forms.Cursor.Position = PicView.PointToScreen(New System.Drawing.Point(PX, PY))
	End Sub
	''' <summary>
	''' Zooms in one step, keeping the image point under the mouse fixed on screen when the mouse is
	''' inside PicView.
	''' </summary>
	Private Sub 拡大描画()
		Dim OverX, OverY As Integer 'HScroll1、VSCroll1の大きさ
		Dim SetZoom As Boolean '指定された点にCursorを移動するかのフラグ
		Dim CurX, CurY As Single 'カーソルの位置（ピクチャーコントロールの座標）
		Dim W, H As Integer 'ピクチャコントロールの大きさ
		Dim NewHScroll_Value, NewVScroll_Value As Single 'HScrollの変更後の値
		Dim OldHScroll_Value, OldVScroll_Value As Single 'HScrollの変更前の値
		Dim PWWidth As Integer
		' Any error in a later step is skipped and execution continues, so a failing control
		' update does not abort the rest of the rebuild.
		On Error Resume Next
		
		
		SizeIndex = SizeIndex + 1
		' Nmax is the upper bound; at the top step the index is restored and nothing changes.
		If SizeIndex > Nmax Then
			SizeIndex = SizeIndex - 1
			Exit Sub
		End If
		
		With PicView.PointToClient(System.Windows.Forms.Cursor.Position)
			CurX = .X
			CurY = .Y
		End With
		SetZoom = True
		
		With PicView.ClientRectangle
			' With the pointer outside PicView the view centre is used as the anchor and the
			' pointer is not moved at the end.
			If Not (.Contains(CurX, CurY)) Then
				CurX = PicView.ClientRectangle.Width / 2
				CurY = PicView.ClientRectangle.Height / 2
				SetZoom = False
			End If
		End With
		
		' Runs before the scroll calculations, which read VirtualPicWidth, VirtualPicHeight and
		' SizeRate.
		PicViewArrange()
		PanelCorner.Visible = False
		With BackPanel.ClientRectangle
			W = .Width
			H = .Height
		End With
		
		If VirtualPicWidth <= MaxPictW Then
			NewHScroll_Value = 0
			OldHScroll_Value = HScrollValue * SizeRate
			OverY = 0
		Else
			'拡大前後での指定された点の座標の差の計算
			NewHScroll_Value = HScrollValue + CurX
			' Anchor formula: new offset = (old offset + cursor) * SizeRate - cursor. Example:
			' HScrollValue 100, CurX 50, SizeRate 2 gives 300 - 50 = 250, so image point 150, now
			' at 300, is still 50 pixels from the left edge.
			NewHScroll_Value = NewHScroll_Value * SizeRate - CurX
			If NewHScroll_Value < 0 Then NewHScroll_Value = 0
			OldHScroll_Value = HScrollValue * SizeRate
			' OverY holds the horizontal bar's height, the space it takes from the vertical view;
			' OverX below holds the vertical bar's width.
			OverY = HScroll1.Height
		End If
		
		If VirtualPicHeight <= H Then
			NewVScroll_Value = 0
			OldVScroll_Value = VScrollvalue * SizeRate
			OverX = 0
		Else
			NewVScroll_Value = VScrollvalue + CurY
			NewVScroll_Value = NewVScroll_Value * SizeRate - CurY
			If NewVScroll_Value < 0 Then NewVScroll_Value = 0
			OldVScroll_Value = VScrollvalue * SizeRate
			OverX = VScroll1.Width
		End If
		
		' Marks the following scrollbar Value changes as done by code, so handlers can tell them
		' apart from user scrolling.
		FlagScroll = True
		With VScroll1
			.Visible = False
			If VirtualPicHeight > H - OverY Then
				.Value = 0
				SetVScrollPos(W, H, OverY)
				' The largest Value a scrollbar reaches is Maximum - LargeChange + 1, so VMaxValue
				' equals the hidden height. Example: height 1000, H 400, OverY 17 leaves 383
				' visible and VMaxValue 617.
				.Maximum = VirtualPicHeight - (H - OverY) + .LargeChange - 1
				VMaxValue = .Maximum - .LargeChange + 1
				If NewVScroll_Value > VMaxValue Then NewVScroll_Value = VMaxValue
				.Value = NewVScroll_Value
				OldVScrollValue = OldVScroll_Value
				' Recomputes where the anchor point now sits on screen using the old VScrollvalue,
				' so it must run before VScrollvalue is overwritten; if clamping changed the
				' offset, the pointer follows the point.
				CurY = (CurY + VScrollvalue) * SizeRate - NewVScroll_Value
				VScrollvalue = NewVScroll_Value
				.Visible = True
				.Refresh()
			Else
				.Visible = False
				.Value = 0
				' An unused bar keeps a placeholder range and zero offset.
				.Maximum = 500 + .LargeChange - 1
				CurY = (CurY + VScrollvalue) * SizeRate - NewVScroll_Value
				VScrollvalue = 0
				OldVScrollValue = OldVScroll_Value
			End If
		End With
		
		With HScroll1
			.Visible = False
			If VirtualPicWidth > W - OverY Then
				.Value = 0
				SetHScrollPos(W, H, OverX)
				.Maximum = VirtualPicWidth - (MaxPictW - OverX) + .LargeChange - 1
				If VScroll1.Maximum - VScroll1.LargeChange + 1 <> 0 Then
					' Scales the horizontal step to the vertical step by the ratio of the two
					' scroll ranges. Example: vertical SmallChange 10, horizontal range 600,
					' vertical range 300 gives 20; it is at least 1, and 80 when the vertical
					' range is zero.
					PWWidth = Int(VScroll1.SmallChange * (.Maximum - .LargeChange + 1) / (VScroll1.Maximum - VScroll1.LargeChange + 1))
					If PWWidth < 1 Then PWWidth = 1
				Else
					PWWidth = 80
				End If
				.SmallChange = PWWidth
				HMaxValue = .Maximum - .LargeChange + 1
				If NewHScroll_Value > HMaxValue Then NewHScroll_Value = HMaxValue
				.Value = NewHScroll_Value
				CurX = (CurX + HScrollValue) * SizeRate - NewHScroll_Value
				OldHScrollValue = OldHScroll_Value
				HScrollValue = NewHScroll_Value
				.Visible = True
				.Refresh()
			Else
				.Visible = False
				.Value = 0
				.Maximum = 500 + .LargeChange - 1
				CurX = (CurX + HScrollValue) * SizeRate - NewHScroll_Value
				HScrollValue = 0
				OldHScrollValue = OldHScroll_Value
			End If
		End With
		FlagScroll = False
		
		If SetZoom Then SetCursor(CurX, CurY)
		
		' PanelCorner fills the square where the two bars meet, so it is shown only when both bars
		' are needed.
		If VirtualPicHeight > H - OverY And VirtualPicWidth > W - OverY Then
			With PanelCorner
				.Parent = Me
				.SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + VScroll1.Height, VScroll1.Width, HScroll1.Height)
				.BringToFront()
				.Visible = True
			End With
		Else
			PanelCorner.Visible = False
		End If
		CommentInfoPictureShow()
		' The Old copies are synced to the final offsets once redrawing is done.
		OldVScrollValue = VScrollvalue
		OldHScrollValue = HScrollValue
	End Sub
	''' <summary>
	''' Zooms out one step with the same anchor-preserving scroll rebuild as zoom in; SizeIndex
	''' cannot drop below 0.
	''' </summary>
	Private Sub 縮小描画()
		Dim OverX, OverY As Integer 'HScroll1、VSCroll1の大きさ
		Dim SetZoom As Boolean '指定された点にCursorを移動するかのフラグ
		Dim CurX, CurY As Single 'カーソルの位置（ピクチャーコントロールの座標）
		Dim W, H As Integer 'ピクチャコントロールの大きさ
		Dim NewHScroll_Value, NewVScroll_Value As Single 'HScrollの変更後の値
		Dim OldHScroll_Value As Object 'HScrollの変更前の値
		Dim OldVScroll_Value As Single
		Dim PWWidth As Integer
		On Error Resume Next
		
		
		SizeIndex = SizeIndex - 1
		If SizeIndex < 0 Then
			SizeIndex = SizeIndex + 1
			Exit Sub
		End If
		
		With PicView.PointToClient(System.Windows.Forms.Cursor.Position)
			CurX = .X
			CurY = .Y
		End With
		SetZoom = True
		
		With PicView.ClientRectangle
			If Not (.Contains(CurX, CurY)) Then
				CurX = PicView.ClientRectangle.Width / 2
				CurY = PicView.ClientRectangle.Height / 2
				SetZoom = False
			End If
		End With
		
		PicViewArrange()
		
		With BackPanel.ClientRectangle
			W = .Width
			H = .Height
		End With
		
		' Here both bars are decided by comparing the virtual size with the full BackPanel size W
		' and H.
		If VirtualPicWidth > W Then
			'拡大前後での指定された点の座標の差の計算
			NewHScroll_Value = HScrollValue + CurX
			NewHScroll_Value = NewHScroll_Value * SizeRate - CurX
			OldHScroll_Value = HScrollValue * SizeRate
			If NewHScroll_Value < 0 Then
				NewHScroll_Value = 0
				OldHScroll_Value = HScrollValue * SizeRate
			End If
			OverY = HScroll1.Height
		Else
			NewHScroll_Value = 0
			OldHScroll_Value = HScrollValue * SizeRate
			OverY = 0
		End If
		If VirtualPicHeight > H Then
			NewVScroll_Value = VScrollvalue + CurY
			NewVScroll_Value = NewVScroll_Value * SizeRate - CurY
			If NewVScroll_Value < 0 Then NewVScroll_Value = 0
			OldVScroll_Value = VScrollvalue * SizeRate
			OverX = VScroll1.Width
		Else
			NewVScroll_Value = 0
			OldVScroll_Value = VScrollvalue * SizeRate
			OverX = 0
		End If
		FlagScroll = True 'マウスクリックによるスクロールと異なることの識別
		With VScroll1
			.Visible = False
			If VirtualPicHeight > H Then
				.Value = 0
				SetVScrollPos(W, H, OverY)
				.Maximum = VirtualPicHeight - (H - OverY) + .LargeChange - 1
				VMaxValue = .Maximum - .LargeChange + 1
				If NewVScroll_Value > VMaxValue Then NewVScroll_Value = VMaxValue
				.Value = NewVScroll_Value
				OldVScrollValue = OldVScroll_Value
				CurY = (CurY + VScrollvalue) * SizeRate - NewVScroll_Value
				VScrollvalue = NewVScroll_Value
				.Visible = True
				.Refresh()
			Else
				.Visible = False
				.Value = 0
				.Maximum = 500 + .LargeChange - 1
				CurY = (CurY + VScrollvalue) * SizeRate - NewVScroll_Value
				VScrollvalue = 0
				OldVScrollValue = OldVScroll_Value
			End If
		End With
		
		With HScroll1
			.Value = 0
			.Visible = False
			If VirtualPicWidth > W Then
				.Value = 0
				SetHScrollPos(W, H, OverX)
				' The horizontal range subtracts only the visible width left beside the vertical
				' bar.
				.Maximum = VirtualPicWidth - (W - OverX) + .LargeChange - 1
				If VScroll1.Maximum - VScroll1.LargeChange + 1 <> 0 Then
					PWWidth = Int(VScroll1.SmallChange * (.Maximum - .LargeChange + 1) / (VScroll1.Maximum - VScroll1.LargeChange + 1))
					If PWWidth < 1 Then PWWidth = 1
				Else
					PWWidth = 80
				End If
				.SmallChange = PWWidth
				HMaxValue = .Maximum - .LargeChange + 1
				If NewHScroll_Value > HMaxValue Then NewHScroll_Value = HMaxValue
				.Value = NewHScroll_Value
				OldHScrollValue = OldHScroll_Value
				CurX = (CurX + HScrollValue) * SizeRate - NewHScroll_Value
				HScrollValue = NewHScroll_Value
				.Visible = True
				.Refresh()
			Else
				.Visible = False
				.Value = 0
				.Maximum = 500 + .LargeChange - 1
				CurX = (CurX + HScrollValue) * SizeRate - NewHScroll_Value
				HScrollValue = 0
				OldHScrollValue = OldHScroll_Value
			End If
		End With
		FlagScroll = False 'マウスクリックによるスクロールと異なることの識別
		
		If SetZoom Then SetCursor(CurX, CurY)
		
		If VirtualPicHeight > H And VirtualPicWidth > W Then
			With PanelCorner
				.Parent = Me
				.SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + VScroll1.Height, VScroll1.Width, HScroll1.Height)
				.BringToFront()
				.Visible = True
			End With
		Else
			PanelCorner.Visible = False
		End If
		CommentInfoPictureShow()
		OldVScrollValue = VScrollvalue
		OldHScrollValue = HScrollValue
	End Sub
	''' <summary>
	''' Returns to the whole-picture view: zoom step 0, no scrollbars, zero offsets, and only zoom
	''' in left enabled.
	''' </summary>
	Private Sub 全体表示()
		SizeIndex = 0
		HScroll1.Visible = False
		VScroll1.Visible = False
		HScrollValue = 0
		VScrollvalue = 0
		PanelCorner.Visible = False
		拡大ToolStripButton1.Enabled = True
		縮小ToolStripButton1.Enabled = False
		ToolStrip1.Refresh()
		PicViewArrange()
		CommentInfoPictureShow()
	End Sub
	''' <summary>
	''' Closes every pen and brush popup and clears the matching toolbar check states and brush
	''' flag.
	''' </summary>
	Private Sub PanelPenBrushVisibleFalse()
		PanelBrush.Visible = False
		PanelLineWeight.Visible = False
		PanelPenStyle.Visible = False
		PanelPoleWidth.Visible = False
		線の太さToolStripButton2.Checked = False
		線のスタイルToolStripButton2.Checked = False
		FlagPanelBrushShow = False
	End Sub
	Private Sub PanelFontColorVisibleFalse()
		PanelFontColor.Visible = False
		FlagPanelFontColorShow = False
	End Sub
	''' <summary>
	''' Applies the clicked line-weight swatch to the selection; with nothing selected it does
	''' nothing.
	''' </summary>
	Private Sub LineWeight_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim Index As Integer
		Dim FormatInfo As mCommentInfo.FormatInfo
		
		With CType(sender, PictureBox)
			Index = .Tag
		End With
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
			Exit Sub
		End If
        PanelLineWeight.Visible = False
        LineWeight(Index).BackColor = cAlbum2.ToColor(PenSelectedColor)
        SetDrawStyle(Index, cPublicVar.EnumDrawStyle.MM_LineWeight)
        ' Only the field for this setting is filled in; the text key passed to SetFormatInfo names
        ' the setting being applied.
        FormatInfo.LineWeightIndex = Index
        SetFormatInfo(0, "線の太さ", FormatInfo)
		DrawAutoShape(Nothing)
		ReDrawObjectWithTextBox(True)
	End Sub
	Private Sub PanelPenStyle_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles PanelPenStyle.Click
		With CType(sender, Panel)
			.Visible = False
		End With
	End Sub
	''' <summary>
	''' The swatch index from Tag is mapped to a pen style by GetPenStyle; that style is applied,
	''' recorded in the format info and kept in OldPenStyle.
	''' </summary>
	Private Sub PenStyle_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim PenIndex, Index As Integer
		Dim FormatInfo As mCommentInfo.FormatInfo
		
		With CType(sender, PictureBox)
			Index = .Tag
		End With
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
			Exit Sub
		End If
        Me.PenStyle(Index).BackColor = cAlbum2.ToColor(PenSelectedColor)
        PanelPenStyle.Visible = False
        PenIndex = GetPenStyle(Index)
		SetDrawStyle(PenIndex, cPublicVar.EnumDrawStyle.MM_LineStyle)
		FormatInfo.PenStyle = PenIndex
		SetFormatInfo(0, "線のスタイル", FormatInfo)
		OldPenStyle = PenIndex
		DrawAutoShape(Nothing)
		ReDrawObjectWithTextBox(True)
	End Sub
	''' <summary>
	''' Maps swatch index 0 to 6 onto pole widths 0.5, 1, 1.5, 2, 2.5, 3 and 5; any other index
	''' leaves the width at 0.
	''' </summary>
	Private Sub PoleWidth_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim Index As Integer
		Dim PoleWidthHenkou As Single
		Dim FormatInfo As mCommentInfo.FormatInfo
		
		With CType(sender, PictureBox)
			Index = .Tag
		End With
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
			Exit Sub
		End If
        PoleWidth(Index).BackColor = cAlbum2.ToColor(PenSelectedColor)
        PanelPoleWidth.Visible = False
		Select Case Index
			Case 0
				PoleWidthHenkou = 0.5
			Case 1
				PoleWidthHenkou = 1
			Case 2
				PoleWidthHenkou = 1.5
			Case 3
				PoleWidthHenkou = 2
			Case 4
				PoleWidthHenkou = 2.5
			Case 5
				PoleWidthHenkou = 3
            Case 6
                PoleWidthHenkou = 5

		End Select
		FormatInfo.PoleWidth = PoleWidthHenkou
		SetFormatInfo(0, "支柱幅", FormatInfo)
		DrawAutoShape(Nothing)
		ReDrawObjectWithTextBox(True)
	End Sub
	''' <summary>
	''' Hover highlight for pole-width swatches. With no selection or several objects, swatches
	''' already in the selected colour are left alone; with exactly one object, the swatch matching
	''' its current width is left alone.
	''' </summary>
	Private Sub PoleWidth_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Index, OldPoleType As Integer
		Dim OldPoleWidth As Single
		Dim Button As System.Windows.Forms.MouseButtons = e.Button
		Dim SelObj As Object
		Dim i As Integer
		
		With CType(sender, PictureBox)
			Index = .Tag
		End With
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Or cDrawPicture.GetUbound(SelectedObjectClass, 1) > 0 Then
			For i = 0 To cDrawPicture.GetUbound(PoleWidth, 0)
				If PoleWidth(i).BackColor <> cAlbum2.ToColor(PenSelectedColor) Then
					If i = Index Then
                        PoleWidth(i).BackColor = cAlbum2.ToColor(PenMouseMoveColor)
                    Else
						PoleWidth(i).BackColor = System.Drawing.SystemColors.Control
					End If
				End If
			Next 
			Exit Sub
		End If
		SelObj = GetSelectedObjectClass(0, 0)
		If SelObj Is Nothing Then Exit Sub
		OldPoleWidth = SelObj.PoleWidth
		' Inverse of the width table in PoleWidth_Click; a width not in the table leaves
		' OldPoleType at 0.
		Select Case OldPoleWidth
			Case 0.5
				OldPoleType = 0
			Case 1
				OldPoleType = 1
			Case 1.5
				OldPoleType = 2
			Case 2
				OldPoleType = 3
			Case 2.5
				OldPoleType = 4
			Case 3
				OldPoleType = 5
            Case 5
                OldPoleType = 6
        End Select
		For i = 0 To cDrawPicture.GetUbound(PoleWidth, 0)
			If i <> OldPoleType Then
				If i = Index Then
                    PoleWidth(i).BackColor = cAlbum2.ToColor(PenMouseMoveColor)
                Else
                    PoleWidth(i).BackColor = System.Drawing.SystemColors.Control
                End If
            End If
		Next 
	End Sub
	''' <summary>
	''' Applies the clicked colour swatch to fill, line or font colour, depending on BrushSelect.
	''' </summary>
	Private Sub lblBrush_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim BrushColorIndex As Integer
		Dim FormatInfo As mCommentInfo.FormatInfo
		With CType(sender, Label) '文字ＩＤ
			BrushColorIndex = .Tag
		End With
		' The empty-selection check applies only in mm_ExPic mode; in other modes the colour is
		' applied even with nothing selected.
		If cPublicVar.m_PHFTCSelect <> cPublicVar.EnumPHFTC.mm_ExPic Then
		Else
			If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
				Exit Sub
			End If
		End If
		
		Dim X1, Y1, X2, Y2 As Integer
		With lblBrush(BrushColorIndex)
			X1 = .Left - 2
			Y1 = .Top - 3
			X2 = .Left + .Width
			Y2 = .Top + .Height
		End With
		' Outlines the clicked swatch in black on the panel's surface.
		Using graphics As System.Drawing.Graphics = PanelBrush.CreateGraphics()
			graphics.DrawRectangle(System.Drawing.Pens.Black, X1, Y1, X2 - X1, Y2 - Y1)
		End Using
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
		If BrushSelect = EnumBrushSelect.mm_BrushColor Then
			'塗りつぶしの色変更の場合
			SetDrawStyle(BrushColorIndex, cPublicVar.EnumDrawStyle.MM_BrushColor)
			PicBrushButton2.BackColor = cAlbum2.ToColor(retColor(BrushColorIndex))
			PicBrushButton2.BorderStyle = System.Windows.Forms.BorderStyle.None
			PicBrushButton2.Refresh()
			FormatInfo.BackColorIndex = BrushColorIndex
			SetFormatInfo(0, "塗りつぶしの色", FormatInfo)
			DrawAutoShape(Nothing)
		Else
			'線の色、フォントの色変更の場合
			If BrushSelect = EnumBrushSelect.mm_LineColor Then
				' Line colour changes take effect only in mm_ExPic mode.
				If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic Then
					SetDrawStyle(BrushColorIndex, cPublicVar.EnumDrawStyle.MM_LineColor)
					PicLineButton2.BackColor = cAlbum2.ToColor(retColor(BrushColorIndex))
					PicLineButton2.BorderStyle = System.Windows.Forms.BorderStyle.None
					PicLineButton2.Refresh()
					FormatInfo.LineColorIndex = BrushColorIndex
					SetFormatInfo(0, "線の色", FormatInfo)
					DrawAutoShape(Nothing)
				End If
			ElseIf BrushSelect = EnumBrushSelect.mm_FontColor Then
				SetDrawStyle(BrushColorIndex, cPublicVar.EnumDrawStyle.MM_FontColor)
				PicFontButton2.BackColor = cAlbum2.ToColor(retColor(BrushColorIndex))
				PicFontButton2.Refresh()
				FormatInfo.RectFontColorIndex = BrushColorIndex
				SetFormatInfo(0, "フォントの色", FormatInfo)
				DrawAutoShape(Nothing)
			End If
		End If
		ReDrawObjectWithTextBox(True)
	End Sub
	''' <summary>
	''' Clears fill or line colour with index -1; the preview button goes to the control colour with
	''' a single border to show the empty state.
	''' </summary>
	Private Sub lblNoBrush_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblNoBrush.Click
		Dim FormatInfo As mCommentInfo.FormatInfo
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
			Exit Sub
		End If
		
		lblNoBrush.BackColor = cAlbum2.ToColor(PenSelectedColor)
        PanelBrush.Visible = False
		FlagPanelBrushShow = False
        If BrushSelect = EnumBrushSelect.mm_BrushColor Then
			'塗りつぶしの色を透明にする場合
			SetDrawStyle(-1, cPublicVar.EnumDrawStyle.MM_BrushColor)
			PicBrushButton2.BackColor = System.Drawing.SystemColors.Control
			PicBrushButton2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
			PicBrushButton2.Refresh()
			FormatInfo.BackColorIndex = -1
			SetFormatInfo(0, "塗りつぶしの色", FormatInfo)
			DrawAutoShape(Nothing)
		Else
			'線の色を透明にする場合
			If BrushSelect = EnumBrushSelect.mm_LineColor Then
				SetDrawStyle(-1, cPublicVar.EnumDrawStyle.MM_LineColor) '透明色にする
				' Clearing the line colour also switches the line style to 5 and records a null
				' pen style.
				SetDrawStyle(5, cPublicVar.EnumDrawStyle.MM_LineStyle)
				PicLineButton2.BackColor = System.Drawing.SystemColors.Control
				PicLineButton2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
				PicLineButton2.Refresh()
				FormatInfo.PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
				SetFormatInfo(0, "線のスタイル", FormatInfo)
				DrawAutoShape(Nothing)
			End If
		End If
		ReDrawObjectWithTextBox(True)
	End Sub
	Private Sub PanelBrush_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles PanelBrush.Click
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	''' <summary>
	''' Closes the line-weight popup and unchecks its toolbar button, looked up by key in
	''' ToolStrip2.
	''' </summary>
	Private Sub PicLineWeight_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs)
		
        PanelLineWeight.Visible = False
        CType(ToolStrip2.Items("線の太さ"), System.Windows.Forms.ToolStripButton).Checked = False
    End Sub
	''' <summary>
	''' Hover highlight for line-weight swatches, active only when exactly one object is selected;
	''' the swatch at the object's current LineWeightIndex keeps its colour. The loop covers ten
	''' swatches, indexes 0 to 9.
	''' </summary>
	Private Sub LineWeight_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim i, Index, SelectedIndex As Integer
		Dim SelObj As Object
		
		With CType(sender, PictureBox) '線の種類
			Index = .Tag
		End With
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Or cDrawPicture.GetUbound(SelectedObjectClass, 1) > 0 Then
			Exit Sub
		End If
		SelObj = GetSelectedObjectClass(0, 0)
		If SelObj Is Nothing Then Exit Sub
		SelectedIndex = CInt(SelObj.LineWeightIndex)
		For i = 0 To 9
			If i <> SelectedIndex Then
				If i = Index Then
					LineWeight(i).BackColor = cAlbum2.ToColor(PenMouseMoveColor)
				Else
					LineWeight(i).BackColor = System.Drawing.SystemColors.Control
				End If
			End If
		Next 
	End Sub
	Private Sub PanelLineWeight_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles PanelLineWeight.Click
		With CType(sender, Panel)
			.Visible = False
		End With
	End Sub
	''' <summary>
	''' On leaving the popup, resets every swatch not in the selected colour, removing the hover
	''' highlight.
	''' </summary>
	Private Sub PanelLineWeight_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles PanelLineWeight.Leave
		Dim i As Integer
		For i = 0 To cDrawPicture.GetUbound(LineWeight, 0)
			If LineWeight(i).BackColor <> cAlbum2.ToColor(PenSelectedColor) Then LineWeight(i).BackColor = System.Drawing.SystemColors.Control
		Next 
	End Sub
End Class
End Namespace
