' Handles mouse clicks, presses, moves, wheel turns and drag-drops on the album's page panels and
' page-edge stripes. A press on a page panel records the selected page, prepares the page context
' menu on a right press, and on a left press hit-tests the edges of titles, comments, pictures,
' headers and footers. A hit starts a splitter drag: it sets FlagPanelSplitterBarMove and one of
' the em...Index fields and shows PanelSplitterBar, which PagePanel_MouseMove then moves while the
' matching cAlbumMove check allows it. A left press outside the page's margin rectangle sets
' FlagYohakuClick, which the Click that follows uses in two-page layouts to turn pages. Wheel
' input goes to zoom, page turning or vertical scrolling, depending on the modifier keys held and
' the configured settings.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form
	
	'----ドラッグ・移動枠その1（変更）----
	
	Public Sub DisposePageStripe(ByVal i As Integer)
		
		' Calling this for an empty slot does nothing, so disposing the same index twice returns
		' quietly the second time.
		If PageStripe(i) Is Nothing Then
			Exit Sub
		End If
		
		' The handlers are detached before Dispose so the disposed PictureBox keeps no delegates
		' pointing at this form. RemoveHandler only detaches a delegate that matches the one
		' attached with AddressOf.
		RemoveHandler PageStripe(i).Click, AddressOf PageStripe_Click
		RemoveHandler PageStripe(i).MouseMove, AddressOf PageStripe_MouseMove
		
		PageStripe(i).Dispose()
		' Clearing the slot makes the Nothing guard above true on later calls.
		PageStripe(i) = Nothing
		
	End Sub
	
	
	Private Sub mnuPicReSetSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicReSetSelect.Click
		' Selection flags are cleared before the repaint so the refreshed panels no longer draw
		' any selection.
		cAlbum1.ReSetAlbumSelectedFlag()
		cAlbum1.PagePanelRefresh()
	End Sub
	
	Private Sub PagePanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		' Tag holds the panel's index into PagePanel; Option Strict Off lets the Object convert to
		' Integer here. Panel 0 maps to m_PageNumL and panel 1 to the page after it, as
		' PagePanel_MouseDown shows.
		Dim Index As Integer = CType(sender, PanelEx).Tag
		
		' While m_FlagPrePrint is set, clicks are ignored completely and the panel does not even
		' take focus.
		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If
		PagePanel(Index).Select()
		
		If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
			cAlbum1.ReSetAlbumSelectedFlag()
			PagePanel(Index).Refresh()
			MenuEnableFalse()
		Else
			MenuEnablePageHandle()
			' FlagYohakuClick was set by PagePanel_MouseDown for this same press, because Click is
			' raised after MouseDown. A left press in the margin area of panel 0 turns back and of
			' panel 1 turns forward. Right presses leave the flag False, so they never turn pages.
			If FlagYohakuClick = True Then
				Select Case Index
					Case 0
						PageBackward()
					Case 1
						PageForward()
				End Select
			End If
		End If
		
	End Sub
	
	Private Sub PagePanel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
		
		' Only drops that start from a thumbnail drag with at least one picture selected are
		' handled. Both of these early exits leave DragIndex untouched; every path inside the Try
		' resets it to -1.
		If cPublicVar.m_FlagThumbNailPicDragDrop = False Then
			Exit Sub
		End If
		
		If cPublicVar.m_SelectedTotalNum = 0 Then
			Exit Sub
		End If
		
		Try
			If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
				e.Effect = DragDropEffects.Copy
			End If
			
			cPublicVar.m_FlagPicDragDrop = False
			'空の場合
			If cPublicVar.LastPicNum = 0 Then
				If cAlbum1.PictureFirstAdd(- 1) = False Then
					DragIndex = - 1
					Exit Sub
				End If
				
				'追加ドラッグドロップの場合
			Else
				FlagExPicDrop = False
				' The dialog's outcome is read afterwards from cDrawPicture.m_ReturnDialog, not
				' from the value that ShowDialog returns.
				cPublicVar.m_FlagPicAdd = False
				
				PicAdd.ShowDialog()
				' The panels are repainted before the cancel check, so they refresh even when the
				' add is cancelled.
				cAlbum1.PagePanelRefresh()
				If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
					DragIndex = - 1
					Exit Sub
				End If
				
			End If
			
			If cPublicVar.LastPicNum > 0 Then
				mnuSubAlbum12.Enabled = True
			End If
			
			' MenuEnablePageHandle runs second, so any menu item that both calls touch ends in the
			' state MenuEnablePageHandle gives it.
			MenuEnableFalse()
			MenuEnablePageHandle()
			DragIndex = - 1
			
			SetThumbAdded()
			
			'Cancel処理
		Catch excep As System.Exception
			' Any failure during the add clears the draw flag, resets the drag index and the
			' cursor, and shows the message. The exception is not rethrown.
			cAlbumLayout.m_FlagDraw = False
			DragIndex = - 1
			Me.Cursor = System.Windows.Forms.Cursors.Default
			System.Windows.Forms.MessageBox.Show(excep.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
		End Try
		
	End Sub
	
	Private Sub PagePanel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		
		Dim MouseKey As System.Windows.Forms.MouseButtons = e.Button
		Dim Shift As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys
		Dim Xpos As Single = e.X
		Dim Ypos As Single = e.Y
		Dim Index As Integer
		Dim ObjIndex As Integer
		
		Dim LoopMeisai2 As Integer
		Dim KousinBi_Renamed As Integer
		Dim KousinBiPage As Integer
		Dim KousinBiKosu As Integer
		
		Dim XposLeftMargin As Single
		Dim XposRightMargin As Single
		Dim YposTopMargin As Single
		Dim YposBottomMargin As Single
		Dim FrameLineWidth As Single
		Dim FrameLineHeight As Single
		Dim ScaleValue As Single
		Dim KosuHalfPage As Integer
		Dim CommentIndex As Integer
		Dim PicIndex As Integer
		Dim TitleIndex As Integer
		Dim d As System.Drawing.Rectangle
		Dim FooterIndex As Integer
		Dim HeaderIndex As Integer
		
		ObjIndex = CType(sender, PanelEx).Tag
		
		' Both toolbars are disabled on every press, whichever button is used.
		ToolBar2_Enabled_False()
		ToolBar3_Enabled_False()
		
		'2コマの位置
		KosuHalfPage = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
		
		If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
			KousinBiPage = cPublicVar.m_PageNumL
			LoopMeisai2 = 0
		Else
			'表紙なしモードの場合
			If cPublicVar.m_PageNumL = 0 Then
				KousinBiPage = 1
				LoopMeisai2 = KosuHalfPage
			Else
				KousinBiPage = cPublicVar.m_PageNumL
				LoopMeisai2 = 0
			End If
		End If
		
		' FlagYohakuClick is cleared on every press. Only the left-button branch at the end can
		' set it again, so a right press never leaves it True.
		FlagYohakuClick = False
		
		FlagMamezuGetFocus = False
		
		cPublicVar.m_FlagPageSelected = True
		' The selected page number comes from the panel index. For example, with m_PageNumL = 4, a
		' press on panel 1 selects page 5.
		If ObjIndex = 0 Then
			cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL
		Else
			cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1
		End If
		
		' The repaint and SetPageAttribute run after the new page number is stored, so both
		' reflect this press.
		cAlbum1.PagePanelRefresh()
		
		cAlbum1.SetPageAttribute(Me)
		
		If MouseKey = System.Windows.Forms.MouseButtons.Right Then
			
			If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
				mnuPageEdit(0).Enabled = True
				If cPublicVar.m_TotalpageNum = 1 Then
					mnuPageEdit(1).Enabled = True
				Else
					mnuPageEdit(1).Enabled = True
				End If
			Else
				MenuEnablePageHandle()
				If cPublicVar.m_FlagPageSelected = False Then
					mnuPageEdit(0).Enabled = False
					mnuPageEdit(1).Enabled = False
				Else
					Index = cPageAttribute.GetPicPageNum(cPublicVar.LastPicNum)
					
					If cPublicVar.m_TotalpageNum <= 2 Then
						mnuPageEdit(1).Enabled = True
					Else
						mnuPageEdit(1).Enabled = True
					End If
					mnuPageEdit(0).Enabled = True
				End If
			End If
			
			' Paste is offered only while cut or copied page information is being held.
			If cAlbumPageEdit.m_HasCutPageInfo Or cAlbumPageEdit.m_HasCopyPageInfo Then
				mnuPagePaste2.Enabled = True
			Else
				mnuPagePaste2.Enabled = False
			End If
			' The context menu is attached to the pressed panel here, on the right press, so it is
			' the menu that this panel shows.
			PagePanel(ObjIndex).ContextMenuStrip = mnuPage
			
		ElseIf MouseKey = System.Windows.Forms.MouseButtons.Left Then 
			
			'----ドラッグ・移動枠その2（変更）----
			FlagPanelSplitterBarMove = False
			' All eight edge indexes are reset before hit-testing. PagePanel_MouseMove acts on the
			' first one that is not -1, so a value left over from an earlier drag would steer the
			' wrong element.
			emExPicLeftIndex = - 1
			emExPicRightIndex = - 1
			emExPicBottomIndex = - 1
			emExCommentTopIndex = - 1
			emExCommentBottomIndex = - 1
			emExTitleIndex = - 1
			emTextHeaderIndex = - 1
			emTextFooterIndex = - 1
			
			' Edges are tested in a fixed order and the first hit wins: title bottom, comment top
			' and bottom, picture left, right and bottom, header bottom, footer bottom. Each IsOn
			' call fills the element index through its last argument.
			If cAlbumMove.IsOnExTitleBottom(ObjIndex, Xpos, Ypos, TitleIndex) = True Then
				CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
				FlagPanelSplitterBarMove = True
				PanelSplitterBarMouseDownY = Ypos
				emExTitleIndex = TitleIndex
				' The bar is placed in the parent's coordinates by adding the panel's Top, and the
				' 1.5 centres the 3-pixel bar on the cursor. For example, Top 40 and Ypos 100 give
				' CInt(138.5), which banker's rounding makes 138.
				With PanelSplitterBar
					.Left = CType(sender, PanelEx).Left + ExTitle(emExTitleIndex).Left
					.Top = CInt(CType(sender, PanelEx).Top + Ypos - 1.5)
					.Width = ExTitle(emExTitleIndex).Width
					.Height = 3
					.BringToFront()
					.Visible = True
				End With
			ElseIf cAlbumMove.IsOnExCommentTop(ObjIndex, Xpos, Ypos, CommentIndex) = True Then 
				CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
				FlagPanelSplitterBarMove = True
				PanelSplitterBarMouseDownY = Ypos
				emExCommentTopIndex = CommentIndex
				With PanelSplitterBar
					.Left = CType(sender, PanelEx).Left + ExComment(emExCommentTopIndex).Left
					.Top = CInt(CType(sender, PanelEx).Top + Ypos - 1.5)
					.Width = ExComment(emExCommentTopIndex).Width
					.Height = 3
					.BringToFront()
					.Visible = True
				End With
			ElseIf cAlbumMove.IsOnExCommentBottom(ObjIndex, Xpos, Ypos, CommentIndex) = True Then 
				CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
				FlagPanelSplitterBarMove = True
				PanelSplitterBarMouseDownY = Ypos
				emExCommentBottomIndex = CommentIndex
				With PanelSplitterBar
					.Left = CType(sender, PanelEx).Left + ExComment(emExCommentBottomIndex).Left
					.Top = CInt(CType(sender, PanelEx).Top + Ypos - 1.5)
					.Width = ExComment(emExCommentBottomIndex).Width
					.Height = 3
					.BringToFront()
					.Visible = True
				End With
				
			ElseIf cAlbumMove.IsOnExPicLeft(ObjIndex, Xpos, Ypos, PicIndex) = True Then 
				' Left and right picture edges use a vertical bar instead: it is 3 pixels wide, as
				' tall as the picture, and centred on X.
				CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.VSplit
				FlagPanelSplitterBarMove = True
				PanelSplitterBarMouseDownX = Xpos
				emExPicLeftIndex = PicIndex
				With PanelSplitterBar
					.Left = CInt(CType(sender, PanelEx).Left + Xpos - 1.5)
					.Top = CType(sender, PanelEx).Top + ExPic(emExPicLeftIndex).Top
					.Width = 3
					.Height = ExPic(emExPicLeftIndex).Height
					.BringToFront()
					.Visible = True
				End With
				
			ElseIf cAlbumMove.IsOnExPicRight(ObjIndex, Xpos, Ypos, PicIndex) = True Then 
				CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.VSplit
				FlagPanelSplitterBarMove = True
				PanelSplitterBarMouseDownX = Xpos
				emExPicRightIndex = PicIndex
				With PanelSplitterBar
					.Left = CInt(CType(sender, PanelEx).Left + Xpos - 1.5)
					.Top = CType(sender, PanelEx).Top + ExPic(emExPicRightIndex).Top
					.Width = 3
					.Height = ExPic(emExPicRightIndex).Height
					.BringToFront()
					.Visible = True
				End With
				
			ElseIf cAlbumMove.IsOnExPicBottom(ObjIndex, Xpos, Ypos, PicIndex) = True Then 
				CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
				FlagPanelSplitterBarMove = True
				PanelSplitterBarMouseDownY = Ypos
				emExPicBottomIndex = PicIndex
				With PanelSplitterBar
					.Left = CType(sender, PanelEx).Left + ExPic(emExPicBottomIndex).Left
					.Top = CInt(CType(sender, PanelEx).Top + Ypos - 1.5)
					.Width = ExPic(emExPicBottomIndex).Width
					.Height = 3
					.BringToFront()
					.Visible = True
				End With
				
			ElseIf cAlbumMove.IsOnTextHeaderBottom(ObjIndex, Xpos, Ypos, HeaderIndex) = True Then 
				CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
				FlagPanelSplitterBarMove = True
				PanelSplitterBarMouseDownY = Ypos
				emTextHeaderIndex = HeaderIndex
				With PanelSplitterBar
					.Left = CType(sender, PanelEx).Left + TextHeader(emTextHeaderIndex).Left
					.Top = CInt(CType(sender, PanelEx).Top + Ypos - 1.5)
					.Width = TextHeader(emTextHeaderIndex).Width
					.Height = 3
					.BringToFront()
					.Visible = True
				End With
			ElseIf cAlbumMove.IsOnTextFooterBottom(ObjIndex, Xpos, Ypos, FooterIndex) = True Then 
				CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
				FlagPanelSplitterBarMove = True
				PanelSplitterBarMouseDownY = Ypos
				emTextFooterIndex = FooterIndex
				With PanelSplitterBar
					.Left = CType(sender, PanelEx).Left + TextFooter(emTextFooterIndex).Left
					.Top = CInt(CType(sender, PanelEx).Top + Ypos - 1.5)
					.Width = TextFooter(emTextFooterIndex).Width
					.Height = 3
					.BringToFront()
					.Visible = True
				End With
			End If
			
			' The margin values are indexed by m_FlagSelectedPaper, converted from millimetres to
			' pixels and scaled by PageScale. For example, 10 mm at 4 px/mm and a scale of 0.5
			' gives a 20-pixel inset.
			KousinBi_Renamed = cPublicVar.m_FlagSelectedPaper
			ScaleValue = PageScale
			If ObjIndex = 0 Then
				' On panel 0, a nonzero GetFlagTY for the left page swaps both the horizontal and
				' the vertical margin pairs. Panel 1 always swaps only the horizontal pair.
				If cPageAttribute.GetFlagTY(cPublicVar.m_PageNumL + ObjIndex) = 0 Then
					XposRightMargin = (cPublicVar.Rmargin(KousinBi_Renamed) * cPublicVar.CMillToPixelX) * ScaleValue
					XposLeftMargin = (cPublicVar.Lmargin(KousinBi_Renamed) * cPublicVar.CMillToPixelX) * ScaleValue
					YposTopMargin = (cPublicVar.Umargin(KousinBi_Renamed) * cPublicVar.CMillToPixelY) * ScaleValue
					YposBottomMargin = (cPublicVar.Dmargin(KousinBi_Renamed) * cPublicVar.CMillToPixelY) * ScaleValue
				Else
					XposRightMargin = (cPublicVar.Lmargin(KousinBi_Renamed) * cPublicVar.CMillToPixelX) * ScaleValue
					XposLeftMargin = (cPublicVar.Rmargin(KousinBi_Renamed) * cPublicVar.CMillToPixelX) * ScaleValue
					YposTopMargin = (cPublicVar.Dmargin(KousinBi_Renamed) * cPublicVar.CMillToPixelY) * ScaleValue
					YposBottomMargin = (cPublicVar.Umargin(KousinBi_Renamed) * cPublicVar.CMillToPixelY) * ScaleValue
				End If
			Else
				XposRightMargin = (cPublicVar.Lmargin(KousinBi_Renamed) * cPublicVar.CMillToPixelX) * ScaleValue
				XposLeftMargin = (cPublicVar.Rmargin(KousinBi_Renamed) * cPublicVar.CMillToPixelX) * ScaleValue
				YposTopMargin = (cPublicVar.Umargin(KousinBi_Renamed) * cPublicVar.CMillToPixelY) * ScaleValue
				YposBottomMargin = (cPublicVar.Dmargin(KousinBi_Renamed) * cPublicVar.CMillToPixelY) * ScaleValue
			End If
			FrameLineWidth = PagePanel(ObjIndex).ClientRectangle.Width
			FrameLineHeight = PagePanel(ObjIndex).ClientRectangle.Height
			
			' The value held in XposRightMargin is the rectangle's left inset. For example, width
			' 400 with insets 20 and 30 gives X from 20 up to 369, so a press at x = 10 lies
			' outside and counts as a margin click.
			d = New System.Drawing.Rectangle(CInt(XposRightMargin), CInt(YposTopMargin), CInt(FrameLineWidth - XposRightMargin - XposLeftMargin), CInt(FrameLineHeight - YposTopMargin - YposBottomMargin))
			
			FlagYohakuClick = (d.Contains(CInt(Xpos), CInt(Ypos)) = False)
		End If
	End Sub
	
	Private Sub PageBackPanel_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PageBackPanel.MouseWheel
		
		' The page panels' own wheel handler is separate from this one; only PageBackPanel's wheel
		' events are forwarded here.
		AlbumMouseWheel(e)
		
	End Sub
	
	Private Sub PagePanel_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		
	End Sub
	
	Private Sub AlbumMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
		
		Dim Shift As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys
		Dim Wheel As Single
		
		Wheel = e.Delta
		
		'-20101001
		If (Shift And System.Windows.Forms.Keys.Control) <> 0 Then
			Select Case cPublicVar.m_AlbumCtrlWheel
				Case cPublicVar.EnumWheelKind.MM_None
					Exit Sub
				Case cPublicVar.EnumWheelKind.MM_PicPageMove
					GoTo PageMove
				Case cPublicVar.EnumWheelKind.MM_PicScale
					GoTo PicScale
				Case cPublicVar.EnumWheelKind.MM_TateScroll
					GoTo TateScroll
				Case Else
					Exit Sub
			End Select
		ElseIf (Shift And System.Windows.Forms.Keys.Shift) <> 0 Then 
			Select Case cPublicVar.m_AlbumShiftWheel
				Case cPublicVar.EnumWheelKind.MM_None
					Exit Sub
				Case cPublicVar.EnumWheelKind.MM_PicPageMove
					GoTo PageMove
				Case cPublicVar.EnumWheelKind.MM_PicScale
					GoTo PicScale
				Case cPublicVar.EnumWheelKind.MM_TateScroll
					GoTo TateScroll
				Case Else
					Exit Sub
			End Select
		Else
			Select Case cPublicVar.m_AlbumWheel
				Case cPublicVar.EnumWheelKind.MM_None
					Exit Sub
				Case cPublicVar.EnumWheelKind.MM_PicPageMove
					GoTo PageMove
				Case cPublicVar.EnumWheelKind.MM_PicScale
					GoTo PicScale
				Case cPublicVar.EnumWheelKind.MM_TateScroll
					GoTo TateScroll
				Case Else
					Exit Sub
			End Select
		End If
		
PicScale: 
		' With the direction flag False the sign is flipped. A positive result clicks a visible 縮小
		' button, preferring toolbar 2 over toolbar 3; zero or negative clicks a 拡大 button. A
		' Delta of 0 therefore falls into the 拡大 branch.
		If cPublicVar.m_FlagPicScaleWheelDirection = False Then
			Wheel = Wheel * - 1
		End If
		
		If Wheel > 0 Then
			If 縮小ToolStripButton2.Visible = True Then
				縮小ToolStripButton2.PerformClick()
			ElseIf 縮小ToolStripButton3.Visible = True Then 
				縮小ToolStripButton3.PerformClick()
			End If
		Else
			If 拡大ToolStripButton2.Visible = True Then
				拡大ToolStripButton2.PerformClick()
			ElseIf 拡大ToolStripButton3.Visible = True Then 
				拡大ToolStripButton3.PerformClick()
			End If
		End If
		' The labels fall through into each other, so this Exit Sub keeps a zoom from also turning
		' a page.
		Exit Sub
PageMove: 
		If cPublicVar.m_FlagPageMoveWheelDirection = False Then
			Wheel = Wheel * - 1
		End If
		' After the optional sign flip, a positive delta turns back and zero or negative turns
		' forward.
		If Wheel > 0 Then
			PageBackward()
		Else
			PageForward()
		End If
		Exit Sub
TateScroll: 
		' Scrolling ignores both direction flags and does nothing while the scrollbar is hidden.
		With VScroll2
			If .Visible = False Then
				Exit Sub
			End If
			If Wheel > 0 Then
				If (.Value - 50) >= .Minimum Then
					.Value = .Value - 50
				Else
					.Value = .Minimum
				End If
			Else
				' Maximum - LargeChange + 1 is the highest Value a user can reach by scrolling, so
				' steps of 50 are clamped to it. For example, Maximum 1000 and LargeChange 200
				' give a limit of 801, so Value 780 stops at 801 instead of 830.
				If (.Value + 50) < (.Maximum - .LargeChange + 1) Then
					.Value = .Value + 50
				Else
					.Value = .Maximum - .LargeChange + 1
				End If
			End If
		End With
	End Sub
	
	Private Sub PageStripe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim Index As Integer
		
		' Tag 0 is the backward stripe and Tag 1 the forward one; any other tag is ignored.
		Index = CType(sender, System.Windows.Forms.PictureBox).Tag
		
		Select Case Index
			Case 0
				PageBackward()
			Case 1
				PageForward()
		End Select
	End Sub
	
	Private Sub PageStripe_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Index As Integer
		
		Index = CType(sender, System.Windows.Forms.PictureBox).Tag
		
		If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
			
			' In two-page layouts the hand cursor marks a stripe that turns pages. When m_PageNumL
			' is m_TotalpageNum - 1 (for example, 9 of 10), the forward stripe shows the default
			' cursor instead.
			If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum - 1 Then
				If Index = 1 Then
					PageStripe(Index).Cursor = System.Windows.Forms.Cursors.Default
				Else
					PageStripe(Index).Cursor = System.Windows.Forms.Cursors.Hand
				End If
			Else
				PageStripe(Index).Cursor = System.Windows.Forms.Cursors.Hand
			End If
		Else
			PageStripe(Index).Cursor = System.Windows.Forms.Cursors.Default
		End If
	End Sub
	
	Private Sub PagePanel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim MouseKey As System.Windows.Forms.MouseButtons = e.Button
		Dim Index As Integer
		Dim wMaemen As Integer '頁番号
		Dim KousinBi_Renamed As Integer
		Dim PageBinding As Integer
		Dim Xpos As Single
		Dim Ypos As Single
		
		Dim XposLeftMargin As Single
		Dim XposRightMargin As Single
		Dim YposTopMargin As Single
		Dim YposBottomMargin As Single
		Dim ScaleValue As Single
		Dim wIndexX As Integer
		Dim wIndexY As Integer
		Dim FooterIndex As Integer
		Dim TextIndex As Integer
		Dim TitleIndex As Integer '2005/10/31
		Dim FlagDragAdd As Boolean
		Dim w As Single '20040113
		Dim h As Single '20040113
		Dim d As System.Drawing.Rectangle
		Index = CType(sender, PanelEx).Tag
		
		Xpos = e.X
		Ypos = e.Y
		
		Try
			'----ドラッグ・移動枠 その3（変更）----
			If FlagPanelSplitterBarMove = True Then
				If emExTitleIndex <> - 1 Then
					If cDrawPicture.GetUbound(ExTitle, 0) < emExTitleIndex Then
						Exit Sub
					End If
					If ExTitle(emExTitleIndex) Is Nothing Then
						Exit Sub
					End If
					' The bar follows the cursor only while the cAlbumMove check allows the new
					' position. When the check refuses, control drops through to the margin cursor
					' logic below instead of returning.
					If cAlbumMove.CanTitleSplitterMove(emExTitleIndex, Index, Ypos) = True Then
						PanelSplitterBar.Top = CInt(CType(sender, PanelEx).Top + Ypos)
						Exit Sub
					End If
				ElseIf emExCommentTopIndex <> - 1 Then 
					If cDrawPicture.GetUbound(ExComment, 0) < emExCommentTopIndex Then
						Exit Sub
					End If
					If ExComment(emExCommentTopIndex) Is Nothing Then
						Exit Sub
					End If
					If cAlbumMove.CanCommentSplitterMove(emExCommentTopIndex, Index, Ypos, True) = True Then
						PanelSplitterBar.Top = CInt(CType(sender, PanelEx).Top + Ypos)
						Exit Sub
					End If
				ElseIf emExCommentBottomIndex <> - 1 Then 
					If cDrawPicture.GetUbound(ExComment, 0) < emExCommentBottomIndex Then
						Exit Sub
					End If
					If ExComment(emExCommentBottomIndex) Is Nothing Then
						Exit Sub
					End If
					If cAlbumMove.CanCommentSplitterMove(emExCommentBottomIndex, Index, Ypos, False) = True Then
						PanelSplitterBar.Top = CInt(CType(sender, PanelEx).Top + Ypos)
						Exit Sub
					End If
				ElseIf emExPicLeftIndex <> - 1 Then 
					If cDrawPicture.GetUbound(ExPic, 0) < emExPicLeftIndex Then
						Exit Sub
					End If
					If ExPic(emExPicLeftIndex) Is Nothing Then
						Exit Sub
					End If
					If cAlbumMove.CanPicSplitterMove(emExPicLeftIndex, Index, Xpos, Ypos, cAlbumMove.EnumPicEdge.MM_Left) = True Then
						PanelSplitterBar.Left = CInt(CType(sender, PanelEx).Left + Xpos)
						Exit Sub
					End If
				ElseIf emExPicRightIndex <> - 1 Then 
					If cDrawPicture.GetUbound(ExPic, 0) < emExPicRightIndex Then
						Exit Sub
					End If
					If ExPic(emExPicRightIndex) Is Nothing Then
						Exit Sub
					End If
					If cAlbumMove.CanPicSplitterMove(emExPicRightIndex, Index, Xpos, Ypos, cAlbumMove.EnumPicEdge.MM_Right) = True Then
						PanelSplitterBar.Left = CInt(CType(sender, PanelEx).Left + Xpos)
						Exit Sub
					End If
				ElseIf emExPicBottomIndex <> - 1 Then 
					If cDrawPicture.GetUbound(ExPic, 0) < emExPicBottomIndex Then
						Exit Sub
					End If
					If ExPic(emExPicBottomIndex) Is Nothing Then
						Exit Sub
					End If
					If cAlbumMove.CanPicSplitterMove(emExPicBottomIndex, Index, Xpos, Ypos, cAlbumMove.EnumPicEdge.MM_Bottom) = True Then
						PanelSplitterBar.Top = CInt(CType(sender, PanelEx).Top + Ypos)
						Exit Sub
					End If
				ElseIf emTextHeaderIndex <> - 1 Then 
					If cDrawPicture.GetUbound(TextHeader, 0) < emTextHeaderIndex Then
						Exit Sub
					End If
					If TextHeader(emTextHeaderIndex) Is Nothing Then
						Exit Sub
					End If
					If cAlbumMove.CanHeaderSplitterMove(emTextHeaderIndex, Index, Ypos) = True Then
						PanelSplitterBar.Top = CInt(CType(sender, PanelEx).Top + Ypos)
						Exit Sub
					End If
				ElseIf emTextFooterIndex <> - 1 Then 
					If cDrawPicture.GetUbound(TextFooter, 0) < emTextFooterIndex Then
						Exit Sub
					End If
					If TextFooter(emTextFooterIndex) Is Nothing Then
						Exit Sub
					End If
					If cAlbumMove.CanFooterSplitterMove(emTextFooterIndex, Index, Ypos) = True Then
						PanelSplitterBar.Top = CInt(CType(sender, PanelEx).Top + Ypos)
						Exit Sub
					End If
				End If
			ElseIf MouseKey = System.Windows.Forms.MouseButtons.None Then 
				
				'2016/02.29
				If cAlbumMove.IsOnExTitleBottom(Index, Xpos, Ypos, TitleIndex) = True Then
					CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
					Exit Sub
				ElseIf cAlbumMove.IsOnExCommentTop(Index, Xpos, Ypos, TextIndex) = True Then 
					CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
					Exit Sub
				ElseIf cAlbumMove.IsOnExCommentBottom(Index, Xpos, Ypos, TextIndex) = True Then 
					CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
					Exit Sub
				ElseIf cAlbumMove.IsOnExPicLeft(Index, Xpos, Ypos, wIndexX) = True Then 
					CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.VSplit
					Exit Sub
				ElseIf cAlbumMove.IsOnExPicRight(Index, Xpos, Ypos, wIndexX) = True Then 
					CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.VSplit
					Exit Sub
				ElseIf cAlbumMove.IsOnExPicBottom(Index, Xpos, Ypos, wIndexX) = True Then 
					CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
					Exit Sub
				ElseIf cAlbumMove.IsOnTextHeaderBottom(Index, Xpos, Ypos, wIndexY) = True Then 
					CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
					Exit Sub
				ElseIf cAlbumMove.IsOnTextFooterBottom(Index, Xpos, Ypos, FooterIndex) = True Then 
					CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.HSplit
					Exit Sub
				Else
					CType(sender, PanelEx).Cursor = System.Windows.Forms.Cursors.Default
				End If
			End If
			
			' FlagDragAdd decides whether the margins may show the hand cursor. The m_PageNumL = 1
			' test comes first, so with two pages in total the right panel gets False even though
			' m_PageNumL also equals m_TotalpageNum - 1.
			If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
				FlagDragAdd = False
				If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
					' In Single_DoublePage at page 1, the left panel never shows the hand, and the
					' right panel shows it only when there are more than two pages.
					If cPublicVar.m_PageNumL = 1 Then
						If Index = 0 Then
							FlagDragAdd = False
						Else
							If cPublicVar.m_TotalpageNum = 2 Then
								FlagDragAdd = False
							Else
								FlagDragAdd = True
							End If
						End If
					ElseIf cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then 
						FlagDragAdd = True
					ElseIf cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum - 1 Then 
						If Index = 0 Then
							FlagDragAdd = True
						Else
							FlagDragAdd = False
						End If
					Else
						FlagDragAdd = True
					End If
				Else
					FlagDragAdd = True
				End If
				If FlagDragAdd = True Then
					' The margin rectangle is built the same way as in PagePanel_MouseDown, so the
					' hand cursor appears exactly where a left press would set FlagYohakuClick.
					PageBinding = cPublicVar.m_FlagSelectedPaper
					ScaleValue = PageScale
					If Index = 0 Then
						If cPageAttribute.GetFlagTY(cPublicVar.m_PageNumL + Index) = 0 Then
							XposRightMargin = (cPublicVar.Rmargin(PageBinding) * cPublicVar.CMillToPixelX) * ScaleValue
							XposLeftMargin = (cPublicVar.Lmargin(PageBinding) * cPublicVar.CMillToPixelX) * ScaleValue
							YposTopMargin = (cPublicVar.Umargin(PageBinding) * cPublicVar.CMillToPixelY) * ScaleValue
							YposBottomMargin = (cPublicVar.Dmargin(PageBinding) * cPublicVar.CMillToPixelY) * ScaleValue
						Else
							XposRightMargin = (cPublicVar.Lmargin(PageBinding) * cPublicVar.CMillToPixelX) * ScaleValue
							XposLeftMargin = (cPublicVar.Rmargin(PageBinding) * cPublicVar.CMillToPixelX) * ScaleValue
							YposTopMargin = (cPublicVar.Dmargin(PageBinding) * cPublicVar.CMillToPixelY) * ScaleValue
							YposBottomMargin = (cPublicVar.Umargin(PageBinding) * cPublicVar.CMillToPixelY) * ScaleValue
						End If
					Else
						XposRightMargin = (cPublicVar.Lmargin(PageBinding) * cPublicVar.CMillToPixelX) * ScaleValue
						XposLeftMargin = (cPublicVar.Rmargin(PageBinding) * cPublicVar.CMillToPixelX) * ScaleValue
						YposTopMargin = (cPublicVar.Umargin(PageBinding) * cPublicVar.CMillToPixelY) * ScaleValue
						YposBottomMargin = (cPublicVar.Dmargin(PageBinding) * cPublicVar.CMillToPixelY) * ScaleValue
					End If
					w = PagePanel(Index).ClientRectangle.Width
					h = PagePanel(Index).ClientRectangle.Height
					
					d = New System.Drawing.Rectangle(CInt(XposRightMargin), CInt(YposTopMargin), CInt(w - XposRightMargin - XposLeftMargin), CInt(h - YposTopMargin - YposBottomMargin))
					
					If d.Contains(CInt(Xpos), CInt(Ypos)) Then
						PagePanel(Index).Cursor = System.Windows.Forms.Cursors.Default
					Else
						PagePanel(Index).Cursor = System.Windows.Forms.Cursors.Hand
					End If
				Else
					PagePanel(Index).Cursor = System.Windows.Forms.Cursors.Default
				End If
				
			End If
			
		Catch ex As System.Exception
			
		End Try
		
	End Sub
End Class
End Namespace
