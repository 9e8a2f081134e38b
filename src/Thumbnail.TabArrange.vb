' Lays out the Thumbnail form's two tab pages whenever their size or display mode changes.
' TabPage1Arrange sizes Split2 either stacked (folder-thumbnail up/down mode) or side by side,
' with BackPanel6 as the strip that remains when one side is minimized. It then places the
' favorites split, the toolbar panels, the message panel and the scrollbars, and finally either
' loads the first thumbnails or calls ArrangePanel. ReSetListFavorite and ReSetAlbumFavorite
' rebuild each favorites list's single column, and SetPanelMessage3 and SetPanelMessage4 cover an
' empty list with a message panel. TabPage2Arrange does the album tab while Split3 is hidden and
' both lists are suspended. FlagSplitter stays True during each layout pass.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Security.Permissions
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports FreePhotoPro.NET.HelpersWinAPI
Imports FreePhotoPro.NET.Helpers.Win32
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form
	''==============================================================================================================
	Private Sub TabPage1Arrange(ByVal ScaleW As Integer, Optional ByVal CP As Boolean = True)
		' A failing step is skipped and layout continues with the next line, so no error reaches
		' the caller.
		On Error Resume Next
		Dim Width1 As Integer
		Dim Wsp2 As Single
		Dim NewURL As String
		' Cleared again near the end of the method. The up/down branch returns early when
		' thumbnails are minimized and leaves it set.
		FlagSplitter = True
		ShowListFavorite(ListFavorite)
		SetPanelMessage3()
		ProgressBar1.SendToBack()
		''=============================================================================
		If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode Then
			Split6.Panel2Collapsed = True
			With PanelThumbNailMode
				.Parent = Split2.Panel2
				.Dock = DockStyle.Top
				.Visible = True
				.BringToFront()
			End With
			BackPanel6.Height = 27
			If FlagFolderMinimized = False Then
				If FlagThumbNailMinimized = False Then
					With Split2
						.Left = 0
						.Top = SplitterTop
						.Width = TabPage1.ClientRectangle.Width
						.Height = TabPage1.ClientRectangle.Height - .Top
						.Orientation = Orientation.Horizontal
						.Panel1Collapsed = False
						.Panel2Collapsed = False

						' The folder pane gets a share of Split2's height, e.g. client height 600
						' with Tree1ratio 0.4 gives a splitter distance of 240.
						Width1 = .ClientRectangle.Height * Tree1ratio
						' The splitter bar is made 3 pixels taller than PanelThumbNail, so that
						' toolbar can be centered inside the bar further down.
						.SplitterWidth = PanelThumbNail.Height + 3
						.SplitterDistance = Width1
					End With
				Else
					With Split2
						.Left = 0
						.Top = SplitterTop
						.Width = TabPage1.ClientRectangle.Width
						' With the thumbnail pane collapsed, Split2 stops BackPanel6.Height short
						' of the bottom; BackPanel6 is placed in that gap later, at Split2's
						' bottom.
						.Height = TabPage1.ClientRectangle.Height - .Top - BackPanel6.Height
						.Orientation = Orientation.Horizontal
						.Panel1Collapsed = False
						.Panel2Collapsed = True
					End With
					Width1 = TabPage1.ClientRectangle.Height - SplitterTop - BackPanel6.Height - 3
				End If
				If cPublicVar.m_FlagFavoriteOnOff = True Then
					CheckFavorite.CheckState = CheckState.Checked
					Split4.Panel1Collapsed = False
					' psFavorite(1) is used in up/down mode and psFavorite(0) in side-by-side
					' mode, each as a fraction of the folder pane's height. The distance is
					' applied only when it falls strictly inside the min-size limits, e.g. height
					' 500 × 0.3 = 150 passes when both minimums are 25 (25 < 150 < 475); otherwise
					' the previous distance stays.
					Wsp2 = psFavorite(1) * Split2.Panel1.ClientRectangle.Height
					If Wsp2 > Split4.Panel1MinSize And Wsp2 < Split4.ClientRectangle.Height - Split4.Panel2MinSize Then
						Split4.SplitterDistance = Wsp2
					End If
					ListFavoriteNoHScrollBar(ListFavorite)
					SetPanelMessage3()
					ListFavorite.Visible = True
				Else
					Split4.Panel1Collapsed = True
					CheckFavorite.CheckState = CheckState.Unchecked
					ListFavorite.Visible = False
				End If
				With Tv1
					If Tv1.SelectedNode IsNot Nothing Then Tv1.SelectedNode.EnsureVisible()
				End With
				SetBtnThumbnailPos()
				' The break button is hidden once thumbnail bitmap creation has completed;
				' otherwise its visibility is left as it is.
				If ThumbNailMakeBitmapNotCompleted() = False Then
					btnBreak.Visible = False
				End If
				' During form load the tree is also scrolled to the last virtual path it showed.
				If FlagFormLoad = True Then
					TVNodeEnsureVisible(m_Tree1LastVirtualPath)
				End If
				If ThumbNailMakeBitmapNotCompleted() = False Then
					btnBreak.Visible = False
				End If
			Else
				ThumbNailShow("")
				With BackPanel6
					' With the folder pane minimized, BackPanel6 becomes a bar just above
					' SplitterTop, with btnMaximize vertically centered at its right end.
					.Top = SplitterTop - .Height
					.Left = 0
					.Width = TabPage1.ClientRectangle.Width - .Left
					.Refresh()
				End With
				With btnMaximize
					.Top = (BackPanel6.ClientRectangle.Height - btnMaximize.Height) / 2
					.Left = BackPanel6.ClientRectangle.Width - btnMaximize.Width
				End With
				btnMaximize.Refresh()
				BackPanel6.Refresh()

				With Split2
					.Panel1Collapsed = True
					.Left = 0
					' The thumbnail pane starts below the bar plus room for PanelThumbNail and 3
					' pixels, the same extra height the splitter bar gets when both panes are
					' shown.
					.Top = BackPanel6.Top + BackPanel6.Height + PanelThumbNail.Height + 3
					.Width = TabPage1.ClientRectangle.Width
					.Height = TabPage1.ClientRectangle.Height - .Top
					.SplitterWidth = 4
				End With
			End If
			With ProgressBar1
				.Left = Tv1.Left
				' The progress bar runs from the tree's left edge to 3 pixels before btnBreak and
				' is vertically centered on it, e.g. heights 23 and 15 give a 4-pixel offset.
				.Width = btnBreak.Left - Tv1.Left - 3
				.Top = btnBreak.Top + (btnBreak.Height - .Height) / 2
			End With
			If FlagThumbNailMinimized = False Then
				If FlagFolderMinimized = False Then
					' This centers the toolbar in the splitter bar. Because the bar is its height
					' + 3, the offset is 1.5, e.g. 30 + 240 + 1.5 = 271.5, which converts to
					' Integer as 272.
					PanelThumbNail.Top = Split2.Top + Split2.SplitterDistance + (Split2.SplitterWidth - PanelThumbNail.Height) / 2
				Else
					' Centers the toolbar in the gap between BackPanel6 and Split2, which is also
					' its height + 3.
					PanelThumbNail.Top = BackPanel6.Top + BackPanel6.Height + (Split2.Top - (BackPanel6.Top + BackPanel6.Height) - PanelThumbNail.Height) / 2
				End If
				PanelComboSort.Top = PanelThumbNail.Top
				With Split2.Panel2
					PicPanel.Width = .ClientRectangle.Width
					PicPanel.Top = PanelThumbNailMode.Height
					PicPanel.Height = .ClientRectangle.Height - PicPanel.Top
					btnThumbNailMinimize.Top = PanelThumbNail.Top
					btnThumbNailMinimize.Left = .Left + .ClientRectangle.Width - btnThumbNailMinimize.Width
					btnThumbNailMinimize.Refresh()
					PanelThumbNail.Left = Split2.Left + .Left
					PanelThumbNail.BringToFront()
					PanelComboSort.Left = PanelThumbNail.Left + PanelThumbNail.Width + 9
					PanelComboSort.BringToFront()
					' Each toolbar is shown only when its right edge fits. For PanelComboSort, the
					' width from btnThumbNailMinimize's left edge to the page's right edge is also
					' kept free.
					If PanelThumbNail.Left + PanelThumbNail.Width < TabPage1.ClientRectangle.Width Then
						PanelThumbNail.Visible = True
					Else
						PanelThumbNail.Visible = False
					End If
					If PanelComboSort.Left + PanelComboSort.Width + (TabPage1.ClientRectangle.Width - btnThumbNailMinimize.Left) < TabPage1.ClientRectangle.Width Then
						PanelComboSort.Visible = True
					Else
						PanelComboSort.Visible = False
					End If
					PanelThumbNail.Refresh()
					PanelComboSort.Refresh()
					
					' The message panel takes two thirds of the pane's width and one third of its
					' height and is centered, e.g. a 900×600 pane gives 600×200 at (150, 200).
					PanelMessage1.Width = .ClientRectangle.Width * 2 / 3
					PanelMessage1.Height = .ClientRectangle.Height / 3
					PanelMessage1.Location = New Point((.ClientRectangle.Width - PanelMessage1.Width) / 2, (.ClientRectangle.Height - PanelMessage1.Height) / 2)
					PanelMessage1.BringToFront()
				End With
			Else
				' Minimized thumbnails: the toolbars are hidden and BackPanel6 sits directly under
				' Split2. The early exit skips the scrollbar layout, the FlagSplitter reset and
				' thumbnail loading.
				PanelThumbNail.Visible = False
				PanelComboSort.Visible = False
				PanelThumbNailMode.Visible = False
				With BackPanel6
					.Top = Split2.Top + Split2.Height
					.Left = 0
					.Width = TabPage1.ClientRectangle.Width - .Left
					.Refresh()
				End With
				With btnMaximize
					.Top = (BackPanel6.ClientRectangle.Height - btnMaximize.Height) / 2
					.Left = BackPanel6.ClientRectangle.Width - btnMaximize.Width
				End With
				btnMaximize.Refresh()
				FlagTab = False
				Exit Sub
			End If
			' The label fills the message panel, so it follows the panel's new size.
			With lblMessage1
				.SetBounds(0, 0, PanelMessage1.ClientRectangle.Width, PanelMessage1.ClientRectangle.Height)
			End With
		Else
			' Side-by-side mode: BackPanel6 becomes a 27-pixel vertical strip, used at the right
			' when thumbnails are minimized or at the left when folders are.
			Split6.Panel2Collapsed = False
			BackPanel6.Width = 27
			If FlagFolderMinimized = False Then
				Width1 = TabPage1.ClientRectangle.Height - SplitterTop
				If FlagThumbNailMinimized = False Then
					With Split2
						.Left = 0
						.Top = SplitterTop
						.Width = TabPage1.ClientRectangle.Width
						.Height = TabPage1.ClientRectangle.Height - .Top
						.Panel1Collapsed = False
						.Panel2Collapsed = False
						.Orientation = Orientation.Vertical
						.SplitterWidth = 4
						' Here the folder pane's share is taken from the ScaleW argument, not from
						' Split2's height, e.g. 1000 × 0.25 = 250.
						.SplitterDistance = ScaleW * Tree1ratio
					End With
				Else
					With Split2
						.Left = 0
						.Top = SplitterTop
						.Width = TabPage1.ClientRectangle.Width - BackPanel6.Width
						.Height = TabPage1.ClientRectangle.Height - .Top
						.Panel1Collapsed = False
						.Panel2Collapsed = True
						.Orientation = Orientation.Vertical
						.SplitterWidth = 4
					End With
				End If
				If cPublicVar.m_FlagFavoriteOnOff = True Then
					CheckFavorite.CheckState = CheckState.Checked
					Split4.Panel1Collapsed = False
					Wsp2 = psFavorite(0) * Split2.Panel1.ClientRectangle.Height
					If Wsp2 > Split4.Panel1MinSize And Wsp2 < Split4.ClientRectangle.Height - Split4.Panel2MinSize Then
						Split4.SplitterDistance = Wsp2
					End If
					ListFavoriteNoHScrollBar(ListFavorite)
					SetPanelMessage3()
					ListFavorite.Visible = True
				Else
					Split4.Panel1Collapsed = True
					CheckFavorite.CheckState = CheckState.Unchecked
					ListFavorite.Visible = False
				End If
				' Called only in side-by-side mode.
				SetThumbViewOnOff()
				With Tv1
					If Tv1.SelectedNode IsNot Nothing Then Tv1.SelectedNode.EnsureVisible()
				End With
				SetBtnThumbnailPos()
				If ThumbNailMakeBitmapNotCompleted() = False Then
					btnBreak.Visible = False
				End If
				If FlagFormLoad = True Then
					TVNodeEnsureVisible(m_Tree1LastVirtualPath)
				End If
			Else
				ThumbNailShow("")
				With BackPanel6
					' Folders minimized: BackPanel6 is a strip down the left side, with
					' btnMaximize horizontally centered on btnBreak's row, and Split2 starts just
					' right of it.
					.Top = SplitterTop
					.Left = 0
					.Height = TabPage1.ClientRectangle.Height - .Top
					.Refresh()
				End With
				btnMaximize.Top = btnBreak.Top
				btnMaximize.Left = BackPanel6.Left + (BackPanel6.Width - btnMaximize.Width) / 2
				btnMaximize.Refresh()

				With Split2
					.Left = BackPanel6.Left + BackPanel6.Width
					.Top = SplitterTop
					.Width = TabPage1.ClientRectangle.Width - BackPanel6.Width
					.Height = TabPage1.ClientRectangle.Height - .Top
					.Panel1Collapsed = True
					.Panel2Collapsed = False
					.Orientation = Orientation.Vertical
					.SplitterWidth = 4
				End With
			End If
			With ProgressBar1
				.Left = Tv1.Left
				.Width = btnBreak.Left - Tv1.Left - 3
				.Top = btnBreak.Top + (btnBreak.Height - .Height) / 2
			End With
			If FlagThumbNailMinimized = False Then
				With Split2.Panel2
					' PicPanel first fills the whole pane. It is moved down below the mode toolbar
					' only in the case where that toolbar is docked into the pane.
					PicPanel.Top = 0
					PicPanel.Width = .ClientRectangle.Width
					PicPanel.Height = .ClientRectangle.Height
					btnThumbNailMinimize.Top = btnBreak.Top
					' The minimize button sits at the tab page's right edge on btnBreak's row;
					' that reserved width limits the other toolbars on the row.
					btnThumbNailMinimize.Left = TabPage1.ClientRectangle.Width - btnThumbNailMinimize.Width
					btnThumbNailMinimize.Refresh()
					PanelThumbNail.Left = Split2.Left + .Left
					PanelThumbNail.Top = btnBreak.Top
					PanelThumbNail.BringToFront()
					PanelComboSort.Top = PanelThumbNail.Top
					' PanelThumbNail is shown only if it and the minimize button both fit across
					' the page.
					If PanelThumbNail.Left + PanelThumbNail.Width + btnThumbNailMinimize.Width < TabPage1.ClientRectangle.Width Then
						PanelThumbNail.Visible = True
					Else
						PanelThumbNail.Visible = False
					End If
					' Viewer and album-split modes always put the mode toolbar on the button row,
					' after PanelThumbNail with a 9-pixel gap. The toolbar and then PanelComboSort
					' are each hidden if they would reach the minimize button's area.
					If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode Or _
																													cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode Then
						With PanelThumbNailMode
							.Parent = TabPage1
							.Dock = DockStyle.None
							.Top = btnBreak.Top
							.Left = PanelThumbNail.Left + PanelThumbNail.Width + 9
							.Width = btnThumbNailPicEdit.Left + btnThumbNailPicEdit.Width
							.Visible = True
							.BringToFront()
						End With
						PanelComboSort.Left = PanelThumbNailMode.Left + PanelThumbNailMode.Width + 9
						PanelComboSort.Top = btnBreak.Top
						If PanelComboSort.Left + PanelComboSort.Width + (TabPage1.ClientRectangle.Width - btnThumbNailMinimize.Left) < TabPage1.ClientRectangle.Width Then
							PanelComboSort.Visible = True
						Else
							PanelComboSort.Visible = False
						End If
						If PanelThumbNailMode.Left + PanelThumbNailMode.Width + (TabPage1.ClientRectangle.Width - btnThumbNailMinimize.Left) < TabPage1.ClientRectangle.Width Then
							PanelThumbNailMode.Visible = True
						Else
							PanelThumbNailMode.Visible = False
						End If
					Else
						' Other modes first estimate the full row width: thumbnail panel, mode
						' toolbar, combo panel, two 9-pixel gaps and the minimize area. If it
						' fits, all three go on the row. Otherwise the mode toolbar is docked at
						' the top of the thumbnail pane and only the combo panel is checked
						' against the row.
						If PanelThumbNail.Left + PanelThumbNail.Width + 9 + btnThumbNailPicEdit.Left + btnThumbNailPicEdit.Width + 9 + PanelComboSort.Width + (TabPage1.ClientRectangle.Width - btnThumbNailMinimize.Left) < TabPage1.ClientRectangle.Width Then
							With PanelThumbNailMode
								.Parent = TabPage1
								.Dock = DockStyle.None
								.Top = btnBreak.Top
								.Left = PanelThumbNail.Left + PanelThumbNail.Width + 9
								.Width = btnThumbNailPicEdit.Left + btnThumbNailPicEdit.Width
								.Visible = True
								.BringToFront()
							End With
							PanelComboSort.Left = PanelThumbNailMode.Left + PanelThumbNailMode.Width + 9
							PanelComboSort.Top = btnBreak.Top
							PanelComboSort.Visible = True
						Else
							With PanelThumbNailMode
								.Parent = Split2.Panel2
								.Dock = DockStyle.Top
								.BringToFront()
								.Visible = True
							End With
							' The picture area starts below the mode toolbar docked at the top of the pane.
							PicPanel.SetBounds(0, PanelThumbNailMode.Height, .ClientRectangle.Width, .ClientRectangle.Height - PanelThumbNailMode.Height)
							PanelComboSort.Left = PanelThumbNail.Left + PanelThumbNail.Width + 9
							If PanelComboSort.Left + PanelComboSort.Width + (TabPage1.ClientRectangle.Width - btnThumbNailMinimize.Left) < TabPage1.ClientRectangle.Width Then
								PanelComboSort.Visible = True
							Else
								PanelComboSort.Visible = False
							End If

						End If
					End If
					PanelComboSort.BringToFront()
					PanelThumbNail.Refresh()
					PanelComboSort.Refresh()
					PanelMessage1.Width = .ClientRectangle.Width * 2 / 3
					PanelMessage1.Height = .ClientRectangle.Height / 3
					PanelMessage1.Location = New Point((.ClientRectangle.Width - PanelMessage1.Width) / 2, (.ClientRectangle.Height - PanelMessage1.Height) / 2)
					PanelMessage1.BringToFront()
				End With
			Else
				' Minimized thumbnails in side mode: BackPanel6 is placed right of Split2. Unlike
				' the up/down branch there is no early exit, so the scrollbars and thumbnail
				' loading below still run.
				PanelThumbNail.Visible = False
				PanelComboSort.Visible = False
				PanelThumbNailMode.Visible = False
				With BackPanel6
					.Top = SplitterTop
					.Left = Split2.Left + Split2.Width
					.Height = TabPage1.ClientRectangle.Height - .Top
					.Refresh()
				End With
				btnMaximize.Left = BackPanel6.Left + (BackPanel6.Width - btnMaximize.Width) / 2
				btnMaximize.Top = btnBreak.Top
				btnMaximize.Refresh()

				FlagTab = False
			End If
			With lblMessage1
				.SetBounds(0, 0, PanelMessage1.ClientRectangle.Width, PanelMessage1.ClientRectangle.Height)
			End With
		End If
		TabPage1.Refresh()
		' Both scrollbars start hidden and are laid along the right and bottom edges of the
		' thumbnail pane. The horizontal bar stops VScroll1's width short to leave the corner
		' free.
		With VScroll1
			.Visible = False
			.BringToFront()
			.Left = Split2.Panel2.ClientRectangle.Width - .Width
			.Top = 0
			.Height = Split2.Panel2.ClientRectangle.Height
			.Refresh()
		End With
		With HScroll1
			.Visible = False
			.BringToFront()
			.Left = 0
			.Top = Split2.Panel2.ClientRectangle.Height - .Height
			.Width = Split2.Panel2.ClientRectangle.Width - VScroll1.Width
			.Refresh()
		End With
		' Cleared before thumbnails are loaded or panels arranged, so that work does not run under
		' the splitter flag.
		FlagSplitter = False
		' Only the first call with CP True loads thumbnails. It uses m_Tree1NodePath when started
		' on a folder or from a picture file, and the home node path otherwise. DoEvents lets
		' pending messages run before loading. The recycle bin has its own search and display.
		' Later calls, and any call with CP False, only run ArrangePanel.
		If CP = True Then
			If FlagFirstThumbNailShoudShow = False Then
				If m_Tree1FlagStartFolder = True Or m_FlagBootFromFile = cPublicVar.BootFileType.MM_PICTYPE Then
					NewURL = m_Tree1NodePath
				Else
					NewURL = m_Tree1HomeNodePath
				End If
				Application.DoEvents()
				If m_FlagRecycleBin = False Then
					ThumbNailShow(NewURL, m_Csh1.PIDL, m_Csh1.relPIDL, True)
				Else
					RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
					RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
				End If
				FlagFirstThumbNailShoudShow = True
			Else
				ArrangePanel(False, 0)
			End If
		Else
			ArrangePanel(False, 0)
		End If

		PicPanel.Refresh()
	End Sub
	''==================================================================================================================
	Private Sub ReSetListFavorite()
		With ListFavorite
			' Rebuilds the only column at the list width minus ListFavoriteMargin, then removes
			' the horizontal scrollbar and re-places the empty-list message.
			.Columns.Clear()
			.Columns.Add("お気に入りフォルダ", .Width - ListFavoriteMargin, HorizontalAlignment.Left)
			.Refresh()
		End With
		SetPanelMessage3()
		ListFavoriteNoHScrollBar(ListFavorite)
	End Sub
	''===========================================================================================
	Private Sub SetPanelMessage3()
		With PanelMessage3
			' The message panel is inset into the list, e.g. a 200×300 list at (0,0) gives a panel
			' at (5,27) that is 263 high, and the label sits 2 pixels inside it. It is shown in
			' front only while the list has no items.
			.Left = ListFavorite.Left + 5
			.Top = ListFavorite.Top + 27
			.Width = ListFavorite.Width - MaxStep
			.Height = ListFavorite.Height - 37
			lblMessage3.Left = 2
			lblMessage3.Top = 2
			lblMessage3.Width = .ClientRectangle.Width - 4
			lblMessage3.Height = .ClientRectangle.Height - 4

			If ListFavorite.Items.Count = 0 Then
				.BringToFront()
				.Visible = True
			Else
				.Visible = False
			End If
			.Refresh()

		End With
	End Sub
	''===========================================================
	Private Sub ReSetAlbumFavorite()
		With AlbumFavorite
			' Same rebuild for the album tab's favorites list, paired with PanelMessage4.
			.Columns.Clear()
			.Columns.Add("お気に入りフォルダ", .Width - ListFavoriteMargin, HorizontalAlignment.Left)
			.Refresh()
		End With
		SetPanelMessage4()
		ListFavoriteNoHScrollBar(AlbumFavorite)
	End Sub
	''===========================================================================================
	Private Sub SetPanelMessage4()
		With PanelMessage4
			' Same geometry and empty-list rule as SetPanelMessage3, applied to AlbumFavorite.
			.Left = AlbumFavorite.Left + 5
			.Top = AlbumFavorite.Top + 27
			.Width = AlbumFavorite.Width - MaxStep
			.Height = AlbumFavorite.Height - 37
			lblMessage4.Left = 2
			lblMessage4.Top = 2
			lblMessage4.Width = .ClientRectangle.Width - 4
			lblMessage4.Height = .ClientRectangle.Height - 4

			If AlbumFavorite.Items.Count = 0 Then
				.BringToFront()
				.Visible = True
			Else
				.Visible = False
			End If
			.Refresh()

		End With
	End Sub

	''' <summary>
	''' Arranges the album tab: Split3 is sized from the ScaleW argument, then the folder toolbar,
	''' favorites split, album buttons and the recent-data list are placed.
	''' </summary>
	Private Sub TabPage2Arrange(ByVal ScaleW As Integer)
		On Error Resume Next
		Dim Width2 As Integer
		Dim wRate As Single = cDrawPicture.GetDPIAdjustRatio()
		' Split3 stays hidden while it is resized and made visible again at the end. On Error
		' Resume Next ensures that last line still runs if an earlier step fails. The two lists
		' hold their drawing meanwhile and lay out again, column headers too, once it is shown.
		ListView1.BeginUpdate()
		LVRecentAlbumData.BeginUpdate()
		Split3.Visible = False
		FlagSplitter = True
		FlagCheck = True
		' Only FlagCheck and FlagSplitter are cleared at the end; SplitAlbumFolderAndMain is left
		' True.
		SplitAlbumFolderAndMain = True
		With Split3
			.Left = 0
			.Top = SplitterTop
			.Width = TabPage2.ClientRectangle.Width
			.Height = TabPage2.ClientRectangle.Height - .Top
			.SplitterWidth = 4
			' Folder pane width is ScaleW × Tree2ratio, e.g. 1000 × 0.3 = 300.
			.SplitterDistance = ScaleW * Tree2ratio
		End With
		btnNewFolder.Refresh()
		CheckAlbumFavorite.Refresh()
		btnSync.Refresh()
		Width2 = TabPage2.ClientRectangle.Height - SplitterTop
		With PanelFolder
			.Left = Split3.Panel1.Left + 3
			' Vertically centers PanelFolder in the band above SplitterTop, plus 1 pixel, e.g. (30
			' − 24) / 2 + 1 = 4.
			.Top = (SplitterTop - PanelFolder.Height) / 2 + 1
			.Width = CheckShowAlbumDataNum.Left + CheckShowAlbumDataNum.Width
		End With
		PanelFolder.Refresh()
		With btnAlbumDataRefresh
			.Top = PanelFolder.Top
			' The refresh and search buttons start at the right pane's left edge on PanelFolder's
			' row, 4 pixels apart.
			.Left = Split3.Panel2.Left
		End With
		btnAlbumDataRefresh.Refresh()
		With btnAlbumFolderSearch
			.Top = btnAlbumDataRefresh.Top
			.Left = btnAlbumDataRefresh.Left + btnAlbumDataRefresh.Width + 4
		End With
		btnAlbumFolderSearch.Refresh()
		If cPublicVar.m_FlagAlbumFavoriteOnOff = True Then
			CheckAlbumFavorite.CheckState = CheckState.Checked
			Split5.Panel1Collapsed = False
			' Unlike Split4, this distance has no range check. An out-of-range value raises an
			' error that On Error Resume Next skips, so the previous distance stays.
			Split5.SplitterDistance = psAlbumFavorite * Split3.Panel1.ClientRectangle.Height
			ListFavoriteNoHScrollBar(AlbumFavorite)
			SetPanelMessage4()
			AlbumFavorite.Visible = True
		Else
			Split5.Panel1Collapsed = True
			CheckAlbumFavorite.CheckState = CheckState.Unchecked
			AlbumFavorite.Visible = False
		End If

		' If the free width right of btnDelete inside the list exceeds both buttons plus 6, they
		' go right-aligned on btnDelete's row. Otherwise they move to a second row under
		' btnSaveAs, and Panel1 grows to hold it.
		If ListView1.Left + ListView1.Width - (btnDelete.Left + btnDelete.Width) > btnAlbumAdd.Width + btnPreview.Width + 6 Then
			btnPreview.Left = ListView1.Left + ListView1.Width - btnPreview.Width - 2
			btnPreview.Top = btnDelete.Top
			btnAlbumAdd.Left = btnPreview.Left - 2 - btnAlbumAdd.Width
			btnAlbumAdd.Top = btnDelete.Top
			btnPreview.Visible = True
			btnAlbumAdd.Visible = True
			Panel1.Height = btnDelete.Top + btnDelete.Height + 5
		Else
			btnAlbumAdd.Left = btnSaveAs.Left
			btnAlbumAdd.Top = btnSaveAs.Top + btnSaveAs.Height + 5
			btnPreview.Left = btnAlbumAdd.Left + btnAlbumAdd.Width + 2
			btnPreview.Top = btnAlbumAdd.Top
			btnAlbumAdd.Visible = True
			Panel1.Height = btnPreview.Top + btnPreview.Height + 5
		End If
		' The list starts 2 pixels below Panel1 and keeps its bottom.
		ListView1.SetBounds(ListView1.Left, Panel1.Bottom + 2, ListView1.Width, ListView1.Bottom - Panel1.Bottom - 2)

		' GroupBox1 stretches to the right pane's edge. The template option sits 4 pixels after
		' the data option, with the help button vertically centered 8 pixels beyond.
		GroupBox1.Width = Split3.Panel2.ClientRectangle.Width - GroupBox1.Left
		OptAlbumTemplate.Top = OptAlbumData.Top
		OptAlbumTemplate.Left = OptAlbumData.Left + OptAlbumData.Width + 4
		btnHelp.Top = OptAlbumTemplate.Top + (OptAlbumTemplate.Height - btnHelp.Height) / 2
		btnHelp.Left = OptAlbumTemplate.Left + OptAlbumTemplate.Width + 8
		GroupBox1.Refresh()
		Label2.Refresh()
		btnAlbumAdd.Refresh()
		btnPreview.Refresh()
		btnSaveAs.Refresh()
		btnSave.Refresh()
		btnRead.Refresh()
		btnDelete.Refresh()
		' These run after the splitter and button positions above are final, while Split3 is still
		' hidden.
		SetLVRecentAlbumData()
		SetListView1()
		LVRecentAlbumData.Refresh()
		SetSplit7()
		Split7.Refresh()
		' The label fills PanelMessage2 at its current size.
		lblMessage2.SetBounds(0, 0, PanelMessage2.ClientRectangle.Width, PanelMessage2.ClientRectangle.Height)
		FlagCheck = False
		FlagSplitter = False
		Split3.Visible = True
		ListView1.EndUpdate()
		LVRecentAlbumData.EndUpdate()
	End Sub

End Class
End Namespace
