' Handles the album view's menus and toolbar buttons: inserting registered words into title,
' comment, header and footer boxes, editing, pasting, rotating and reordering photos, page edits,
' layout changes, split view and font-name changes. Handlers for indexed menus read their action
' from the sender's Tag. Most of them exit while cAlbumLayout reports drawing or pre-printing, and
' call Application.DoEvents before acting. The work itself is passed to the cAlbum1 and cAlbum2
' helpers and to shared cPublicVar arrays. Afterwards most paths mark the album dirty or record a
' redo/undo entry through mAlbumReDoUnDoReserve. Index math uses cPageAttribute.GetKosu (a page's
' box count) and GetTotalKosu (the cumulative count) to map the visible left and right page
' controls to album-wide array positions.
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form

#Region "変数定義"

#End Region
#Region "アルバムデータ編集"
#Region "文字入力アルバム"
	''' <summary>
	''' Replaces the selection in the focused title or comment box with a registered word. The range
	''' comes from cAlbum2.m_SelectedStart and m_SelectedEnd, with m_SelectedEnd used as a length.
	''' The word is RegWordArray(Tag + 1, m_RegWordTabTC), so Tag 2 takes row 3 of the current tab.
	''' </summary>
	Private Sub mnuRegWord_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
		Dim lngStartPos As Integer
		Dim i As Integer
		Dim strTitle As String = String.Empty
		Dim strComment As String = String.Empty

		' Menu actions are ignored while the album is being drawn or prepared for printing, so the
		' text boxes are never changed mid-render.
		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		Application.DoEvents()

		' Boxes 0 to lngStartPos - 1 belong to the left page and the rest to the right page. For
		' example, with 4 boxes on the left, focus index 5 maps to page m_PageNumL + 1.
		lngStartPos = cPageAttribute.GetKosu(m_PageNumL)
		Dim PNL As Integer
		If m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
			' A focus index of -1 or one past the last ExTitle control aborts silently, so no box
			' outside the array is touched.
			If m_GetFocusPTCIndex < 0 Or m_GetFocusPTCIndex > cDrawPicture.GetUbound(ExTitle, 0) Then Exit Sub
			If m_GetFocusPTCIndex < lngStartPos Then
				PNL = m_PageNumL
			Else
				PNL = m_PageNumL + 1
			End If

			' The undo button caption is set to the title kind before the edit, to match the entry
			' reserved after it.
			mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)
			With ExTitle(m_GetFocusPTCIndex)
				.SelectionStart = cAlbum2.m_SelectedStart
				.SelectionLength = cAlbum2.m_SelectedEnd
				.Select()
				.SelectedText = cPublicVar.RegWordArray(mnuIndex + 1, m_RegWordTabTC)
				' The caret is moved back to where the insertion began. m_SelectedEnd is zeroed so
				' the next insert does not replace the same length again.
				.SelectionStart = cAlbum2.m_SelectedStart
				.SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				.Select()
			End With

			' The redo/undo entry is recorded only after the text has changed, so it captures the
			' new title content.
			mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title, 0, 0)

		ElseIf m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
			If m_GetFocusPTCIndex < 0 Or m_GetFocusPTCIndex > cDrawPicture.GetUbound(ExComment, 0) Then Exit Sub
			mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
			With ExComment(m_GetFocusPTCIndex)
				If m_GetFocusPTCIndex < lngStartPos Then
					PNL = m_PageNumL
				Else
					PNL = m_PageNumL + 1
				End If

				.SelectionStart = cAlbum2.m_SelectedStart
				.SelectionLength = cAlbum2.m_SelectedEnd
				.Select()
				.SelectedText = cPublicVar.RegWordArray(mnuIndex + 1, m_RegWordTabTC)
				.SelectionStart = cAlbum2.m_SelectedStart
				.SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				.Select()
			End With

			mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
		End If
		' Cleared after a content edit. The font-name handler at the end of this file sets it to
		' True instead.
		mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
	End Sub

	''' <summary>
	''' Header/footer version of the registered-word insert. It uses the shared m_RegWordTabHF
	''' column. Selected index 0 means the left page's box, and any other valid index means the
	''' right page's box.
	''' </summary>
	Private Sub mnuHFRegWord_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
		Dim strHeader As String = String.Empty
		Dim strFooter As String = String.Empty

		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		Application.DoEvents()

		Dim PNL As Integer
		If m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
			If m_FlagHeaderSelectedIndex < 0 Or m_FlagHeaderSelectedIndex > cDrawPicture.GetUbound(TextHeader, 0) Then Exit Sub
			If m_FlagHeaderSelectedIndex = 0 Then
				PNL = m_PageNumL
			Else
				PNL = m_PageNumL + 1
			End If

			' Copies the target page's bold, underline and colour settings into cAlbum2's current
			' font state before the text is changed.
			cAlbum2.m_FontBold = cPageAttribute.GetHeaderFontBold(PNL)
			cAlbum2.m_FontULine = cPageAttribute.GetHeaderULine(PNL)
			cAlbum2.m_FontColorIndex = cPageAttribute.GetHeaderFontColor(PNL)

			mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextHeader)
			With TextHeader(m_FlagHeaderSelectedIndex)
				.SelectionStart = cAlbum2.m_SelectedStart
				.SelectionLength = cAlbum2.m_SelectedEnd
				.Select()
				.SelectedText = cPublicVar.RegWordArray(mnuIndex + 1, cPublicVar.m_RegWordTabHF)
				.SelectionStart = cAlbum2.m_SelectedStart
				.SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				.Select()
			End With

			mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Header, 0, 0)

		ElseIf m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
			If m_FlagFooterSelectedIndex < 0 Or m_FlagFooterSelectedIndex > cDrawPicture.GetUbound(TextFooter, 0) Then Exit Sub
			If m_FlagFooterSelectedIndex = 0 Then
				PNL = m_PageNumL
			Else
				PNL = m_PageNumL + 1
			End If

			cAlbum2.m_FontBold = cPageAttribute.GetFooterFontBold(PNL)
			cAlbum2.m_FontULine = cPageAttribute.GetFooterULine(PNL)
			cAlbum2.m_FontColorIndex = cPageAttribute.GetFooterFontColor(PNL)

			mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextFooter)
			With TextFooter(m_FlagFooterSelectedIndex)
				.SelectionStart = cAlbum2.m_SelectedStart
				.SelectionLength = cAlbum2.m_SelectedEnd
				.Select()
				.SelectedText = cPublicVar.RegWordArray(mnuIndex + 1, cPublicVar.m_RegWordTabHF)
				.SelectionStart = cAlbum2.m_SelectedStart
				.SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				.Select()
			End With
			mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
		End If
		mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
	End Sub
