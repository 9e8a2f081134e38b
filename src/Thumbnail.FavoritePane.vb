' Lays out the header strip above the folder tree and runs the favorites pane of the thumbnail
' form. It also tracks focus for the two trees and the picture panel, switches the album layout
' basis between page width and page height, and scrolls the album page controls.
' SetBtnThumbnailPos places the header buttons inside Split2.Panel1, and btnHide drops any that
' would overlap btnFolderMinimize. CheckFavorite_CheckedChanged opens or collapses Split4's top
' panel, sizing it from a stored ratio in psFavorite. In folder-thumbnail up/down mode it jumps to
' IconColProcess, which enlarges Split2's top panel so the tree under the list keeps at least
' IconColWidth pixels. FlagCheck is shared so programmatic CheckState changes return early from
' the handlers, and FlagSplitter stays raised while splitters are being moved.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D


Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Every header control takes btnBreak.Top, which centres it in the strip: with SplitterTop 24
	''' and a button height of 20, Top is (24 - 20) / 2 + 1 = 3. btnFolderMinimize must be placed
	''' before the btnHide calls at the end, because they compare against its Left.
	''' </summary>
	Private Sub SetBtnThumbnailPos()

		Dim currPanel1 As SplitterPanel = Split2.Panel1

		' btnBreak sits flush with the panel's right edge and is shown only while thumbnail bitmap
		' creation is still pending. It is brought to front because btnFolderMinimize occupies the
		' same corner.
		btnBreak.Left = currPanel1.Left + currPanel1.Width - btnBreak.Width
		btnBreak.Top = (SplitterTop - btnBreak.Height) / 2 + 1
		If ThumbNailMakeBitmapNotCompleted() = False Then
			btnBreak.Visible = False
		Else
			btnBreak.Visible = True
			btnBreak.BringToFront()
		End If

		btnRefresh1.Top = btnBreak.Top
		btnRefresh1.Left = currPanel1.Left + 3
		btnRefresh1.Refresh()

		' The refresh button, the favorite checkbox and the picture-count checkbox run left to
		' right with 3-pixel gaps, each placed from the one before it.
		CheckFavorite.Left = btnRefresh1.Left + btnRefresh1.Width + 3
		CheckFavorite.Top = btnBreak.Top
		CheckFavorite.Refresh()

		CheckShowPicNum.Left = CheckFavorite.Left + CheckFavorite.Width + 3
		CheckShowPicNum.Top = btnBreak.Top
		CheckShowPicNum.Refresh()

		btnFolderMinimize.Top = btnBreak.Top
		' In up/down mode the minimize button sits flush right; in the other modes it is inset 3
		' pixels.
		If m_FlagMode <> AlbumModeSelection.FolderThumbnailUpDownMode Then
			btnFolderMinimize.Left = currPanel1.Left + currPanel1.Width - btnFolderMinimize.Width - 3
		Else
			btnFolderMinimize.Left = currPanel1.Left + currPanel1.Width - btnFolderMinimize.Width
		End If
		btnFolderMinimize.Refresh()

		' Each control is tested on its own against btnFolderMinimize.Left, so a narrowing panel
		' hides the rightmost checkbox first. For example, with the minimize button at Left 150
		' and CheckShowPicNum spanning 130 to 170, the checkbox is hidden.
		btnHide(CheckShowPicNum)
		btnHide(CheckFavorite)
		btnHide(btnRefresh1)

		currPanel1 = Nothing

	End Sub

	''' <summary>
	''' Left, Width and Visible are late bound through Object under Option Strict Off. A control is
	''' hidden once its right edge passes the minimize button's left edge; an exact touch keeps it
	''' visible.
	''' </summary>
	Private Sub btnHide(ByVal btn As Object)
		If btnFolderMinimize.Left < btn.Left + btn.Width Then
			btn.Visible = False
		Else
			btn.Visible = True
		End If
	End Sub

	''' <summary>
	''' Shows or hides the four header controls together; btnBreak is left to SetBtnThumbnailPos.
	''' </summary>
	Private Sub SetBtnThumbNailVisible(ByVal blnWk As Boolean)

		btnRefresh1.Visible = blnWk
		btnRefresh1.Refresh()

		CheckFavorite.Visible = blnWk
		CheckFavorite.Refresh()

		CheckShowPicNum.Visible = blnWk
		CheckShowPicNum.Refresh()

		btnFolderMinimize.Visible = blnWk
		btnFolderMinimize.Refresh()

	End Sub

	Private Sub lblMessage3_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

		' FavoriteIndex is set to -1 before the current candidate (m_Favorite* fields) is
		' registered into the tree-1 favorites list.
		FavoriteIndex = -1

		RegisterToFavorite(ListFavorite, PanelMessage3, _
						   m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, FolderEditFrom.FromTreeView1)

	End Sub

	Private Sub lblMessage4_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

		' Same as the tree-1 label, but it registers into AlbumFavorite and PanelMessage4 for tree
		' 2.
		FavoriteIndex = -1

		RegisterToFavorite(AlbumFavorite, PanelMessage4, _
						   m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, FolderEditFrom.FromTreeView2)

	End Sub

	''' <summary>
	''' The menu item's Tag picks the action: 0 closes the favorites pane, 2 registers the candidate
	''' and 3 opens the edit dialog. The target tree comes from RegFavoriteFromWhere, and any other
	''' Tag does nothing. The Tag is read before On Error Resume Next, so a bad Tag still raises.
	''' </summary>
	Private Sub mnuFavoriteEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim intI As Integer = sender.Tag
		On Error Resume Next
		' Lets pending messages, such as the menu closing, be processed before the panes change.
		Application.DoEvents()

		Select Case intI
			Case 0 '削除
				If RegFavoriteFromWhere = FolderEditFrom.FromTreeView1 Then
					m_FlagFavoriteOnOff = False
					ToolTip1.SetToolTip(CheckFavorite, "「お気に入りフォルダ」欄を表示する")
					ListFavorite.Visible = False
					PanelMessage3.Visible = False
					' FlagCheck is held around the uncheck so CheckFavorite_CheckedChanged returns
					' at once instead of repeating the collapse and layout.
					FlagCheck = True
					CheckFavorite.CheckState = CheckState.Unchecked
					FlagCheck = False
					Split4.Panel1Collapsed = True
				ElseIf RegFavoriteFromWhere = FolderEditFrom.FromTreeView2 Then
					m_FlagAlbumFavoriteOnOff = False
					ToolTip1.SetToolTip(CheckAlbumFavorite, "「お気に入りフォルダ」欄を表示する")
					AlbumFavorite.Visible = False
					PanelMessage4.Visible = False
					FlagCheck = True
					CheckAlbumFavorite.CheckState = CheckState.Unchecked
					FlagCheck = False
					Split5.Panel1Collapsed = True
				End If
			Case 2 '登録上位
				If RegFavoriteFromWhere = FolderEditFrom.FromTreeView1 Then
					RegisterToFavorite(ListFavorite, PanelMessage3, _
									   m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, FolderEditFrom.FromTreeView1)
				ElseIf RegFavoriteFromWhere = FolderEditFrom.FromTreeView2 Then
					RegisterToFavorite(AlbumFavorite, PanelMessage4, _
									   m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, FolderEditFrom.FromTreeView2)
				End If
			Case 3 '登録編集
				If RegFavoriteFromWhere = FolderEditFrom.FromTreeView1 Then
					ShowFavoriteFolderEdit(ListFavorite, PanelMessage3, _
										   lblMessage3, _
										   m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, FolderEditFrom.FromTreeView1)
				ElseIf RegFavoriteFromWhere = FolderEditFrom.FromTreeView2 Then
					ShowFavoriteFolderEdit(AlbumFavorite, PanelMessage4, _
										   lblMessage4, _
										   m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, FolderEditFrom.FromTreeView2)
				End If
		End Select

	End Sub

	''' <summary>
	''' PanelColorVisibleFalse runs before the FlagCheck guard, so it also runs for programmatic
	''' changes. Unchecking collapses Split4's top panel and keeps the selected tree node in view.
	''' Checking fills the list and sizes the pane from the stored ratio.
	''' </summary>
	Private Sub CheckFavorite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		PanelColorVisibleFalse()
		On Error Resume Next
		If FlagCheck Then Exit Sub
		If PicPanel.Visible = True Then
			PicPanel.Select()
		Else
			TabControl1.Select()
		End If
		FlagSplitter = True
		Dim intWhiteHight As Integer
		Dim singleTempRate As Single
		Dim intNextHeight As Integer
		Dim intNextHeight2 As Integer
		Dim intCurrentHeight As Integer
		If Not CheckFavorite.Checked Then
			m_FlagFavoriteOnOff = False
			ToolTip1.SetToolTip(CheckFavorite, "「お気に入りフォルダ」欄を表示する")
			ListFavorite.Visible = False
			PanelMessage3.Visible = False
			Split4.Panel1Collapsed = True
			If Tv1.SelectedNode IsNot Nothing Then
				Tv1.SelectedNode.EnsureVisible()
			End If
			FlagSplitter = False
			SetThumbViewOnOff()
		Else
			' An Indeterminate state exits without any layout; only Checked opens the pane.
			If CheckFavorite.CheckState = CheckState.Checked Then
				Split4.Panel1Collapsed = False
				m_FlagFavoriteOnOff = True
				ShowListFavorite(ListFavorite)
				ToolTip1.SetToolTip(CheckFavorite, "「お気に入りフォルダ」欄を非表示にする")

				' psFavorite holds the favorites height as a fraction of Split2.Panel1's height:
				' index 1 for up/down mode and index 0 for every other mode.
				If m_FlagMode <> AlbumModeSelection.FolderThumbnailUpDownMode Then
					singleTempRate = psFavorite(0)
				Else
					singleTempRate = psFavorite(1)
				End If

				intCurrentHeight = Split2.Panel1.ClientRectangle.Height
				' A ratio giving under 20 pixels falls back to IconColWidth, and the new ratio is
				' stored back. For example, 400 × 0.04 = 16 is too small, so with IconColWidth 48
				' the stored ratio becomes 48 / 400 = 0.12.
				If intCurrentHeight * singleTempRate < 20 Then
					Split4.SplitterDistance = IconColWidth

					With ListFavorite
						' Clears any selection so no favorite appears highlighted when the pane
						' opens.
						If .SelectedItems.Count > 0 Then .SelectedItems(0).Selected = False
						.Visible = True
					End With
					ListFavoriteNoHScrollBar(ListFavorite)
					SetPanelMessage3()

					If m_FlagMode <> AlbumModeSelection.FolderThumbnailUpDownMode Then
						psFavorite(0) = Split4.SplitterDistance / Split2.Panel1.ClientRectangle.Height
					Else
						psFavorite(1) = Split4.SplitterDistance / Split2.Panel1.ClientRectangle.Height
					End If

					If m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode Then
						' The tree below the list gets the panel height minus the list and the
						' splitter bar. If that is less than IconColWidth, Split2 itself must
						' grow.
						intNextHeight = (intCurrentHeight - ListFavorite.Height - Split4.SplitterWidth)
						If (intNextHeight < IconColWidth) Then GoTo IconColProcess
					End If
					If Tv1.SelectedNode IsNot Nothing Then
						Tv1.SelectedNode.EnsureVisible()
					End If
					FlagSplitter = False
					SetThumbViewOnOff()
					Exit Sub
				Else
					' Restores the saved proportion, e.g. 400 × 0.25 gives a splitter distance of
					' 100.
					Split4.SplitterDistance = intCurrentHeight * singleTempRate
					With ListFavorite
						If .SelectedItems.Count > 0 Then .SelectedItems(0).Selected = False
						.Visible = True
					End With
					ListFavoriteNoHScrollBar(ListFavorite)
					SetPanelMessage3()

					If m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode Then
						intNextHeight = (intCurrentHeight - ListFavorite.Height - Split4.SplitterWidth)
						If (intNextHeight < IconColWidth) Then GoTo IconColProcess
					End If
				End If


				FlagSplitter = False
				SetThumbViewOnOff()
			Else
				Exit Sub
			End If
		End If
		Exit Sub
IconColProcess:
		' TabControl1 is hidden while the splitters move and shown again at the end. If the tree
		' area is still short, the target height is raised to the minimum: list 100 + splitter 4 +
		' IconColWidth 48 = 152.
		ThumbNailFolderDeSelect()
		TabControl1.Visible = False
		intNextHeight2 = intCurrentHeight - ListFavorite.Height - Split4.SplitterWidth
		If intNextHeight2 >= IconColWidth Then
			intWhiteHight = intNextHeight2
		Else
			intWhiteHight = IconColWidth
			intCurrentHeight = IconColWidth + ListFavorite.Height + Split4.SplitterWidth
		End If
		' The new height becomes a fraction of Split2 stored in psTree1(3). psFavorite(1) is then
		' recomputed against the new height so later restores reproduce this layout.
		Tree1ratio = intCurrentHeight / Split2.ClientRectangle.Height
		psTree1(3) = Tree1ratio
		Split2.SplitterDistance = Split2.ClientRectangle.Height * Tree1ratio
		psFavorite(1) = ListFavorite.Height / intCurrentHeight
		Split4.SplitterDistance = Split2.Panel1.ClientRectangle.Height * psFavorite(1)
		If FlagFormLoad Then
			If Tv1.SelectedNode IsNot Nothing Then
				Tv1.SelectedNode.EnsureVisible()
			End If
		End If
		' With the thumbnail area open, the thumbnail and sort panels are re-anchored to the moved
		' splitter and PicPanel is refit to Split2.Panel2.
		If Not FlagThumbNailMinimized Then
			If Not FlagFolderMinimized Then
				' Centres the panel on Split2's bar: Top 30, distance 152, bar 8 and height 20
				' give 30 + 152 + (8 - 20) / 2 = 176. When folders are minimized it is centred in
				' the gap between BackPanel6 and Split2 instead.
				PanelThumbNail.Top = Split2.Top + Split2.SplitterDistance + (Split2.SplitterWidth - PanelThumbNail.Height) / 2
			Else
				PanelThumbNail.Top = BackPanel6.Top + BackPanel6.Height + _
					(Split2.Top - (BackPanel6.Top + BackPanel6.Height) - PanelThumbNail.Height) / 2
			End If
			PanelComboSort.Top = PanelThumbNail.Top
			Dim PicPanelRect As SplitterPanel = Split2.Panel2
			PicPanel.Width = PicPanelRect.ClientRectangle.Width
			PicPanel.Height = PicPanelRect.ClientRectangle.Height

			btnThumbNailMinimize.Top = PanelThumbNail.Top
			btnThumbNailMinimize.Left = PicPanelRect.Left + PicPanelRect.ClientRectangle.Width - btnThumbNailMinimize.Width
			btnThumbNailMinimize.Refresh()

			PanelThumbNail.Left = Split2.Left + PicPanelRect.Left
			PanelThumbNail.BringToFront()
			PanelComboSort.Left = PanelThumbNail.Left + PanelThumbNail.Width + 9
			PanelComboSort.BringToFront()

			' The thumbnail panel shows only if it ends inside the tab page width.
			If PanelThumbNail.Left + PanelThumbNail.Width < TabPage1.ClientRectangle.Width Then
				PanelThumbNail.Visible = True
			Else
				PanelThumbNail.Visible = False
			End If

			' Rearranged, this is PanelComboSort's right edge < btnThumbNailMinimize.Left, so the
			' sort panel hides rather than run under the minimize button.
			If PanelComboSort.Left + PanelComboSort.Width + (TabPage1.ClientRectangle.Width - btnThumbNailMinimize.Left) < _
				TabPage1.ClientRectangle.Width Then
				PanelComboSort.Visible = True
			Else
				PanelComboSort.Visible = False
			End If

			PanelThumbNail.Refresh()
			PanelComboSort.Refresh()

			With PanelMessage1
				' Centres the message panel at two thirds of the picture area's width and one
				' third of its height.
				.Width = (PicPanelRect.ClientRectangle.Width * 2) / 3
				.Height = PicPanelRect.Height / 3
				.Location = New Point((PicPanelRect.ClientRectangle.Width - .Width) / 2, _
									   (PicPanelRect.ClientRectangle.Height - .Height) / 2)
				.BringToFront()
			End With

			PicPanelRect = Nothing
		Else
			' With the thumbnail area minimized, BackPanel6 is parked just below Split2 across the
			' tab page and btnMaximize is right-aligned in it. The method then returns with the
			' flags cleared and skips the repaint below.
			PanelThumbNail.Visible = False
			PanelComboSort.Visible = False
			With BackPanel6
				.Top = Split2.Top + Split2.Height
				.Left = 0
				.Width = TabPage1.ClientRectangle.Width - .Left
				.Refresh()

				btnMaximize.Top = (.ClientRectangle.Height - btnMaximize.Height) / 2
				btnMaximize.Left = .ClientRectangle.Width - btnMaximize.Width
				btnMaximize.Refresh()
			End With
			FlagTab = False
			FlagSplitter = False
			Exit Sub
		End If
		' Final repaint: the label fills the message panel, panels are rearranged, thumbnails are
		' redrawn from the off-screen image onto PicPanel, and TabControl1 is shown again.
		lblMessage1.SetBounds(0, 0, PanelMessage1.ClientRectangle.Width, PanelMessage1.ClientRectangle.Height)
		Tv1.Refresh()
		ArrangePanel(False, 0)
		ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
		TabControl1.Visible = True
		FlagSplitter = False

		Exit Sub

	End Sub

	Private Sub mnuFavoriteList_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuFavoriteList.Opening

	End Sub

	Private Sub CheckShowAlbumDataNum_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckShowAlbumDataNum.CheckedChanged
		On Error Resume Next
		If FlagCheck Then Exit Sub
		' The sender is disabled while DoEvents pumps messages, so a second click cannot re-enter
		' before btnRefresh2 rebuilds tree 2 with the new setting.
		sender.Enabled = False
		If PicPanel.Visible = True Then
			PicPanel.Select()
		Else
			TabControl1.Select()
		End If
		If Not CheckShowAlbumDataNum.Checked Then
			m_FlagShowAlbumDataNumOnOff = False
			SetCheckShowAlbumDataNum()
			Application.DoEvents()

			Tv2.ShowPicNum = False

		Else
			m_FlagShowAlbumDataNumOnOff = True
			SetCheckShowAlbumDataNum()
			Application.DoEvents()

			Tv2.ShowPicNum = True
		End If
		btnRefresh2.PerformClick()
		sender.Enabled = True
	End Sub

	Private Sub CheckShowPicNum_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckShowPicNum.CheckedChanged
		On Error Resume Next
		If FlagCheck Then Exit Sub
		' Mirrors the album-count toggle for Tv1. The tooltip is set here, and btnRefresh1
		' rebuilds the tree with the new setting.
		sender.Enabled = False
		If PicPanel.Visible = True Then
			PicPanel.Select()
		Else
			TabControl1.Select()
		End If
		If Not CheckShowPicNum.Checked Then
			m_FlagShowPicNumOnOff = False
			ToolTip1.SetToolTip(CheckShowPicNum, "画像枚数を表示する")

			Tv1.ShowPicNum = False
		Else
			m_FlagShowPicNumOnOff = True
			ToolTip1.SetToolTip(CheckShowPicNum, "画像枚数を非表示にする")

			Tv1.ShowPicNum = True
		End If
		btnRefresh1.PerformClick()
		sender.Enabled = True
	End Sub


	Private Sub Tv1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tv1.GotFocus
		' Taking focus on any of these controls disables toolbars 2 and 3. The focus flags let the
		' MouseMove handlers call Select only when focus is elsewhere, not on every mouse move.
		FlagTv1GetFocus = True

		ToolBar2_Enabled_False()
		ToolBar3_Enabled_False()
	End Sub

	Private Sub Tv1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tv1.LostFocus
		FlagTv1GetFocus = False
	End Sub

	Private Sub Tv1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tv1.MouseMove
		' Hovering over the tree gives it focus without a click.
		If Not FlagTv1GetFocus Then Tv1.Select()
	End Sub

	Private Sub Tv2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tv2.GotFocus
		FlagTv2GetFocus = True

		ToolBar2_Enabled_False()
		ToolBar3_Enabled_False()
	End Sub

	Private Sub Tv2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tv2.LostFocus
		FlagTv2GetFocus = False
	End Sub

	Private Sub Tv2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tv2.MouseMove
		If Not FlagTv2GetFocus Then Tv2.Select()
	End Sub

	Private Sub PicPanel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicPanel.GotFocus
		FlagPicPanelGetFocus = True

		ToolBar2_Enabled_False()
		ToolBar3_Enabled_False()
	End Sub

	Private Sub PicPanel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicPanel.LostFocus
		FlagPicPanelGetFocus = False
	End Sub

	Private Sub Option1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		' Skipped before the form is shown, while m_FlagOpt is set, while drawing and during print
		' preview. CheckedChanged fires for both radio buttons, so only the one becoming checked
		' acts.
		If Not FlagFormShown Then Exit Sub
		If m_FlagOpt Then Exit Sub
		If m_FlagDraw Then Exit Sub
		If m_FlagPrePrint Then Exit Sub

		If CType(sender, RadioButton).Checked Then

			OptWH = True '幅
			' The choice is stored per mode in psOptWH: 0 standard, 1 thumbnail, 2 album, 3
			' up/down.
			Select Case m_FlagMode
				Case AlbumModeSelection.ThumbnailMode
					psOptWH(1) = True
				Case AlbumModeSelection.StandardMode
					psOptWH(0) = True
				Case AlbumModeSelection.AlbumMode
					psOptWH(2) = True
				Case AlbumModeSelection.FolderThumbnailUpDownMode
					psOptWH(3) = True
			End Select

			' FlagLayoutChange is lowered and cAlbum1.m_FlagText raised only for the LayoutChange
			' call. The pictures are renewed afterwards, and the menu checks are synced.
			FlagLayoutChange = False
			cAlbum1.m_FlagText = True
			LayoutChange(True)  'ページ幅を基準にアルバムレイアウトを再設定する
			cAlbum1.m_FlagText = False
			FlagLayoutChange = True
			Application.DoEvents()
			cAlbum1.PictureRenewal()

			mnuByPageWidth.Checked = True
			mnuByPageHeight.Checked = False

		End If
	End Sub

	Private Sub Option2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not FlagFormShown Then Exit Sub
		If m_FlagOpt Then Exit Sub
		If m_FlagDraw Then Exit Sub
		If m_FlagPrePrint Then Exit Sub

		If CType(sender, RadioButton).Checked Then

			' Mirror of Option1: False selects the page-height basis in the same psOptWH slot.
			OptWH = False '高さ
			Select Case m_FlagMode
				Case AlbumModeSelection.ThumbnailMode
					psOptWH(1) = False
				Case AlbumModeSelection.StandardMode
					psOptWH(0) = False
				Case AlbumModeSelection.AlbumMode
					psOptWH(2) = False
				Case AlbumModeSelection.FolderThumbnailUpDownMode
					psOptWH(3) = False
			End Select

			FlagLayoutChange = False
			cAlbum1.m_FlagText = True
			LayoutChange(True)  'ページ高さを基準にアルバムレイアウトを再設定する
			cAlbum1.m_FlagText = False
			FlagLayoutChange = True
			Application.DoEvents()
			cAlbum1.PictureRenewal()

			mnuByPageWidth.Checked = False
			mnuByPageHeight.Checked = True

		End If
	End Sub

	Private Sub VScroll2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll2.ValueChanged
		VScroll2Proc(CType(sender, VScrollBar).Value)
	End Sub

	''' <summary>
	''' Positions are absolute: each control's saved base minus the scroll value, e.g. base Top 40
	''' at value 120 gives -80. FlagScroll suppresses this while the scroll value is set
	''' programmatically.
	''' </summary>
	Private Sub VScroll2Proc(ByVal newScrollValue As Integer)
		If FlagScroll Then Exit Sub

		' A single page moves index 0 only; a spread also moves index 1 and the right page-number
		' box. Either page-number text box may be Nothing.
		If LayoutType = LayoutPage.SinglePage Then
			If txtLeftPageNum IsNot Nothing Then
				txtLeftPageNum.Top = currtxtLeftPageNumTop1 - newScrollValue
				txtLeftPageNum.Refresh()
			End If
			PagePanel(0).Top = currPagePanelTop1 - newScrollValue
			PageStripe(0).Top = currPageStripeTop1 - newScrollValue
			PageStripe(0).Refresh()
			LabelPageNum(0).Top = currLabelPageNumTop1 - newScrollValue
			LabelPageNum(0).Refresh()
			PagePanel(0).Refresh()
		Else
			If txtLeftPageNum IsNot Nothing Then
				txtLeftPageNum.Top = currtxtLeftPageNumTop1 - newScrollValue
				txtLeftPageNum.Refresh()
			End If

			If txtRightPageNum IsNot Nothing Then
				txtRightPageNum.Top = currtxtRightPageNumTop1 - newScrollValue
				txtRightPageNum.Refresh()
			End If
			PagePanel(0).Top = currPagePanelTop1 - newScrollValue
			PageStripe(0).Top = currPageStripeTop1 - newScrollValue
			PageStripe(0).Refresh()
			LabelPageNum(0).Top = currLabelPageNumTop1 - newScrollValue
			LabelPageNum(0).Refresh()

			PagePanel(1).Top = currPagePanelTop2 - newScrollValue
			PageStripe(1).Top = currPageStripeTop2 - newScrollValue
			PageStripe(1).Refresh()
			LabelPageNum(1).Top = currLabelPageNumTop2 - newScrollValue
			LabelPageNum(1).Refresh()
			PagePanel(0).Refresh()
			PagePanel(1).Refresh()

			If m_PageNumL = 0 Then
				'表紙時はページ背景を再描画する

				PageBackPanel.Refresh()

			ElseIf m_PageNumL = m_TotalpageNum Then
				'裏表紙時はページ背景を再描画する

				PageBackPanel.Refresh()
			End If
		End If

		' The album-data and group labels move in both layouts. cAlbumTag.LabelIndexMove runs
		' last, after every page control has moved.
		LabelAlbumData.Top = currLabelAlbumDataTop - newScrollValue
		LabelAlbumData.Refresh()

		LabelGroupName.Top = currLabelGroupNameTop - newScrollValue
		LabelGroupName.Refresh()

		cAlbumTag.LabelIndexMove()
	End Sub

	Private Sub HScroll2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll2.ValueChanged
		HScroll2Proc(CType(sender, HScrollBar).Value)
	End Sub

	''' <summary>
	''' Horizontal counterpart of VScroll2Proc, using the saved Left bases with the same FlagScroll
	''' guard and single-page versus spread split.
	''' </summary>
	Private Sub HScroll2Proc(ByVal newScrollValue As Integer)
		If FlagScroll Then Exit Sub

		If LayoutType = LayoutPage.SinglePage Then
			If txtLeftPageNum IsNot Nothing Then
				txtLeftPageNum.Left = currtxtLeftPageNumLeft1 - newScrollValue
				txtLeftPageNum.Refresh()
			End If
			PagePanel(0).Left = currPagePanelLeft1 - newScrollValue
			PageStripe(0).Left = currPageStripeLeft1 - newScrollValue
			PageStripe(0).Refresh()
			LabelPageNum(0).Left = currLabelPageNumLeft1 - newScrollValue
			PagePanel(0).Refresh()
		Else

			If txtLeftPageNum IsNot Nothing Then
				txtLeftPageNum.Left = currtxtLeftPageNumLeft1 - newScrollValue
				txtLeftPageNum.Refresh()
			End If

			If txtRightPageNum IsNot Nothing Then
				txtRightPageNum.Left = currtxtRightPageNumLeft1 - newScrollValue
				txtRightPageNum.Refresh()
			End If
			PagePanel(0).Left = currPagePanelLeft1 - newScrollValue
			PageStripe(0).Left = currPageStripeLeft1 - newScrollValue
			PageStripe(0).Refresh()
			LabelPageNum(0).Left = currLabelPageNumLeft1 - newScrollValue

			PagePanel(1).Left = currPagePanelLeft2 - newScrollValue
			PageStripe(1).Left = currPageStripeLeft2 - newScrollValue
			PageStripe(1).Refresh()
			LabelPageNum(1).Left = currLabelPageNumLeft2 - newScrollValue
			LabelPageNum(1).Refresh()
			PagePanel(0).Refresh()
			PagePanel(1).Refresh()

			If m_PageNumL = 0 Then
				'表紙時はページ背景を再描画する

				PageBackPanel.Refresh()

			ElseIf m_PageNumL = m_TotalpageNum Then
				'裏表紙時はページ背景を再描画する

				PageBackPanel.Refresh()
			End If
		End If


		LabelAlbumData.Left = currLabelAlbumDataLeft - newScrollValue
		LabelAlbumData.Refresh()

		LabelGroupName.Left = currLabelGroupNameLeft - newScrollValue
		LabelGroupName.Refresh()

		cAlbumTag.LabelIndexMove()

	End Sub

	Private Sub mnuPageEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' Page insert, delete and add go through the toolbar buttons' click handlers so both entry
		' points share one code path. They are ignored while drawing or in print preview.
		Dim intI As Integer = CType(sender, ToolStripItem).Tag
		If m_FlagDraw Then Exit Sub
		If m_FlagPrePrint Then Exit Sub
		Select Case intI
			Case 0
				btnPageInsert.PerformClick()
			Case 1
				btnPageDelete.PerformClick()
			Case 2
				btnPageAdd.PerformClick()
		End Select
	End Sub


	Private Sub Frame3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame3.Enter

	End Sub


	''' <summary>
	''' Draws in grey 129: an L-shaped connector from below CheckComment across to CheckMamezu's
	''' mid-height, and a separator 4 pixels under CheckFooter spanning CheckPageNumber. The group
	''' box border is then drawn by cAlbum1.
	''' </summary>
	Private Sub Frame3_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Frame3.Paint
		Dim colLine As Color
		colLine = cAlbum2.ToColor(RGB(129, 129, 129))
		e.Graphics.DrawLine(New Pen(colLine), CheckComment.Left + 6, CheckMamezu.Top + _
								(CheckMamezu.Height \ 2) - 1, CheckMamezu.Left - 3, CheckMamezu.Top + (CheckMamezu.Height \ 2) - 1)
		e.Graphics.DrawLine(New Pen(colLine), CheckComment.Left + 6, CheckComment.Top + CheckComment.Height, _
			CheckComment.Left + 6, CheckMamezu.Top + (CheckMamezu.Height \ 2) - 1)
		e.Graphics.DrawLine(New Pen(colLine), CheckPageNumber.Left + 5, CheckFooter.Top + CheckFooter.Height + 4, _
			CheckPageNumber.Left + CheckPageNumber.Width - 8, CheckFooter.Top + CheckFooter.Height + 4)

		cAlbum1.GroupBoxDraw3DStyle(Frame3, e.Graphics)
	End Sub

End Class
End Namespace
