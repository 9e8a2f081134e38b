' Draws the album picture and its overlay objects into the PicView box, either scaled whole or
' cropped to the scrolled window when SizeIndex is above zero. Every paint path first calls
' SetPicturePosAndSize to get the picture's place in the virtual album, then turns the scroll
' position into a source rectangle and a clipped destination rectangle, and copies pixels with GDI
' StretchBlt in HALFTONE mode. PicturePaint builds a persistent PicView.Image and keeps the
' matching DIB section in PicViewhBitmap. PicturePaintEx paints straight onto a caller's Graphics,
' and SequentialPicturePaintEx paints one horizontal band of PicViewSubhBitmap. After each paint,
' DrawPicObject draws the overlay objects and the alignment toolbar buttons are brought in line
' with the computed placement.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

	'一枚ずつ処理した時に保存する変数

	'表示時の拡大率

	'表示ウィンドウの処理関連

	'仮想アルバムのサイズ

	'画像データの移動処理関連

	'現在表示されている画像データ

	'*** 20080204 *****************************************************************************
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

	'オブジェクト描画の揃え類

	Public Sub SequentialPicturePaintEx(ByVal bW As Integer, ByVal bH As Integer, ByVal bHFrom As Integer, ByVal bHTo As Integer)

		''''''************************************************************************************'''''
		'''' 機能 : 一枚ずつの表示処理
		'''''''''''*************************************************************************************''''

		Dim 文字色分け選択 As Boolean

		' The band is drawn straight onto the control's surface rather than into PicView.Image, so
		' it does not outlast the next repaint; g is disposed on both exit paths below.
		Dim g As Graphics
		g = Me.PicView.CreateGraphics

		Dim readDC, capDC As Integer
		Dim OldBmap As Integer
		Dim CmpBmap As Integer
		Dim hw As Integer

		Dim capTop As Integer
		Dim capWidth As Integer

		Dim rectTop As Integer
		Dim rectWidth As Integer
		Dim calHeight As Integer

		Dim CalPx As Single

		Dim pL, pT, pW, pH As Integer

		' pL, pT, pW and pH come back as the picture's rectangle in album coordinates; when
		' zoomed, the block below turns them into window coordinates clipped to MaxPictW by
		' MaxPictH.
		SetPicturePosAndSize(pL, pT, pW, pH, bW, bH)

		'表示するデータの指定領域の算出処理
		If SizeIndex > 0 Then
			' CalPx is source pixels per album pixel; a 4000 pixel wide bitmap placed 2000 wide
			' gives CalPx = 2.
			CalPx = bW / pW
			' rectTop holds the horizontal source offset and capTop the vertical one: the
			' scrolled-off part of the picture, scaled into bitmap pixels.
			If HScrollValue <= pL Then
				rectTop = 0
			Else
				rectTop = (HScrollValue - pL) * CalPx
			End If
			If VScrollvalue < pT Then
				capTop = 0
			Else
				capTop = (VScrollvalue - pT) * CalPx
			End If

			' The four cases clip the picture's width to the visible window. Example with pL=50,
			' pW=2000, HScrollValue=0, MaxPictW=800 and CalPx=2: the second case applies, giving a
			' source width of (800-50)*2 = 1500 and a drawn width of 750.
			If (HScrollValue <= pL And HScrollValue + MaxPictW >= pL + pW) Then
				rectWidth = pW * CalPx
			ElseIf (HScrollValue <= pL And HScrollValue + MaxPictW < pL + pW) Then
				rectWidth = (MaxPictW - (pL - HScrollValue)) * CalPx
				pW = MaxPictW - (pL - HScrollValue)
			ElseIf (HScrollValue > pL And HScrollValue + MaxPictW >= pL + pW) Then
				rectWidth = (pL + pW - HScrollValue) * CalPx
				pW = pL + pW - HScrollValue
			Else
				rectWidth = MaxPictW * CalPx
				pW = MaxPictW
			End If

			' Same clipping for height; capWidth is the visible source height in bitmap rows. With
			' pT=30, pH=1500, VScrollvalue=200 and MaxPictH=600 the last case applies: capWidth =
			' 600*CalPx and pH = 600.
			If (VScrollvalue <= pT And VScrollvalue + MaxPictH >= pT + pH) Then
				capWidth = pH * CalPx
			ElseIf (VScrollvalue <= pT And VScrollvalue + MaxPictH < pT + pH) Then
				capWidth = (MaxPictH - (pT - VScrollvalue)) * CalPx
				pH = MaxPictH - (pT - VScrollvalue)
			ElseIf (VScrollvalue > pT And VScrollvalue + MaxPictH >= pT + pH) Then
				capWidth = (pT + pH - VScrollvalue) * CalPx
				pH = pT + pH - VScrollvalue
			Else
				capWidth = MaxPictH * CalPx
				pH = MaxPictH
			End If

			' The picture's left edge becomes a window coordinate; a picture scrolled partly off
			' the left starts at 0.
			If HScrollValue <= pL Then
				pL = pL - HScrollValue
			Else
				pL = 0
			End If

			If VScrollvalue <= pT Then
				pT = pT - VScrollvalue
			Else
				pT = 0
			End If
		End If

		' The band limits are turned around so that rows given from the bottom of the bitmap are
		' counted from the top: with bH=1000, 800 and 600 become 200 and 400.
		bHFrom = bH - bHFrom
		bHTo = bH - bHTo

		' calHeight is the band's top in the window and hw its drawn height, both scaled by pH
		' over the visible source height.
		If SizeIndex > 0 Then
			' Band starting above the visible rows and ending inside them. Example with pT=0,
			' pH=500, capTop=100, capWidth=1000 and a band 300 to 500 (second case): calHeight =
			' 500*200/1000 = 100 and hw = 500*400/1000 - 100 = 100.
			If (bHFrom <= capTop And bHTo >= capTop And bHTo <= capTop + capWidth) Then
				calHeight = pT
				hw = pT + CInt(CSng(pH) * (bHTo - capTop) / capWidth) - calHeight
			ElseIf (bHFrom >= capTop And bHTo <= capTop + capWidth) Then
				calHeight = pT + CInt(CSng(pH) * (bHFrom - capTop) / capWidth)
				hw = pT + CInt(CSng(pH) * (bHTo - capTop) / capWidth) - calHeight
			ElseIf (bHFrom >= capTop And bHFrom <= capTop + capWidth And bHTo >= capTop + capWidth) Then
				calHeight = pT + CInt(CSng(pH) * (bHFrom - capTop) / capWidth)
				hw = pT + CInt(CSng(pH) * capWidth / capWidth) - calHeight
			Else
				' Any other arrangement of the band against the visible rows draws nothing.
				g.Dispose()
				Exit Sub
			End If
		Else
			' Unzoomed, the whole height is scaled: bH=1000, pH=500, pT=10 and a band 200 to 400
			' give calHeight=110 and hw=100.
			calHeight = pT + CInt(CSng(pH) * bHFrom / bH)
			hw = pT + CInt(CSng(pH) * bHTo / bH) - calHeight
		End If
		'''''''''''' ************************************************************************ *

		readDC = g.GetHdc()
		' The bitmap must be selected into a memory DC before StretchBlt can read from it; the
		' previous bitmap is kept in OldBmap so it can be selected back before the DC is deleted.
		capDC = CreateCompatibleDC(readDC)

		OldBmap = SelectObject(capDC, PicViewSubhBitmap)

		Dim oldStretchBltMode As Integer
		Dim oldStretchBltBrushOrgEx As Integer

		' HALFTONE gives smoothed scaling, and GDI needs the brush origin reset after switching to
		' this mode.
		oldStretchBltMode = SetStretchBltMode(readDC, cAPIFunctions.HALFTONE)
		oldStretchBltBrushOrgEx = SetBrushOrgEx(readDC, 0, 0, 0)

		'選択文字色化
		文字色分け選択 = IsFormShown("frmHLSSetting")

		'選択文字色化
		Dim WriteSelectedTextColor As Boolean
		WriteSelectedTextColor = False

		'''''''' **********************************************************************************
		Dim PicBpp As Integer
		Dim PicIsGray As Boolean
		Dim PicPalEntry As Integer
		cDrawPicture.GetBppPallet(PicViewSubhBitmap, PicBpp, PicIsGray, PicPalEntry)
		' WriteSelectedTextColor ends up True for bitmaps below 16 bits per pixel other than 8-bit
		' colour ones (8-bit grayscale and every other depth under 8 included); in those cases no
		' clipping is applied.
		If PicBpp < 16 Then
			If PicBpp = 8 Then
				If PicIsGray Then WriteSelectedTextColor = True
			Else
				WriteSelectedTextColor = True
			End If
		End If

		'トリミング処理用status
		Dim PolygonStatus As Integer
		' The trim polygon or lasso clip goes on only while the frmHLSSetting form is shown, so
		' the band is painted just inside that shape; ReSetTrimPolygon_LassoClip below gets the
		' same PolygonStatus to undo it.
		If Not WriteSelectedTextColor And _
				(FlagTrimPolygonShown Or FlagTrimLassoShown) Then
			If 文字色分け選択 Then
				SetTrimPolygon_LassoClip(readDC, PolygonStatus)
			End If
		End If

		If SizeIndex > 0 Then
			If (bHFrom <= capTop And bHTo >= capTop And bHTo <= capTop + capWidth) Then
				' The source rows match the case chosen for calHeight and hw above, so only the
				' part of the band inside the visible rows is copied.
				CmpBmap = StretchBlt(readDC, pL, calHeight, pW, hw, capDC, rectTop, capTop, rectWidth, bHTo - capTop, cAPIFunctions.SRCCOPY)
			ElseIf (bHFrom >= capTop And bHTo <= capTop + capWidth) Then
				CmpBmap = StretchBlt(readDC, pL, calHeight, pW, hw, capDC, rectTop, bHFrom, rectWidth, bHTo - bHFrom, cAPIFunctions.SRCCOPY)
			ElseIf (bHFrom >= capTop And bHFrom <= capTop + capWidth And bHTo >= capTop + capWidth) Then
				CmpBmap = StretchBlt(readDC, pL, calHeight, pW, hw, capDC, rectTop, bHFrom, rectWidth, capTop + capWidth - bHFrom, cAPIFunctions.SRCCOPY)
			End If
		Else
			' Unzoomed, the band is copied across the bitmap's full width.
			CmpBmap = StretchBlt(readDC, pL, calHeight, pW, hw, capDC, 0, bHFrom, bW, bHTo - bHFrom, cAPIFunctions.SRCCOPY)
		End If

		'選択文字色化
		If Not WriteSelectedTextColor And _
				(FlagTrimPolygonShown Or FlagTrimLassoShown) Then
			If 文字色分け選択 Then
				ReSetTrimPolygon_LassoClip(readDC, PolygonStatus)
			End If
		End If

		SetStretchBltMode(readDC, oldStretchBltMode)

		SelectObject(capDC, OldBmap)
		DeleteDC(capDC)

		' Painting clears the object selection. The HDC is released before DrawPicObject because
		' GDI+ drawing on g cannot run while an HDC from GetHdc is outstanding.
		EraseSelectedObjectClass()
		'*** 20080204 *****************************************************************************
		DrawObjectClass = EnumObjectSelect.mm_NonObject
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

		g.ReleaseHdc(readDC)

		' 描画処理 *************************************************************************************
		Call DrawPicObject((Me.PicView), 0, -HScrollValue, -VScrollvalue, g)

		g.Dispose()
	End Sub
	''' <summary>
	''' Paints onto a Graphics supplied by the caller without building PicView.Image. tmphDIBitmap
	''' is the picture to show; a zero handle draws only the overlay objects.
	''' </summary>
	Public Sub PicturePaintEx(ByVal g As Graphics, ByVal tmphDIBitmap As Integer, ByVal bW As Integer, ByVal bH As Integer)

		'''''''''''''''''''''''''''
		'スマート標示画像の描画テスト

		'''''''''''''''''''''''''''

		'オブジェクト処理の設定初期化

		''''***************************************************************************
		EndPolygonDraw()

		' Object editing is closed before repainting so that no half-finished polygon or text edit
		' is drawn over the new picture.
		ChangeTextBoxSelectedModeToMove(True)

		EraseSelectedObjectClass()

		'*** 20080204 *****************************************************************************
		DrawObjectClass = EnumObjectSelect.mm_NonObject
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

		Dim 文字色分け選択 As Boolean

		'****描画処理
		With PicView

			'if exists data of displayed ,then destroy image of displayed
			If .Image IsNot Nothing Then
				' PicView.Image is discarded on this path so the stored image does not cover what
				' is painted straight onto g.
				.Image.Dispose()

				.Image = Nothing
			End If
		End With

		' With no bitmap, PicViewhBitmap is deleted and zeroed so the handle is freed once and not
		' used again; placement is still recomputed so m_PicRect and the background board follow
		' the album size.
		If tmphDIBitmap = 0& Then
			emFlagPicAlignH = False
			emFlagPicAlignV = False
			SetPicAllAlignButton()

			If PicViewhBitmap <> 0 Then
				DeleteObject(PicViewhBitmap)
				PicViewhBitmap = 0
			End If

			Dim l, t, w, h As Integer
			SetPicturePosAndSize(l, t, w, h, bW, bH)

			' 描画処理 *************************************************************************************
			Call DrawPicObject((Me.PicView), 0, -HScrollValue, -VScrollvalue, g)
			' // 2005.03.23 余白のレイアウト変更によるパラメータ変更
			Me.PicView.Visible = True
			Exit Sub
		End If

		Dim pL, pT, pW, pH As Integer
		' Same source-rectangle calculation as in SequentialPicturePaintEx; here dstLeft, dstTop,
		' dstWidght and dstHeight hold the source rectangle inside tmphDIBitmap.
		SetPicturePosAndSize(pL, pT, pW, pH, bW, bH)

		'表示するデータの指定領域の算出処理

		Dim CalPx As Single
		Dim dstTop As Integer
		Dim dstLeft As Integer
		Dim dstWidght As Integer
		Dim dstHeight As Integer

		If SizeIndex > 0 Then
			CalPx = bW / pW

			If HScrollValue <= pL Then
				dstLeft = 0
			Else
				dstLeft = (HScrollValue - pL) * CalPx
			End If

			If VScrollvalue < pT Then
				dstTop = 0
			Else
				dstTop = (VScrollvalue - pT) * CalPx
			End If

			If (HScrollValue <= pL And HScrollValue + MaxPictW >= pL + pW) Then
				dstWidght = pW * CalPx
			ElseIf (HScrollValue <= pL And HScrollValue + MaxPictW < pL + pW) Then
				dstWidght = (MaxPictW - (pL - HScrollValue)) * CalPx
				pW = MaxPictW - (pL - HScrollValue)
			ElseIf (HScrollValue > pL And HScrollValue + MaxPictW >= pL + pW) Then
				dstWidght = (pL + pW - HScrollValue) * CalPx
				pW = pL + pW - HScrollValue
			Else
				dstWidght = MaxPictW * CalPx
				pW = MaxPictW
			End If

			If (VScrollvalue <= pT And VScrollvalue + MaxPictH >= pT + pH) Then
				dstHeight = pH * CalPx
			ElseIf (VScrollvalue <= pT And VScrollvalue + MaxPictH < pT + pH) Then
				dstHeight = (MaxPictH - (pT - VScrollvalue)) * CalPx
				pH = MaxPictH - (pT - VScrollvalue)
			ElseIf (VScrollvalue > pT And VScrollvalue + MaxPictH >= pT + pH) Then
				dstHeight = (pT + pH - VScrollvalue) * CalPx
				pH = pT + pH - VScrollvalue
			Else
				dstHeight = MaxPictH * CalPx
				pH = MaxPictH
			End If

			If HScrollValue <= pL Then
				pL = pL - HScrollValue
			Else
				pL = 0
			End If

			If VScrollvalue <= pT Then
				pT = pT - VScrollvalue
			Else
				pT = 0
			End If
		End If

		'選択文字色化
		文字色分け選択 = IsFormShown("frmHLSSetting")

		Dim readDC, capDC As Integer
		Dim OldBmap As Integer
		Dim Cret As Integer

		With PicView
			readDC = g.GetHdc()

			'OVERRAY



			If 文字色分け選択 And FlagSequentialDraw Then
				' While sequential drawing runs with the HLS form open and a trim shape shown,
				' hBitmap is first painted unclipped as the backdrop; tmphDIBitmap is then painted
				' only inside the trim shape, so the two pictures meet at its outline.
				If PicViewSubhBitmap <> 0& And (FlagTrimPolygonShown Or FlagTrimLassoShown) Then

					capDC = CreateCompatibleDC(readDC)
					OldBmap = SelectObject(capDC, hBitmap)

					Dim oldStretchBltMode As Integer
					Dim oldStretchBltBrushOrgEx As Integer

					oldStretchBltMode = SetStretchBltMode(readDC, cAPIFunctions.HALFTONE)
					oldStretchBltBrushOrgEx = SetBrushOrgEx(readDC, 0, 0, 0)

					If SizeIndex > 0 Then
						Cret = StretchBlt(readDC, pL, pT, pW, pH, capDC, dstLeft, dstTop, dstWidght, dstHeight, cAPIFunctions.SRCCOPY)
					Else
						Cret = StretchBlt(readDC, pL, pT, pW, pH, capDC, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)
					End If

					SetStretchBltMode(readDC, oldStretchBltMode)

					SelectObject(capDC, OldBmap)
					DeleteDC(capDC)

				End If
			End If

			' The main picture gets its own memory DC; the one above was already deleted.
			capDC = CreateCompatibleDC(readDC)
			OldBmap = SelectObject(capDC, tmphDIBitmap)

			Dim oldStretchBltMode1 As Integer
			Dim oldStretchBltBrushOrgEx1 As Integer

			oldStretchBltMode1 = SetStretchBltMode(readDC, cAPIFunctions.HALFTONE)
			oldStretchBltBrushOrgEx1 = SetBrushOrgEx(readDC, 0, 0, 0)

			'選択文字色化
			Dim PolygonStatus As Integer

			If 文字色分け選択 And FlagSequentialDraw Then
				If PicViewSubhBitmap <> 0& And (FlagTrimPolygonShown Or FlagTrimLassoShown) Then
					' Clipping is applied under the same conditions as the backdrop pass, so the
					' shape's inside shows tmphDIBitmap and its outside keeps hBitmap.
					SetTrimPolygon_LassoClip(readDC, PolygonStatus)
				End If
			End If

			If SizeIndex > 0 Then
				Cret = StretchBlt(readDC, pL, pT, pW, pH, capDC, dstLeft, dstTop, dstWidght, dstHeight, cAPIFunctions.SRCCOPY)
			Else
				Cret = StretchBlt(readDC, pL, pT, pW, pH, capDC, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)
			End If

			'選択文字色化
			If 文字色分け選択 And FlagSequentialDraw Then
				If PicViewSubhBitmap <> 0& And (FlagTrimPolygonShown Or FlagTrimLassoShown) Then
					ReSetTrimPolygon_LassoClip(readDC, PolygonStatus)
				End If
			End If

			SetStretchBltMode(readDC, oldStretchBltMode1)

			SelectObject(capDC, OldBmap)
			DeleteDC(capDC)

			' The HDC has to be released before g is used again for the overlay objects and the
			' cursor.
			g.ReleaseHdc(readDC)

			' 描画処理 *************************************************************************************
			Call DrawPicObject((Me.PicView), 0, -HScrollValue, -VScrollvalue, g)


			' NoMove2DCursor is drawn at NoMoveRectangle while either middle-move flag is set, on
			' top of everything else.
			If FlagMiddleMoveX Or FlagMiddleMoveY Then
				NoMove2DCursor.Draw(g, NoMoveRectangle)
			End If
		End With

	End Sub
	''' <summary>
	''' At size rate mm_Rate1 horizontal alignment is offered only when the picture sits more than
	''' one pixel from the left edge, meaning there is room to move it: pL=0 returns False and pL=40
	''' returns True. At any other rate it is always offered.
	''' </summary>
	Private Function IsPicAlignHValid(ByVal pL As Integer) As Boolean
		If emPicSizeRate = cPicSizeRate.EnumPicSizeRate.mm_Rate1 Then
			If pL > 1 Then
				IsPicAlignHValid = True
			Else
				IsPicAlignHValid = False
			End If
		Else
			IsPicAlignHValid = True
		End If
	End Function
	''' <summary>
	''' Vertical counterpart of IsPicAlignHValid, using the top offset pT.
	''' </summary>
	Private Function IsPicAlignVValid(ByVal pT As Integer) As Boolean
		If emPicSizeRate = cPicSizeRate.EnumPicSizeRate.mm_Rate1 Then
			If pT > 1 Then
				IsPicAlignVValid = True
			Else
				IsPicAlignVValid = False
			End If
		Else
			IsPicAlignVValid = True
		End If
	End Function
	Private Sub SetPicAllAlignButton()
		' The picture alignment buttons are updated only when GetUbound gives -1 for
		' SelectedObjectClass; otherwise they are left as they are.
		If GetUbound(SelectedObjectClass, 1) = -1 Then
			SetPicAlignHButton()
			SetPicAlignVButton()
		End If
	End Sub
	Private Sub SetPicAlignHButton()
		' The three buttons are enabled together from emFlagPicAlignH.
		Me.左寄せToolStripButton2.Enabled = emFlagPicAlignH
		Me.左右中央揃えToolStripButton2.Enabled = emFlagPicAlignH
		Me.右寄せToolStripButton2.Enabled = emFlagPicAlignH
		If emFlagPicAlignH Then
			' Exactly one button is checked to match emPicAlignH; a value matching no case leaves
			' the checked states unchanged.
			Select Case emPicAlignH
				Case nAlignH.mm_hLeft
					Me.左寄せToolStripButton2.Checked = True
					Me.左右中央揃えToolStripButton2.Checked = False
					Me.右寄せToolStripButton2.Checked = False
				Case nAlignH.mm_Center
					Me.左寄せToolStripButton2.Checked = False
					Me.左右中央揃えToolStripButton2.Checked = True
					Me.右寄せToolStripButton2.Checked = False
				Case nAlignH.mm_hRight
					Me.左寄せToolStripButton2.Checked = False
					Me.左右中央揃えToolStripButton2.Checked = False
					Me.右寄せToolStripButton2.Checked = True
			End Select
		Else
			Me.左寄せToolStripButton2.Checked = False
			Me.左右中央揃えToolStripButton2.Checked = False
			Me.右寄せToolStripButton2.Checked = False
		End If
	End Sub
	Private Sub SetPicAlignVButton()
		Me.上詰めToolStripButton2.Enabled = emFlagPicAlignV
		Me.上下中央揃えToolStripButton2.Enabled = emFlagPicAlignV
		Me.下詰めToolStripButton2.Enabled = emFlagPicAlignV
		If emFlagPicAlignV Then
			Select Case emPicAlignV
				Case nAlignV.mm_vUp
					Me.上詰めToolStripButton2.Checked = True
					Me.上下中央揃えToolStripButton2.Checked = False
					Me.下詰めToolStripButton2.Checked = False
				Case nAlignV.mm_vCenter
					Me.上詰めToolStripButton2.Checked = False
					Me.上下中央揃えToolStripButton2.Checked = True
					Me.下詰めToolStripButton2.Checked = False
				Case nAlignV.mm_vDown
					Me.上詰めToolStripButton2.Checked = False
					Me.上下中央揃えToolStripButton2.Checked = False
					Me.下詰めToolStripButton2.Checked = True
			End Select
		Else
			Me.上詰めToolStripButton2.Checked = False
			Me.上下中央揃えToolStripButton2.Checked = False
			Me.下詰めToolStripButton2.Checked = False
		End If
	End Sub
	Private Sub SetPicturePosAndSize(ByRef pL As Integer, ByRef pT As Integer, ByRef pW As Integer, ByRef pH As Integer, ByVal bW As Integer, ByVal bH As Integer)
		' A zero width or height falls back to the virtual album size, so the placement below
		' never works from an empty size.
		If bW = 0 Or bH = 0 Then
			bW = VirtualAlbumWidth
			bH = VirtualAlbumHeight
		End If
		' PicRectPictureShow takes its outputs in the order left, width, top, height, which
		' differs from this method's parameter order.
		PicRectPictureShow(pL, pW, pT, pH, bW, bH, VirtualAlbumHeight, VirtualAlbumWidth, Me.PageScale)

		''''***********************************************************
		''ビットマップ全てを表示する場合用

		If GetUbound(m_AlbumPicInfo, 0) >= emPicNum Then
			' The bounds check keeps emPicNum from indexing past m_AlbumPicInfo; a stretched
			' picture fills the whole album.
			If m_AlbumPicInfo(emPicNum).FlagPicStretch = True Then
				pL = 0
				pT = 0
				pW = VirtualAlbumWidth
				pH = VirtualAlbumHeight
			End If
		End If

		' Alignment validity is judged from the placement before GetPicSizeRateLocation moves the
		' picture for the size rate and alignment.
		emFlagPicAlignH = IsPicAlignHValid(pL)
		emFlagPicAlignV = IsPicAlignVValid(pT)
		GetPicSizeRateLocation(pL, pT, pW, pH, _
								VirtualAlbumWidth, VirtualAlbumHeight, _
								Me.emPicSizeRate, emPicAlignH, emPicAlignV)

		With m_PicRect
			' m_PicRect stores right and bottom as left plus width and top plus height.
			Call SetRect(m_PicRect, pL, pT, pL + pW, pT + pH)
		End With

		Dim lngBKBoardClipPicNum As Integer
		Dim tmpPObjectClass As cClipPic
		Dim lngObjNum As Integer
		lngBKBoardClipPicNum = GetBKBoardClipPicNum(lngObjNum)
		' The background board clip picture is moved only when GetBKBoardClipPicNum returns a
		' number above zero and sets lngObjNum to 0.
		If lngBKBoardClipPicNum > 0 AndAlso lngObjNum = 0 Then
			tmpPObjectClass = GetObjectClass(lngObjNum, EnumObjectSelect.mm_ClipPic, lngBKBoardClipPicNum)
			Call SetBKBoardLocation(tmpPObjectClass, False)
		End If
	End Sub
	''' <summary>
	''' Builds PicView.Image as a MaxPictW by MaxPictH window image of tmphDIBitmap on white. The
	''' DIB section behind it is kept in PicViewhBitmap, and the previous one is freed. Any
	''' exception is shown in a message box.
	''' </summary>
	Public Sub PicturePaint(ByVal tmphDIBitmap As Integer, ByVal bW As Integer, ByVal bH As Integer)

		Dim g As Graphics = Nothing

		Try

			'オブジェクト処理の設定初期化
			''''***************************************************************************
			EndPolygonDraw()

			ChangeTextBoxSelectedModeToMove(True)

			EraseSelectedObjectClass()

			' Lead, pole and measure drawing modes survive a repaint; every other drawing mode is
			' cancelled.
			If DrawObjectClass <> EnumObjectSelect.mm_Lead _
				And DrawObjectClass <> EnumObjectSelect.mm_Pole _
				And Not FlagMeasureDrawMode Then

				DrawObjectClass = EnumObjectSelect.mm_NonObject
			End If

			'''''''''''''''''''''''''****************************************************************************

			'****描画処理
			If tmphDIBitmap = 0& Then
				' A zero handle clears the image and the stored DIB, and only the overlay objects
				' are drawn.
				emFlagPicAlignH = False
				emFlagPicAlignV = False
				SetPicAllAlignButton()

				With PicView
					'if exists data of displayed ,then destroy image of displayed
					If .Image IsNot Nothing Then
						.Image.Dispose()

						.Image = Nothing
					End If
				End With
				If PicViewhBitmap <> 0 Then
					DeleteObject(PicViewhBitmap)
					PicViewhBitmap = 0
				End If

				Dim l, t, w, h As Integer
				SetPicturePosAndSize(l, t, w, h, bW, bH)

				' 描画処理 *************************************************************************************
				Call DrawPicObject((Me.PicView), 0, -HScrollValue, -VScrollvalue, Nothing)
				'''''' ***********************************************************************************
				' // 2005.03.23 余白のレイアウト変更によるパラメータ変更
				Me.PicView.Visible = True
				Exit Sub
			End If

			Dim pL, pT, pW, pH As Integer
			SetPicturePosAndSize(pL, pT, pW, pH, bW, bH)

			'表示するデータの指定領域の算出処理

			Dim CalPx As Single
			Dim rectTop As Integer
			Dim rectLeft As Integer
			Dim rectWidght As Integer
			Dim rectHeight As Integer

			If SizeIndex > 0 Then
				' The same source-rectangle calculation as the other paint methods: rectLeft,
				' rectTop, rectWidght and rectHeight are in bitmap pixels, and pL, pT, pW and pH
				' in window pixels.
				CalPx = bW / pW

				If HScrollValue <= pL Then
					rectLeft = 0
				Else
					rectLeft = (HScrollValue - pL) * CalPx
				End If

				If VScrollvalue < pT Then
					rectTop = 0
				Else
					rectTop = (VScrollvalue - pT) * CalPx
				End If

				If (HScrollValue <= pL And HScrollValue + MaxPictW >= pL + pW) Then
					rectWidght = pW * CalPx
				ElseIf (HScrollValue <= pL And HScrollValue + MaxPictW < pL + pW) Then
					rectWidght = (MaxPictW - (pL - HScrollValue)) * CalPx
					pW = MaxPictW - (pL - HScrollValue)
				ElseIf (HScrollValue > pL And HScrollValue + MaxPictW >= pL + pW) Then
					rectWidght = (pL + pW - HScrollValue) * CalPx
					pW = pL + pW - HScrollValue
				Else
					rectWidght = MaxPictW * CalPx
					pW = MaxPictW
				End If

				If (VScrollvalue <= pT And VScrollvalue + MaxPictH >= pT + pH) Then
					rectHeight = pH * CalPx
				ElseIf (VScrollvalue <= pT And VScrollvalue + MaxPictH < pT + pH) Then
					rectHeight = (MaxPictH - (pT - VScrollvalue)) * CalPx
					pH = MaxPictH - (pT - VScrollvalue)
				ElseIf (VScrollvalue > pT And VScrollvalue + MaxPictH >= pT + pH) Then
					rectHeight = (pT + pH - VScrollvalue) * CalPx
					pH = pT + pH - VScrollvalue
				Else
					rectHeight = MaxPictH * CalPx
					pH = MaxPictH
				End If

				If HScrollValue <= pL Then
					pL = pL - HScrollValue
				Else
					pL = 0
				End If

				If VScrollvalue <= pT Then
					pT = pT - VScrollvalue
				Else
					pT = 0
				End If
			End If

			With PicView
				'最大表示ウィンドウに表示する処理
				If .Image IsNot Nothing Then
					.Image.Dispose()

					.Image = Nothing
				End If
				' The image always has the full window size, whatever the picture's size or zoom.
				.Image = New Bitmap(MaxPictW, MaxPictH)
				g = Graphics.FromImage(.Image)

				g.Clear(Color.Black)	 '全体をいったん黒でクリア

				Dim readDC, capDC As Integer
				Dim OldBmap As Integer
				Dim brushDC As Integer
				Dim oldBrsh As Integer
				Dim hBrush As Integer
				Dim Cret As Integer

				readDC = g.GetHdc()

				'//05/08/03 保存データからの作成に変更
				capDC = CreateCompatibleDC(readDC)
				OldBmap = SelectObject(capDC, tmphDIBitmap)

				Dim hDib As BITMAPINFO
				With hDib
					.Initialize()
					.bmiHeader.biSize = Marshal.SizeOf(hDib.bmiHeader)
					.bmiHeader.biBitCount = 24
					' A positive biHeight makes a bottom-up 24-bit DIB the size of the window.
					.bmiHeader.biHeight = MaxPictH
					.bmiHeader.biWidth = MaxPictW
					.bmiHeader.biPlanes = 1
					.bmiHeader.biCompression = cAPIFunctions.BI_RGB

				End With

				Dim pbits As Integer
				Dim CmpBmap As Integer

				Dim hDIBitmap As Integer
				hDIBitmap = CreateDIBSection(readDC, hDib, cAPIFunctions.DIB_RGB_COLORS, pbits, 0, 0&)
				' If the DIB section cannot be created, the DC and HDC are released and the method
				' leaves PicView.Image black.
				If hDIBitmap = 0& Then
					SelectObject(capDC, OldBmap)
					DeleteDC(capDC)
					g.ReleaseHdc(readDC)
					g.Dispose()
					Exit Sub
				End If

				brushDC = CreateCompatibleDC(readDC)
				CmpBmap = SelectObject(brushDC, hDIBitmap)

				Dim oldStretchBltMode As Integer
				Dim oldStretchBltBrushOrgEx As Integer

				oldStretchBltMode = SetStretchBltMode(brushDC, cAPIFunctions.HALFTONE)
				oldStretchBltBrushOrgEx = SetBrushOrgEx(brushDC, 0, 0, 0)

				Dim lR As RECTEx
				SetRect(lR, 0, 0, MaxPictW, MaxPictH)
				' The DIB is filled white first, so the area outside the placed picture shows
				' white.
				hBrush = CreateSolidBrush(RGB(255, 255, 255))
				oldBrsh = SelectObject(brushDC, hBrush)
				FillRect(brushDC, lR, hBrush)

				SelectObject(brushDC, oldBrsh)
				DeleteObject(hBrush)


				' The picture is scaled into the DIB at its window position: the cropped source
				' rectangle when zoomed, the whole bitmap otherwise.
				If SizeIndex > 0 Then
					Cret = StretchBlt(brushDC, pL, pT, pW, pH, capDC, rectLeft, rectTop, rectWidght, rectHeight, cAPIFunctions.SRCCOPY)
				Else
					Cret = StretchBlt(brushDC, pL, pT, pW, pH, capDC, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)
				End If

				SetStretchBltMode(brushDC, oldStretchBltMode)

				SelectObject(capDC, OldBmap)
				DeleteDC(capDC)

				''Imgプロパティだけウィンドウサイズ

				SetRect(lR, 0, 0, MaxPictW, MaxPictH)
				' The window image is filled white as well before the DIB is copied in pixel for
				' pixel.
				hBrush = CreateSolidBrush(RGB(255, 255, 255))
				OldBmap = SelectObject(readDC, hBrush)
				FillRect(readDC, lR, hBrush)

				SelectObject(readDC, OldBmap)
				DeleteObject(hBrush)

				Cret = BitBlt(readDC, 0, 0, MaxPictW, MaxPictH, brushDC, 0, 0, cAPIFunctions.SRCCOPY)

				SelectObject(brushDC, CmpBmap)
				DeleteDC(brushDC)

				' PicViewhBitmap owns the DIB section: the old one is deleted here, and the new
				' one stays alive until the next paint or the zero-handle path frees it.
				If PicViewhBitmap <> 0 Then
					DeleteObject(PicViewhBitmap)
					'＊＊＊＊＊＊＊＊***********************************************************************
					PicViewhBitmap = 0
					''＊＊＊＊＊＊＊＊***********************************************************************
				End If

				PicViewhBitmap = hDIBitmap
				Call DisposePicViewImage()

				g.ReleaseHdc(readDC)
				g.Dispose()

				' The finished image is cloned into PicViewImage after the HDC is released and g
				' is disposed, so the copy holds the final pixels.
				If PicView.Image IsNot Nothing Then
					PicView.Refresh()
					PicViewImage = CType(PicView.Image.Clone(), Image)
				End If

				' 描画処理 *************************************************************************************
				Call DrawPicObject((Me.PicView), 0, -HScrollValue, -VScrollvalue, Nothing)
				''''' ***********************************************************************************

				'//05/02/18 下記処理追加
				Me.PicView.Visible = True
				Me.PicView.Refresh()

				'' 画像が入の場合のとき新設　　ボタン

				SetPicAllAlignButton()
			End With

		Catch ex As Exception
			' Any failure during painting is reported to the user instead of propagating, with the
			' application title as the caption.
			MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", _
							MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub
End Class
End Namespace