#End Region
#Region "写真関連"
	''' <summary>
	''' Dispatches the picture-edit submenu by Tag. Tags with no Case here do nothing.
	''' </summary>
	Private Sub mnuPictureEdit_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		Application.DoEvents()

		Dim lngStartPos As Integer
		Dim lngKosu As Integer
		Dim GFPICIndex As Integer
		Dim StartNum As Integer
		Dim LastNum As Integer
		Dim TargetPageNum As Integer
		Dim GFPTCLastIndex As Integer

		Select Case mnuIndex
			Case 0 'Comment
				' A comment can only be edited when a picture number from 1 to LastPicNum is
				' selected.
				If m_SelectedPicNum = 0 Then Exit Sub
				If m_SelectedPicNum > cPublicVar.LastPicNum Then Exit Sub

				cAlbumMamezuArray.CallCommentInfoFrom = cAlbumMamezuArray.CallCommentInfo.MM_FromPic
				CommentInfo.ShowDialog(Me)
				' The dialog result is read from cDrawPicture.m_ReturnDialog rather than from
				' ShowDialog's return value. The picture is redrawn only on OK.
				If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
					cAlbum1.PictureRenewal()
				End If

			Case 2 'PictureInfo
				frmFormat.ShowDialog()
				Refresh()

			Case 4 'Picture Move
				' Cuts the selected picture's info for a later paste, then records a move entry.
				cAlbumPicCopyCut.CutPicInfo(True, True)
				cAlbum1.SetAlbumDirty()
				mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)

			Case 5 'Picture Paste
				' Paste picks the first available source: a single cut picture (PicNum > 0), then
				' a multi-picture copy, then a multi-picture cut. Only the single-picture paste
				' records a redo/undo entry here.
				If cPublicVar.tmCutPicInfo.PicNum > 0 Then
					cAlbumPicCopyCut.PastePicInfo(False, True, True)
					mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicPaste, 0, 0)
				ElseIf cAlbumMultiPicCopyCut.m_FlagHasMultiCopyPicInfo Then
					cAlbumMultiPicCopyCut.MultiPicCopyPaste()
				ElseIf cAlbumMultiPicCopyCut.m_FlagHasMultiCutPicInfo Then
					cAlbumMultiPicCopyCut.MultiPicCutPaste(cAlbumPageEdit.EnumPageEdit.MM_Cut, 0)
				End If
				cAlbum1.SetAlbumDirty()

			Case 6 'Special Paste & Copy
				Dim masterPNL As Integer
				Dim offset As Integer
				' On a two-page spread whose left page is 0, the left slots hold page 0's boxes.
				' Numbering therefore starts at page 1, and those slots are subtracted through
				' offset.
				If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
					masterPNL = cPublicVar.m_PageNumL
					offset = 0
				Else
					If cPublicVar.m_PageNumL = 0 Then
						lngKosu = cPageAttribute.GetKosu(m_PageNumL)
						masterPNL = 1
						offset = lngKosu
					Else
						masterPNL = cPublicVar.m_PageNumL
						offset = 0
					End If
				End If

				' Converts the focused control index to an album-wide 1-based picture number. For
				' example, with 10 pictures before masterPNL, focus index 2 and offset 0, the
				' result is 13.
				GFPICIndex = cPageAttribute.GetTotalKosu(masterPNL - 1) + m_GetFocusPTCIndex + 1 - offset

				' The clipboard paste runs only when the focus index addresses an existing ExPic
				' control.
				If m_GetFocusPTCIndex < 0 Or m_GetFocusPTCIndex > cDrawPicture.GetUbound(ExPic, 0) Then
				Else
					Call AlbumPastePictureFromClipBoard(ExPic(m_GetFocusPTCIndex), GFPICIndex)
				End If
				cAlbum1.SetAlbumDirty()

			Case 7 'Paste last page's title & comment
				' Asks the user to confirm; answering No leaves the page unchanged.
				Dim ret As DialogResult = MessageBox.Show("現ページに前ページのタイトル欄・コメント欄の内容を貼り付けます。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
				If ret = System.Windows.Forms.DialogResult.No Then Exit Sub
				Application.DoEvents()

				lngStartPos = cPageAttribute.GetKosu(m_PageNumL)
				Dim offset As Integer
				Dim lngKosuNext As Integer
				Dim X As Integer
				' Picks the target page and its side. X selects header/footer control 0 (left) or
				' 1 (right). offset shifts title and comment indices to the right page's slots,
				' and lngKosu is the number of boxes to copy. In Single_DoublePage even page
				' numbers are on the right; in the other spread layout odd ones are. For example,
				' selected page 5 with 4 boxes on the left gives offset 4 and X 1.
				If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
					lngKosu = lngStartPos
					TargetPageNum = cPublicVar.m_PageNumL
					offset = 0
					X = 0
				ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
					lngKosuNext = cPageAttribute.GetKosu(m_PageNumL + 1)
					TargetPageNum = cPublicVar.m_SelectedPageNum
					If TargetPageNum Mod 2 = 0 Then
						lngKosu = lngKosuNext
						offset = lngStartPos
						X = 1
					Else
						lngKosu = lngStartPos
						offset = 0
						X = 0
					End If
				Else
					lngKosuNext = cPageAttribute.GetKosu(m_PageNumL + 1)
					TargetPageNum = cPublicVar.m_SelectedPageNum
					If TargetPageNum Mod 2 = 0 Then
						lngKosu = lngStartPos
						offset = 0
						X = 0
					Else
						lngKosu = lngKosuNext
						offset = lngStartPos
						X = 1
					End If
				End If

				' Header text is copied from the preceding page in both plain and RTF form and
				' then redrawn. TargetPageNum - 1 must be a valid page index.
				If cPageAttribute.GetFlagHeader(TargetPageNum) = True Then
					cPublicVar.HeaderArray(TargetPageNum) = cPublicVar.HeaderArray(TargetPageNum - 1)
					cPublicVar.RTFHeaderArray(TargetPageNum) = cPublicVar.RTFHeaderArray(TargetPageNum - 1)
					cDrawPicture.VerticalAlignment(cPublicVar.HeaderArray(TargetPageNum), TextHeader(X), X, cPublicVar.TextBoxType.HeaderType, cPageAttribute.GetHeaderFontSize(TargetPageNum), True)
				End If

				If cPageAttribute.GetFlagFooter(TargetPageNum) = True Then
					cPublicVar.FooterArray(TargetPageNum) = cPublicVar.FooterArray(TargetPageNum - 1)
					cPublicVar.RTFFooterArray(TargetPageNum) = cPublicVar.RTFFooterArray(TargetPageNum - 1)
					cDrawPicture.VerticalAlignment(cPublicVar.FooterArray(TargetPageNum), TextFooter(X), X, cPublicVar.TextBoxType.FooterType, cPageAttribute.GetFooterFontSize(TargetPageNum), True)
				End If

				' StartNum counts the boxes before the previous page and LastNum those before the
				' target page. Slot i of each page is therefore StartNum + i and LastNum + i. For
				' example, 6 boxes earlier and 4 on the previous page copy positions 7 to 10 into
				' 11 to 14.
				StartNum = cPageAttribute.GetTotalKosu(TargetPageNum - 2)
				LastNum = cPageAttribute.GetTotalKosu(TargetPageNum - 1)
				If cPageAttribute.GetFlagTitle(TargetPageNum) = True Then
					For i As Integer = 1 To lngKosu
						cPublicVar.TitleArray(LastNum + i) = cPublicVar.TitleArray(StartNum + i)
						cPublicVar.RTFTitleArray(LastNum + i) = cPublicVar.RTFTitleArray(StartNum + i)
						' Control index i - 1 + offset selects the target page's box on the
						' visible spread.
						cDrawPicture.VerticalAlignment(cPublicVar.TitleArray(LastNum + i), ExTitle(i - 1 + offset), i - 1 + offset, cPublicVar.TextBoxType.TitleType, cPageAttribute.GetTitleFontSize(TargetPageNum), True)
					Next
				End If

				If cPageAttribute.GetFlagComment(TargetPageNum) = True Then
					For i As Integer = 1 To lngKosu
						cPublicVar.CommentArray(LastNum + i) = cPublicVar.CommentArray(StartNum + i)
						cPublicVar.RTFCommentArray(LastNum + i) = cPublicVar.RTFCommentArray(StartNum + i)
						cDrawPicture.VerticalAlignment(cPublicVar.CommentArray(LastNum + i), ExComment(i - 1 + offset), i - 1 + offset, cPublicVar.TextBoxType.CommentType, cPageAttribute.GetCommentFontSize(TargetPageNum), True)
					Next
				End If
				cAlbum1.SetAlbumDirty()
				' The whole title, comment, header and footer copy is recorded as one page-info
				' undo step.
				mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PageInfo, 0, 0)

			Case 9 'Paste Up

				' Moves the selected picture one place forward; case 10 moves it backward.
				cAlbum1.PictureForward()
				cAlbum1.SetAlbumDirty()

			Case 10 'Paste Down

				cAlbum1.PictureBackward()
				cAlbum1.SetAlbumDirty()

		End Select
	End Sub

	''' <summary>
	''' Rotates or flips the focused picture. It stops when the album has no pictures or when the
	''' selected slot has an empty file name. Tag 3 does nothing.
	''' </summary>
	Private Sub mnuPictureChange_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		If LastPicNum = 0 Then
			Exit Sub
		End If

		If m_FlagPicSelected = True And PicArray(m_SelectedPicNum) = String.Empty Then
			Exit Sub
		End If

		Application.DoEvents()

		Select Case mnuIndex
			Case 0 'Rotate -90
				cAlbum1.PictureL90Rotate(Me, ExPic(m_GetFocusPTCIndex))
			Case 1 'Rotate +90
				cAlbum1.PictureR90Rotate(Me, ExPic(m_GetFocusPTCIndex))
			Case 2 'Rotate 180
				cAlbum1.Picture180Rotate(Me, ExPic(m_GetFocusPTCIndex))
			Case 4 'LR Invert
				cAlbum1.PictureLRInvert(Me, ExPic(m_GetFocusPTCIndex))
			Case 5 'UD Invert
				cAlbum1.PictureUDInvert(Me, ExPic(m_GetFocusPTCIndex))

		End Select
	End Sub

	''' <summary>
	''' Picture attribute actions: insert a blank, delete, adjust ratio, show picture info and show
	''' Exif.
	''' </summary>
	Private Sub mnuPictureAttribute_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		Application.DoEvents()

		Select Case mnuIndex
			Case 0 '空白
				cAlbum1.PictureInsertSpace()
				cAlbum1.SetAlbumDirty()
			Case 1 '写真削除
				cAlbum1.PictureDelete(False, True, True)
				cAlbum1.SetAlbumDirty()
			Case 2 '比率調整
				cAlbum1.AdjustExPicRatio()
				cAlbum1.SetAlbumDirty()
			Case 3 '写真インフォメーション
				' Tells the info dialog that it was opened from the album and not from the
				' thumbnails.
				cAlbumObjectDraw.m_SATUEIBICallFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum
				frmCommentInfoPicInfoFormat.ShowDialog()
				Refresh()
			Case 4 'Exif info
				cPublicVar.m_Flag_Thumb_Or_Album = cPublicVar.PicFromWhere.mm_Album
				' The Exif dialog reads the selected picture's file from the album's temporary
				' data folder.
				cPublicVar.m_ExifFileName = m_AlbumTempDataFolderPath & PicArray(m_SelectedPicNum)
				frmExifShow.ShowDialog()
		End Select
	End Sub

	''' <summary>
	''' Forwards page edits to the matching toolbar buttons, so menu and button share one code path.
	''' A disabled menu item is ignored.
	''' </summary>
	Private Sub mnuAlbumPageEdit_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		If CType(sender, ToolStripMenuItem).Enabled = False Then
			Exit Sub
		End If

		Application.DoEvents()
		Select Case mnuIndex
			Case 0
				btnPageDelete.PerformClick()
			Case 1
				btnPageAdd.PerformClick()
			Case 2
				btnAddPasteLastPage.PerformClick()
		End Select
	End Sub

	''' <summary>
	''' Shows the layout-change options and applies the chosen scope. Cancel is read from
	''' m_ReturnDialog. A scope whose needed picture or page is not selected shows a warning and
	''' exits before any undo entry is recorded.
	''' </summary>
	Private Sub レイアウト変更ToolStripButton2_Click(sender As Object, e As EventArgs) Handles レイアウト変更ToolStripButton2.Click
		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagDraw = True Then Exit Sub

		PanelColorVisibleFalse()

		frmLayoutChangeOption.ShowDialog()

		If m_ReturnDialog = DialogResult.Cancel Then
			Exit Sub
		End If

		Application.DoEvents()
		Select Case cPublicVar.m_LayoutChangeKind
			Case cPublicVar.EnumLayoutChangeKind.MM_SelectedOnePic
				If m_FlagPicSelected = False Then
					MessageBox.Show("写真が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForSelectedPic()
			Case cPublicVar.EnumLayoutChangeKind.MM_SelectedOnePage
				If m_FlagPageSelected = False Then
					MessageBox.Show("ページが選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForSelectedPage()
			Case cPublicVar.EnumLayoutChangeKind.MM_SelectedMultiPage
				If m_FlagPageSelected = False Then
					MessageBox.Show("ページが選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForSelectedMultiPage()
			Case cPublicVar.EnumLayoutChangeKind.MM_AllPicBeforeSelectedPic
				If m_FlagPicSelected = False Then
					MessageBox.Show("写真が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForAllPageBeforeSelectedPic()
			Case cPublicVar.EnumLayoutChangeKind.MM_AllPicAfterSelectedPic
				If m_FlagPicSelected = False Then
					MessageBox.Show("写真が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForAllPageAfterSelectedPic()
		End Select

		mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_LayoutSetting, 0, 0)
	End Sub

	''' <summary>
	''' Applies the multi-page layout change directly, without the drawing or pre-print checks used
	''' by the other handlers.
	''' </summary>
	Private Sub mnuSelectedLayout_Click(sender As Object, e As EventArgs) Handles mnuSelectedLayout.Click
		cAlbum1.LayoutChangeForSelectedMultiPage()
		mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_LayoutSetting, 0, 0)
	End Sub

	''' <summary>
	''' Menu form of the layout-change scopes. Each Tag maps straight to a cAlbum1 call, and a
	''' layout-setting undo entry is recorded afterwards.
	''' </summary>
	Private Sub mnuSelectedLayoutChange_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		Application.DoEvents()
		Select Case mnuIndex
			Case 0 'For Selected Pic
				cAlbum1.LayoutChangeForSelectedPic()
			Case 1 'For Selected Page
				cAlbum1.LayoutChangeForSelectedPage()
			Case 3 'For All Before
				cAlbum1.LayoutChangeForAllPageBeforeSelectedPic()
			Case 4 'For All After
				cAlbum1.LayoutChangeForAllPageAfterSelectedPic()
		End Select
		mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_LayoutSetting, 0, 0)
	End Sub

	''' <summary>
	''' Tag 0 enters split-album mode and Tag 1 returns to window mode through btnWindow. The two
	''' menu checks are kept mutually exclusive.
	''' </summary>
	Private Sub mnuSplitAlbum_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		Application.DoEvents()
		Select Case mnuIndex
			Case 0
				' Open image viewer and panorama windows are closed before the mode switch.
				cAlbum1.ImageViewClose()
				If cAlbum1.IsFormShown("frmMakePanorama") = True Then
					frmMakePanorama.Close()
				End If

				If FlagFirstLayoutChanged = True Then
					Dim SingleOffset As Integer
					Dim masterKosu As Integer
					Dim offset As Integer
					Dim newLastPicNum As Integer

					offset = 0

					masterKosu = cPageAttribute.GetKosu(m_PageNumL)
					If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
						SingleOffset = 0
						newLastPicNum = masterKosu
					Else
						offset = cPageAttribute.GetKosu(m_PageNumL + 1)

						Select Case m_PageNumL
							Case 0 'Cover
								SingleOffset = masterKosu
								newLastPicNum = offset
							Case m_TotalpageNum 'Back Cover
								SingleOffset = 0
								newLastPicNum = masterKosu
							Case Else
								SingleOffset = 0
								newLastPicNum = masterKosu + offset
						End Select
					End If
				End If

				' The previous mode is kept in emOldFlagMode before m_FlagMode is set to split
				' mode.
				emOldFlagMode = cPublicVar.m_FlagMode
				cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode
				mnuSplitAlbum(1).Checked = False
				mnuSplitAlbum(0).Checked = True
				btnNewFolder.Enabled = False
				btnNewFolder.Refresh()
				ViewerChange(True)
				' Lets the viewer change repaint before frmAlbum is shown.
				Application.DoEvents()
				frmAlbum.Show()
			Case 1
				mnuSplitAlbum(1).Checked = True
				mnuSplitAlbum(0).Checked = False
				btnWindow.PerformClick()
		End Select
	End Sub

	''' <summary>
	''' Applies the selected font name to the focused element type. FlagCombo suppresses the handler
	''' while the combo is set from code. The value is stored in tmStyle, keyed by the page's layout
	''' style, sheet number and paper flag, so every page with those same three values shares the
	''' change.
	''' </summary>
	Private Sub ComboFontName2_SelectedIndexChanged(sender As Object, e As EventArgs)
		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		If FlagCombo = True Then Exit Sub
		Dim j As Integer
		Dim indexpos As Integer
		Dim newkosu As Integer
		Dim lngKosu As Integer
		Dim lngTotalKosu As Integer
		Dim newLastPicNum As Integer
		Dim GFPICIndex As Integer
		Dim flag As Integer
		Dim offset As Integer
		Dim pnl As Integer

		Dim masterKosu As Integer
		Dim masterStartPos As Integer
		masterKosu = cPageAttribute.GetKosu(m_PageNumL)

		' Focus is checked in the order header, footer, title, comment, picture. pnl becomes the
		' left or right visible page of that element.
		If FlagHGetFocus = True Then
			If m_FlagHeaderSelectedIndex = 0 Then
				pnl = m_PageNumL
			Else
				pnl = m_PageNumL + 1
			End If
		ElseIf FlagFGetFocus = True Then
			If m_FlagFooterSelectedIndex = 0 Then
				pnl = m_PageNumL
			Else
				pnl = m_PageNumL + 1
			End If
		ElseIf FlagTGetFocus = True Then
			If m_GetFocusPTCIndex < masterKosu Then
				pnl = m_PageNumL
			Else
				pnl = m_PageNumL + 1
			End If
		ElseIf FlagCGetFocus = True Then
			If m_GetFocusPTCIndex < masterKosu Then
				pnl = m_PageNumL
			Else
				pnl = m_PageNumL + 1
			End If
		ElseIf FlagPicGetFocus = True Then
			If m_GetFocusPTCIndex < masterKosu Then
				pnl = m_PageNumL
			Else
				pnl = m_PageNumL + 1
			End If
		End If

		' Works out which pictures to redraw for a picture-font change. A cover spread draws only
		' the right page (offset masterKosu), a back cover only the left, and other spreads both
		' pages.
		If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
			masterStartPos = m_PageNumL
			offset = 0
			newLastPicNum = masterKosu
		ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
			newkosu = cPageAttribute.GetKosu(m_PageNumL + 1)
			offset = 0
			masterStartPos = m_PageNumL
			If m_PageNumL = cPublicVar.m_TotalpageNum Then
				newLastPicNum = masterKosu
			Else
				newLastPicNum = masterKosu + newkosu
			End If
		Else
			newkosu = cPageAttribute.GetKosu(m_PageNumL + 1)
			Select Case m_PageNumL
				Case 0 'Cover
					masterStartPos = 1
					offset = masterKosu
					newLastPicNum = newkosu
				Case m_TotalpageNum 'Back Cover
					masterStartPos = m_TotalpageNum
					offset = 0
					newLastPicNum = masterKosu
				Case Else
					masterStartPos = m_PageNumL
					offset = 0
					newLastPicNum = masterKosu + newkosu
			End Select
		End If

		cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontName

		' The combo's index is stored rather than the font name, so it relies on the list order
		' staying the same.
		indexpos = ComboFontName2.SelectedIndex
		If FlagHGetFocus = True Then
			With cPublicVar.tmStyle(cPublicVar.tmPageInfo(pnl).tmLayoutStyle, cPublicVar.tmPageInfo(pnl).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(pnl).tmFlagSelectedPaper)
				.tmHeaderFont.tmFontName = indexpos
			End With
			cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)
		ElseIf FlagFGetFocus = True Then
			With cPublicVar.tmStyle(cPublicVar.tmPageInfo(pnl).tmLayoutStyle, cPublicVar.tmPageInfo(pnl).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(pnl).tmFlagSelectedPaper)
				.tmFooterFont.tmFontName = indexpos
			End With
			cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)
		ElseIf FlagTGetFocus = True Then
			With cPublicVar.tmStyle(cPublicVar.tmPageInfo(pnl).tmLayoutStyle, cPublicVar.tmPageInfo(pnl).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(pnl).tmFlagSelectedPaper)
				.tmTitleFont.tmFontName = indexpos
			End With
			cAlbum2.ExTitleAlign()
		ElseIf FlagCGetFocus = True Then
			With cPublicVar.tmStyle(cPublicVar.tmPageInfo(pnl).tmLayoutStyle, cPublicVar.tmPageInfo(pnl).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(pnl).tmFlagSelectedPaper)
				.tmCommentFont.tmFontName = indexpos
			End With
			cAlbum2.ExCommentAlign()
		ElseIf FlagPicGetFocus = True Then
			mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExPic)

			With cPublicVar.tmStyle(cPublicVar.tmPageInfo(pnl).tmLayoutStyle, cPublicVar.tmPageInfo(pnl).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(pnl).tmFlagSelectedPaper)
				.tmPicFont.tmFontName = indexpos
			End With
			' Redraws each picture from masterStartPos. For example, on a cover with 1 left box
			' and 4 right boxes, pictures GetTotalKosu(0) + 1 to + 4 are drawn into ExPic(1) to
			' ExPic(4).
			lngTotalKosu = cPageAttribute.GetTotalKosu(masterStartPos - 1)
			For flag = 1 To newLastPicNum
				GFPICIndex = flag + lngTotalKosu
				Call cPictureShow.PictureShow(ExPic(flag - 1 + offset), PicArray(GFPICIndex), cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
			Next
		End If

		' Focus state is refreshed after the change.
		Call HFTCGetFocus()

		' Set to mark a format change; the registered-word handlers clear it after content edits.
		mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

	End Sub
#End Region
#End Region

End Class
End Namespace
