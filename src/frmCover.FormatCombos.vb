' Drives the cover-settings dialog. Load restores the window position and paper label, and fills
' every combo box and text box from the stored Cover* values into working fields. Closing saves
' the position and detaches the handlers. Each combo SelectedIndexChanged handler copies its
' selection into a working index, but only once FlagfrmShown is True, and moves focus to btnOK
' only while FlagCombo is False. Tabs after the first are filled lazily on first selection,
' tracked through FlagTab. FlagTab1 suppresses that lazy fill while Load resets the tabs.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmCover
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Marks as read-only every pair of enabled item combos that share the same nonzero selection,
	''' so duplicate picks stand out. Index 0 never counts as a duplicate, and disabled combos are
	''' never compared. Example: emItemIndex = {2, 0, 2} with all three enabled makes combos 0 and 2
	''' read-only and leaves combo 1 editable.
	''' </summary>
	Private Sub ComboItemCheck()
		Dim ii, jj As Integer
		' Clear every flag first, so a combo whose duplicate was changed or disabled loses its
		' read-only state on the next call.
		For ii = 0 To GetUbound(ComboItem, 0)
			ComboItem(ii).ReadOnly = False
		Next ii
		For ii = 0 To GetUbound(ComboItem, 0)
			If ComboItem(ii).Enabled = True Then
				' Only later rows are compared, so each pair is checked once. A row that matches
				' several others is simply set again.
				For jj = ii + 1 To GetUbound(ComboItem, 0)
					If ComboItem(jj).Enabled = True Then
						If emItemIndex(ii) <> 0 And emItemIndex(ii) = emItemIndex(jj) Then
							ComboItem(ii).ReadOnly = True
							ComboItem(jj).ReadOnly = True
						End If
					End If
				Next jj
			End If
		Next ii
	End Sub
	
	''' <summary>
	''' Empty. It is detached in ControlHandlerDispose together with the other per-row combo
	''' handlers.
	''' </summary>
	Private Sub ComboItem_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
	End Sub
	
	Private Sub ComboTitleName_KeyPress(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ComboTitleName.KeyPress
		Dim KeyAscii As Char = eventArgs.KeyChar
		
		Select Case KeyAscii
			Case ControlChars.Cr
				' Swallowing Enter stops the combo from acting on it. Focus then jumps straight to
				' the OK button.
				eventArgs.Handled = True
				btnOK.Select()
		End Select
	End Sub
	
	''' <summary>
	''' Has no Handles clause because the combos form an array. ControlHandlerDispose detaches it
	''' with RemoveHandler.
	''' </summary>
	Private Sub ComboItem_KeyPress(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
		' The row number is read from the combo's Tag, so each combo's Tag must hold its own index
		' into txtContent.
		Dim Index As Integer = CInt(CType(sender, System.Windows.Forms.ComboBox).Tag)
		Dim KeyAscii As Char = eventArgs.KeyChar
		
		Select Case KeyAscii
			Case ControlChars.Cr
				eventArgs.Handled = True
				' Enter moves on to the same row's description box only when that row is enabled.
				' Otherwise focus stays in the combo.
				If txtContent(Index).Enabled Then
					txtContent(Index).Select()
				End If
		End Select
	End Sub
	
	Private Sub ComboTitleName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTitleName.SelectedIndexChanged
		' Changes raised while Load fills the dialog are ignored here, because Load has already
		' copied the stored indices into the working fields.
		If FlagfrmShown = False Then Exit Sub
		emTitleIndex = ComboTitleName.SelectedIndex
		' Inside a programmatic fill the index is still recorded, but focus is left where it is.
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverContentsAlign_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverContentsAlign.SelectedIndexChanged
		' Same pattern as every handler below: ignore changes until the form is shown, record the
		' working index, then move focus to OK only for user changes.
		If FlagfrmShown = False Then Exit Sub
		ContentsAlignIndex = CoverContentsAlign.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverContentsFontBold_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverContentsFontBold.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		ContentsFontBoldIndex = CoverContentsFontBold.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverContentsFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverContentsFontName.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		ContentsFontNameIndex = CoverContentsFontName.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverContentsFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverContentsFontSize.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		' The stored value is a list position, not a point size, so it depends on the order
		' ComboFontSizeSetting fills the list.
		ContentsFontSizeIndex = CoverContentsFontSize.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverContentsUnderline_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverContentsUnderline.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		ContentsUnderlineIndex = CoverContentsUnderline.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverContentsWidth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverContentsWidth.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		' Records a position in the width list. Tab2Setting fills that list with "1" to "5", so
		' index 2 means "3".
		ContentsWidthIndex = CoverContentsWidth.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverItemAlign_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverItemAlign.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		ItemAlignIndex = CoverItemAlign.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverItemFontBold_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverItemFontBold.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		ItemFontBoldIndex = CoverItemFontBold.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverItemFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverItemFontName.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		ItemFontNameIndex = CoverItemFontName.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverItemFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverItemFontSize.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		ItemFontSizeIndex = CoverItemFontSize.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverItemUnderline_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverItemUnderline.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		ItemUnderlineIndex = CoverItemUnderline.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverItemWidth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverItemWidth.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		ItemWidthIndex = CoverItemWidth.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverOuterline_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverOuterline.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		' Index 0 is the first item Tab0Setting adds and 1 the second. Nothing is validated here
		' beyond what the combo allows.
		OuterlineIndex = CoverOuterline.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverOuterlineBold_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverOuterlineBold.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		OuterlineBoldIndex = CoverOuterlineBold.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverTitleFontBold_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverTitleFontBold.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		TitleFontBoldIndex = CoverTitleFontBold.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverTitleFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverTitleFontName.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		TitleFontNameIndex = CoverTitleFontName.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverTitleFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverTitleFontSize.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		' Like the other font indices, this is a position in the list built by
		' ComboFontSizeSetting.
		TitleFontSizeIndex = CoverTitleFontSize.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	Private Sub CoverTitleUnderline_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverTitleUnderline.SelectedIndexChanged
		If FlagfrmShown = False Then Exit Sub
		TitleUnderlineIndex = CoverTitleUnderline.SelectedIndex
		If FlagCombo = True Then Exit Sub
		btnOK.Select()
	End Sub
	
	''' <summary>
	''' Detaches the dynamically wired handlers from each non-null element of the control arrays.
	''' The null checks let the arrays contain empty slots.
	''' </summary>
	Private Sub ControlHandlerDispose()
		Dim ii As Integer
		For ii = 0 To Check.Length - 1
			If Not Check(ii) Is Nothing Then
				RemoveHandler Check(ii).CheckedChanged, AddressOf Check_CheckedChanged
			End If
		Next ii
		
		For ii = 0 To ComboItem.Length - 1
			If Not ComboItem(ii) Is Nothing Then
				RemoveHandler ComboItem(ii).Leave, AddressOf ComboItem_Leave
				RemoveHandler ComboItem(ii).SelectedIndexChanged, AddressOf ComboItem_SelectedIndexChanged
				RemoveHandler ComboItem(ii).DropDown, AddressOf ComboItem_DropDown
				RemoveHandler ComboItem(ii).KeyPress, AddressOf ComboItem_KeyPress
			End If
		Next ii
		
		For ii = 0 To txtContent.Length - 1
			If Not txtContent(ii) Is Nothing Then
				RemoveHandler txtContent(ii).KeyPress, AddressOf txtContent_KeyPress
			End If
		Next ii
	End Sub
	
	Private Sub frmCover_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Runs after FormClosing, so the position and flags are already saved before the handlers
		' are removed.
		ControlHandlerDispose()
	End Sub
	
	Private Sub frmCover_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' A preview window opened from this dialog is hidden, not closed, so that it can be shown
		' again.
		If FlagPrintPreviewFormShown = True Then
			PrintPreviewForm.Visible = False
		End If
		
		' The current position is saved so the next Load can reopen the dialog in the same place,
		' provided IsLocationValid accepts it.
		m_frmCoverLeft = Me.Left
		m_frmCoverTop = Me.Top
		
		Call DoOpacity(Me)
		
		' Cleared so that SelectedIndexChanged events raised while the form tears down do not
		' overwrite the working indices.
		FlagfrmShown = False
	End Sub
	
	Private Sub frmCover_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim ii As Integer
		
		' Form.Opacity is a fraction that WinForms clamps to 1.0, so this gives a fully opaque
		' form.
		Opacity = 100
		
		SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
		DoubleBuffered = True
		
		If Not Me.Owner Is Nothing Then
			' An invalid saved position centers the dialog over its owner. With Option Strict Off
			' the halves are rounded to Integer. Example: owner width 800 and form width 301 give
			' 499 / 2 = 249.5, which rounds to 250.
			If IsLocationValid(m_frmCoverLeft, m_frmCoverTop, Me) = False Then
				Me.Location = New System.Drawing.Point(Me.Owner.Left + ((Me.Owner.Width - Me.Width) / 2), Me.Owner.Top + ((Me.Owner.Height - Me.Height) / 2))
				
				m_frmCoverLeft = Me.Left
				m_frmCoverTop = Me.Top
			Else
				Me.Location = New System.Drawing.Point(m_frmCoverLeft, m_frmCoverTop)
			End If
		Else
			' Without an owner no centering is computed and nothing is saved. The start position
			' is left to WinForms.
			Me.StartPosition = FormStartPosition.CenterParent
		End If
		
		' Raising FlagTab1 makes SSTab1_SelectedIndexChanged return at once, so resetting the tabs
		' does not trigger lazy tab fills before the working indices exist.
		FlagTab1 = True
		TabControl1.SelectedIndex = 0
		SSTab1.SelectedIndex = 0
		TabControl2.SelectedIndex = 0
		FlagTab1 = False
		
		FlagGroupTitleTab = False
		emGroupTitleFormatSetting = m_GroupTitleFormatSetting
		
		' The frames stay hidden while their controls are refilled and are shown again near the
		' end of Load.
		Frame1.Visible = False
		Frame2.Visible = False
		Frame3.Visible = False
		Call ControlSetting()
		
		' Cancel is the result unless some other path sets it.
		m_ReturnDialog = DialogResult.Cancel
		
		FlagfrmShown = False
		' The label combines the paper size with an orientation suffix: orientation 0 gives the
		' first form and any other value gives the second. Values above 4 leave the label
		' unchanged.
		Select Case m_FlagPaperSize
			Case 0
				If FlagCoverPrintOrientation = 0 Then
					Label1.Text = "A4縦"
				Else
					Label1.Text = "A4横"
				End If
			Case 1
				If FlagCoverPrintOrientation = 0 Then
					Label1.Text = "A3縦"
				Else
					Label1.Text = "A3横"
				End If
			Case 2
				If FlagCoverPrintOrientation = 0 Then
					Label1.Text = "B4縦"
				Else
					Label1.Text = "B4横"
				End If
			Case 3
				If FlagCoverPrintOrientation = 0 Then
					Label1.Text = "B5縦"
				Else
					Label1.Text = "B5横"
				End If
			Case 4
				If FlagCoverPrintOrientation = 0 Then
					Label1.Text = m_UserPaperName & "縦"
				Else
					Label1.Text = m_UserPaperName & "横"
				End If
		End Select
		' Keeps the orientation as it was at load time, so it can be compared with any later
		' change.
		OldFlagCoverPrintOrientation = FlagCoverPrintOrientation
		
		' FlagCombo stays raised until Tab0Setting has run, covering every fill below.
		FlagCombo = True
		'1  表題名
		ReDim emCoverTitleCandidates(GetUbound(CoverTitleCandidates, 0))
		With ComboTitleName
			.Items.Clear()
			For ii = 0 To GetUbound(CoverTitleCandidates, 0)
				.Items.Add((CoverTitleCandidates(ii)))
				emCoverTitleCandidates(ii) = CoverTitleCandidates(ii)
			Next ii
			
			Try
				' Clamps the stored title index: a negative value or one past the last candidate
				' falls back to 0. Example: with three candidates, an index of 5 selects candidate
				' 0 and is saved back as 0.
				If CoverTitleIndex < 0 Then
					CoverTitleIndex = 0
				End If
				If CoverTitleIndex <= GetUbound(CoverTitleCandidates, 0) Then
					.SelectedIndex = CoverTitleIndex
					emTitleIndex = CoverTitleIndex
				Else
					.SelectedIndex = 0
					emTitleIndex = 0
					CoverTitleIndex = 0
				End If
			Catch UnusedException As Exception
				.SelectedIndex = 0
				emTitleIndex = 0
				CoverTitleIndex = 0
			End Try
		End With
		
		'2  画像・写真・発行元名
		' コンボボックス・テキストボックスは入力可能範囲と入力不能範囲を含む
		ReDim emCoverItemCandidates(GetUbound(CoverItemCandidates, 0))
		For ii = 0 To GetUbound(CoverItemCandidates, 0)
			emCoverItemCandidates(ii) = CoverItemCandidates(ii)
		Next ii
		
		' Every item combo receives the full candidate list and is hidden during the fill. Each
		' path below makes it visible again.
		For ii = 0 To GetUbound(ComboItem, 0)
			With ComboItem(ii)
				.Items.Clear()
				.Visible = False
				.BeginUpdate()
				For iii As Integer = 0 To GetUbound(CoverItemCandidates, 0)
					.Items.Add((CoverItemCandidates(iii)))
				Next iii
				.EndUpdate()
				Try
					' Only an index past the last candidate is reset here. Any other value that
					' SelectedIndex rejects falls into the Catch and is also reset to 0.
					If CoverItemIndex(ii) <= GetUbound(CoverItemCandidates, 0) Then
						.SelectedIndex = CoverItemIndex(ii)
						.Visible = True
						emItemIndex(ii) = CoverItemIndex(ii)
					Else
						.SelectedIndex = 0
						.Visible = True
						emItemIndex(ii) = 0
						CoverItemIndex(ii) = 0
					End If
				Catch UnusedException As Exception
					.SelectedIndex = 0
					.Visible = True
					emItemIndex(ii) = 0
					CoverItemIndex(ii) = 0
				End Try
			End With
		Next ii
		
		'  説明TextBox
		' コンボボックス・テキストボックスは入力可能範囲と入力不能範囲を含む
		For ii = 0 To GetUbound(txtContent, 0)
			' Row ii of the description boxes takes CoverContents(ii). The arrays are matched by
			' index.
			txtContent(ii).Text = (CoverContents(ii))
		Next ii
		
		' 入力可能範囲と入力不能範囲を含む
		For ii = 0 To GetUbound(FlagCoverShowCheck, 0)
			' The bound of FlagCoverShowCheck drives indexing into Check, ComboItem and
			' txtContent, so those arrays must be at least as long. Disabled rows get the control
			' colour so they read as inactive.
			If FlagCoverShowCheck(ii) = True Then
				Check(ii).Checked = True
				ComboItem(ii).Enabled = True
				txtContent(ii).Enabled = True
				ComboItem(ii).BackColor = System.Drawing.SystemColors.Window
				txtContent(ii).BackColor = System.Drawing.SystemColors.Window
			Else
				Check(ii).Checked = False
				ComboItem(ii).Enabled = False
				txtContent(ii).Enabled = False
				ComboItem(ii).BackColor = System.Drawing.SystemColors.Control
				txtContent(ii).BackColor = System.Drawing.SystemColors.Control
			End If
		Next ii
		
		' Must run after the Enabled states are set, because it compares only enabled combos.
		Call ComboItemCheck()
		
		' Resetting FlagTab makes every tab fill again on its first selection in this session.
		For ii = 0 To 3
			FlagTab(ii) = False
		Next ii
		' The working indices start as copies of the stored Cover* values. The handlers change
		' only these copies.
		OuterlineIndex = CoverOuterLineIndex
		OuterlineBoldIndex = CoverOuterLineBoldIndex
		TitleFontNameIndex = CoverTitleFontNameIndex
		TitleFontSizeIndex = CoverTitleFontSizeIndex
		TitleFontBoldIndex = CoverTitleFontBoldIndex
		TitleUnderlineIndex = CoverTitleUnderLineIndex
		ItemFontNameIndex = CoverItemFontNameIndex
		ItemFontSizeIndex = CoverItemFontSizeIndex
		ItemFontBoldIndex = CoverItemFontBoldIndex
		ItemAlignIndex = CoverItemAlignIndex
		ItemWidthIndex = CoverItemWidthIndex
		ItemUnderlineIndex = CoverItemUnderLineIndex
		ContentsFontNameIndex = CoverContentsFontNameIndex
		ContentsFontSizeIndex = CoverContentsFontSizeIndex
		ContentsFontBoldIndex = CoverContentsFontBoldIndex
		ContentsAlignIndex = CoverContentsAlignIndex
		ContentsWidthIndex = CoverContentsWidthIndex
		ContentsUnderlineIndex = CoverContentsUnderLineIndex
		
		' Tab 0 is the selected tab, so it is filled at once rather than lazily.
		Call Tab0Setting()
		FlagTab(0) = True
		FlagCombo = False
		
		Frame1.Visible = True
		Frame2.Visible = True
		Frame3.Visible = True
		
		Frame1.Refresh()
		Frame2.Refresh()
		Frame3.Refresh()
		
		'2 画像・写真・ロゴ名    のチェックボックスは入力可能範囲と入力不能範囲を含む
		' 説明TextBox
		' コンボボックス・テキストボックスは入力可能範囲と入力不能範囲を含む
		For ii = 0 To GetUbound(Check, 0)
			Check(ii).Refresh()
			ComboItem(ii).Refresh()
			txtContent(ii).Refresh()
		Next ii
		Me.Refresh()
	End Sub
	
	Private Sub SSTab1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSTab1.SelectedIndexChanged
		' Ignored while Load resets the tab selection.
		If FlagTab1 = True Then Exit Sub
		
		' FlagCombo stays raised during the fill so the handlers fired by it do not move focus. It
		' is lowered after the explicit focus move below.
		FlagCombo = True
		
		Select Case SSTab1.SelectedIndex
			Case 0
				' Each tab is filled only the first time it is selected in this session. Later
				' selections keep whatever the user chose.
				If FlagTab(0) = False Then
					Call Tab0Setting()
					FlagTab(0) = True
				End If
			Case 1
				If FlagTab(1) = False Then
					Call Tab1Setting()
					FlagTab(1) = True
				End If
			Case 2
				If FlagTab(2) = False Then
					Call Tab2Setting()
					FlagTab(2) = True
				End If
			Case 3
				If FlagTab(3) = False Then
					Call Tab3Setting()
					FlagTab(3) = True
				End If
		End Select
		btnOK.Select()
		FlagCombo = False
	End Sub
	
	''' <summary>
	''' Fills the outer-line, line-weight and orientation combos and selects the stored values. A
	''' value SelectedIndex rejects is reset to 0. The outer Catch sets fallback working values if
	''' anything else fails.
	''' </summary>
	Private Sub Tab0Setting()
		Try
			FlagCombo = True
			With CoverOuterline
				.Items.Clear()
				.Items.Add(("外枠あり"))
				.Items.Add(("外枠なし"))
				Try
					' This uses the stored CoverOuterLineIndex, not the working OuterlineIndex.
					' During Load the two are equal.
					.SelectedIndex = CoverOuterLineIndex
				Catch UnusedException As Exception
					CoverOuterLineIndex = 0
					.SelectedIndex = CoverOuterLineIndex
				End Try
			End With
			With CoverOuterlineBold
				.Items.Clear()
				.Items.Add(("細線"))
				.Items.Add(("太線"))
				Try
					.SelectedIndex = CoverOuterLineBoldIndex
				Catch UnusedException As Exception
					CoverOuterLineBoldIndex = 0
					.SelectedIndex = CoverOuterLineBoldIndex
				End Try
			End With
			With ComboCoverOrientation
				.Items.Clear()
				.Items.Add(("縦方向"))
				.Items.Add(("横方向"))
				Try
					' Any nonzero orientation selects the second item.
					If FlagCoverPrintOrientation = 0 Then
						.SelectedIndex = 0
					Else
						.SelectedIndex = 1
					End If
				Catch UnusedException As Exception
					FlagCoverPrintOrientation = 0
					.SelectedIndex = 0
				End Try
			End With
			FlagCombo = False
		Catch
			' The fallback values here are the defaults applied when the fill fails.
			FlagCombo = False
			OuterlineIndex = 0
			OuterlineBoldIndex = 1
			FlagCoverPrintOrientation = 0
		End Try
	End Sub
	
	''' <summary>
	''' Fills the title font combos from the working Title* indices. Each rejected index is replaced
	''' by a fixed fallback and selected again. The outer Catch sets the fallback values if a fill
	''' fails outright.
	''' </summary>
	Private Sub Tab1Setting()
		Try
			Call ComboFontNameSetting(CoverTitleFontName)
			Try
				CoverTitleFontName.SelectedIndex = TitleFontNameIndex
			Catch
				' Fallback list position 2 in the font-name list. ComboFontNameSetting decides
				' which font that is.
				TitleFontNameIndex = 2
				CoverTitleFontName.SelectedIndex = TitleFontNameIndex
			End Try
			
			With CoverTitleFontBold
				.Items.Clear()
				.Items.Add(("標準"))
				.Items.Add(("太字"))
				Try
					.SelectedIndex = TitleFontBoldIndex
				Catch
					' The inner fallback here is 0, while the outer Catch below uses 1.
					TitleFontBoldIndex = 0
					.SelectedIndex = 0
				End Try
			End With
			
			ComboFontSizeSetting(CoverTitleFontSize)
			Try
				CoverTitleFontSize.SelectedIndex = TitleFontSizeIndex
			Catch
				' Fallback list position 17 in the list built by ComboFontSizeSetting.
				TitleFontSizeIndex = 17
				CoverTitleFontSize.SelectedIndex = TitleFontSizeIndex
			End Try
			
			With CoverTitleUnderline
				.Items.Clear()
				.Items.Add(("下線あり"))
				.Items.Add(("下線なし"))
				Try
					.SelectedIndex = TitleUnderlineIndex
				Catch
					TitleUnderlineIndex = 1
					.SelectedIndex = TitleUnderlineIndex
				End Try
			End With
		Catch
			TitleFontNameIndex = 2 'MS P明朝
			TitleFontSizeIndex = 17 '20 ポイント
			TitleFontBoldIndex = 1 '太字
			TitleUnderlineIndex = 1 '下線なし
		End Try
	End Sub
	
	''' <summary>
	''' Fills the item font, alignment, width and underline combos the same way Tab1Setting fills
	''' the title combos, each with its own fallback position.
	''' </summary>
	Private Sub Tab2Setting()
		Try
			' フォント名
			Call ComboFontNameSetting(CoverItemFontName)
			Try
				CoverItemFontName.SelectedIndex = ItemFontNameIndex
			Catch
				ItemFontNameIndex = 2
				CoverItemFontName.SelectedIndex = ItemFontNameIndex
			End Try
			
			' フォント太さ
			With CoverItemFontBold
				.Items.Clear()
				.Items.Add(("標準"))
				.Items.Add(("太字"))
				Try
					.SelectedIndex = ItemFontBoldIndex
				Catch
					ItemFontBoldIndex = 1
					.SelectedIndex = ItemFontBoldIndex
				End Try
			End With
			
			' フォントsize
			Call ComboFontSizeSetting(CoverItemFontSize)
			Try
				CoverItemFontSize.SelectedIndex = ItemFontSizeIndex
			Catch
				ItemFontSizeIndex = 6
				CoverItemFontSize.SelectedIndex = ItemFontSizeIndex
			End Try
			
			' 寄せ
			With CoverItemAlign
				' BeginUpdate and EndUpdate bracket both the refill and the selection, so the list
				' redraws once.
				.BeginUpdate()
				.Items.Clear()
				.Items.Add(("左寄せ"))
				.Items.Add(("中央"))
				.Items.Add(("右寄せ"))
				.Items.Add(("均等割付"))
				Try
					.SelectedIndex = ItemAlignIndex
				Catch
					' Fallback 3 is the fourth item added above.
					ItemAlignIndex = 3
					.SelectedIndex = ItemAlignIndex
				End Try
				.EndUpdate()
			End With
			
			' 幅
			With CoverItemWidth
				.Items.Clear()
				.Items.Add(("1"))
				.Items.Add(("2"))
				.Items.Add(("3"))
				.Items.Add(("4"))
				.Items.Add(("5"))
				Try
					.SelectedIndex = ItemWidthIndex
				Catch
					' Fallback 2 selects the third item, "3", not the text "2".
					ItemWidthIndex = 2
					.SelectedIndex = ItemWidthIndex
				End Try
			End With
			
			' フォント下線
			With CoverItemUnderline
				.Items.Clear()
				.Items.Add(("下線あり"))
				.Items.Add(("下線なし"))
				Try
					.SelectedIndex = ItemUnderlineIndex
				Catch
					ItemUnderlineIndex = 1
					.SelectedIndex = ItemUnderlineIndex
				End Try
			End With
		Catch
			ItemFontNameIndex = 2 'MS P明朝
			ItemFontSizeIndex = 6 '10 ポイント
			ItemFontBoldIndex = 1 '太字
			ItemAlignIndex = 3 '均等割付
			ItemWidthIndex = 2 '2
			ItemUnderlineIndex = 1 '下線なし
		End Try
		
	End Sub
End Class
End Namespace
