' Applies style and alignment changes to the header and footer rich-text boxes of album pages and
' stores the results per page, and also repositions the marker items of the current pages. Page
' indices come from the current left page number and the layout. In double-page layouts, box 0
' holds page m_PageNumL and box 1 holds the next page, while page 0 and the last page appear
' alone. Formatting is written to the RTF arrays only when the toolbar style differs from the
' page's stored style or the page already has RTF, so unstyled pages keep plain text. The routines
' mark the album dirty after a completed update, and On Error Resume Next makes any failing
' statement be skipped.
Namespace FreePhotomasterPro.NET
Partial	Module cAlbum2


	'文字の前景色設定
	Public Sub TextHeaderFooterAlign(ByVal CP As TextBoxType)
		' Runtime errors are swallowed, so a bad index or a missing box skips that statement and
		' the routine carries on.
		On Error Resume Next
		Dim Flag As Boolean
		Dim uline As Boolean
		Dim m_SelectedStart As Integer
		Dim m_SelectedEnd As Integer
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim l As Integer
		Dim m As Integer
		Dim m_TextHeader As RichTextBoxEx
		Dim pg_s As Integer
		Dim pg_e As Integer
		Dim FontColorIndex As Integer

		' Both flags stay raised while formatting runs and are cleared on each exit path below.
		m_FlagText = True
		m_FlagKillEnter = True

		' pg_s..pg_e is the range of box indices to re-layout, and m is the page shown in box 0,
		' so box i shows page m+i.
		l = m_PageNumL
		If LayoutType = LayoutPage.SinglePage Then
			pg_s = 0
			pg_e = 0
			m = l
		ElseIf LayoutType = LayoutPage.Single_DoublePage Then
			pg_s = 0
			pg_e = 1
			m = l
		Else
			'後ろ表紙
			Select Case l
				' A double-page spread at position 0 shows only the right box, and m=0 makes that
				' box page 1. For example, pg_s=pg_e=1 gives j=1.
				Case 0 'display end cover.
					pg_s = 1
					pg_e = 1
					m = 0
				' The last page shows only the left box.
				Case m_TotalpageNum
					pg_s = 0
					pg_e = 0
					m = l
				Case Else
					' For an interior spread, both boxes are refreshed. For example, m_PageNumL=4
					' refreshes pages 4 and 5.
					pg_s = 0
					pg_e = 1
					m = l
			End Select

		End If

		' Box 0 maps to the left page and box 1 to the next page. Position 0 always maps to page
		' 1, because only the right box is shown there.
		If CP = TextBoxType.HeaderType Then
			Call SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)
			If m_PageNumL = 0 Then
				l = 1
			ElseIf m_FlagHeaderSelectedIndex = 0 Then
				l = m_PageNumL
			Else
				l = m_PageNumL + 1
			End If

			' The page's stored bold, underline and colour are read so they can be compared with
			' the toolbar state below.
			Flag = GetHeaderFontBold(l)
			uline = GetHeaderULine(l)
			FontColorIndex = GetHeaderFontColor(l)
		Else
			Call SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)
			If m_PageNumL = 0 Then
				l = 1
			ElseIf m_FlagFooterSelectedIndex = 0 Then
				l = m_PageNumL
			Else
				l = m_PageNumL + 1
			End If

			Flag = GetFooterFontBold(l)
			uline = GetFooterULine(l)
			FontColorIndex = GetFooterFontColor(l)
		End If
		' The edited box comes from whichever form is active, using the header or footer box the
		' user last selected.
		If m_AlbumForm Is Thumbnail Then
			If CP = TextBoxType.HeaderType Then
				m_TextHeader = Thumbnail.TextHeader(m_FlagHeaderSelectedIndex)
			Else
				m_TextHeader = Thumbnail.TextFooter(m_FlagFooterSelectedIndex)
			End If
		Else
			If CP = TextBoxType.HeaderType Then
				m_TextHeader = frmAlbum.TextHeader(m_FlagHeaderSelectedIndex)
			Else
				m_TextHeader = frmAlbum.TextFooter(m_FlagFooterSelectedIndex)
			End If
		End If
		With m_TextHeader

			' With nothing selected, the style only applies to text typed next. The method then
			' exits early, so it does not save the RTF, reset the alignment or mark the album
			' dirty.
			If .SelectionLength = 0 Then
				If m_emFontSetting = FontSetting.mm_FontColor Then
					.SelectionColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
					m_FlagText = False
					m_FlagKillEnter = False
					Exit Sub
				ElseIf m_emFontSetting = FontSetting.MM_FontBold Then
					If m_FontBold Then
						If .SelectionFont IsNot Nothing Then
							.SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Bold)
						End If
					Else
						If .SelectionFont IsNot Nothing Then
							If (.SelectionFont.Style And FontStyle.Bold) <> 0 Then
								.SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Bold)
							End If
						End If
					End If
					m_FlagText = False
					m_FlagKillEnter = False
					Exit Sub
				ElseIf m_emFontSetting = FontSetting.MM_FontULine Then
					If m_FontULine Then
						If .SelectionFont IsNot Nothing Then
							.SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Underline)
						End If
					Else
						If .SelectionFont IsNot Nothing Then
							If (.SelectionFont.Style And FontStyle.Underline) <> 0 Then
								.SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Underline)
							End If
						End If
					End If
					m_FlagText = False
					m_FlagKillEnter = False
					Exit Sub
				End If
			End If
			' A non-empty selection is restyled and then falls through to save the page and
			' re-layout it.
			If m_emFontSetting = FontSetting.mm_FontColor Then
				If .SelectionLength > 0 Then
					.SelectionColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
				End If
			ElseIf m_emFontSetting = FontSetting.MM_FontBold Then
				If m_FontBold Then
					If .SelectionFont IsNot Nothing Then
						.SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Bold)
					End If
				Else
					If .SelectionFont IsNot Nothing Then
						If (.SelectionFont.Style And FontStyle.Bold) <> 0 Then
							.SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Bold)
						End If
					End If
				End If
			ElseIf m_emFontSetting = FontSetting.MM_FontULine Then
				If m_FontULine Then
					If .SelectionFont IsNot Nothing Then
						.SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Underline)
					End If
				Else
					If .SelectionFont IsNot Nothing Then
						If (.SelectionFont.Style And FontStyle.Underline) <> 0 Then
							.SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Underline)
						End If
					End If
				End If
			End If
			'2015-11-21
		End With
		' If the toolbar state differs from the stored page style, the box's RTF is saved for page
		' l. Otherwise it is saved only when the page already has RTF, so plain pages do not gain
		' RTF. The GetUbound check keeps the lookup inside the array.
		If m_emFontSetting = FontSetting.mm_FontColor Or m_emFontSetting = FontSetting.MM_FontBold Or m_emFontSetting = FontSetting.MM_FontULine Then
			If m_FontColorIndex <> FontColorIndex Or m_FontBold <> Flag Or m_FontULine <> uline Then
				If CP = TextBoxType.HeaderType Then
					Call InPutRTFHeaderArray(m_TextHeader, l)
				Else
					Call InPutRTFFooterArray(m_TextHeader, l)
				End If
			Else
				If CP = TextBoxType.HeaderType Then
					If GetUbound(RTFHeaderArray, 0) >= l Then
						If RTFHeaderArray(l) <> String.Empty Then
							Call InPutRTFHeaderArray(m_TextHeader, l)
						End If
					End If
				Else
					If GetUbound(RTFFooterArray, 0) >= l Then
						If RTFFooterArray(l) <> String.Empty Then
							Call InPutRTFFooterArray(m_TextHeader, l)
						End If
					End If
				End If
			End If
		End If
		With m_AlbumForm
			' Alignment is paragraph formatting, so the whole box is selected to apply it.
			' Afterwards the caret is put back and the selection collapses. Both boxes use page
			' l's alignment.
			If CP = TextBoxType.HeaderType Then
				m_SelectedStart = .TextHeader(0).SelectionStart
				.TextHeader(0).SelectAll()
				.TextHeader(0).SelectionAlignment = GetHeaderAlignH(l)
				.TextHeader(0).SelectionLength = 0
				.TextHeader(0).SelectionStart = m_SelectedStart
				If LayoutType = LayoutPage.DoublePage Or LayoutType = LayoutPage.Single_DoublePage Then	
					m_SelectedStart = .TextHeader(1).SelectionStart
					.TextHeader(1).SelectAll()
					.TextHeader(1).SelectionAlignment = GetHeaderAlignH(l)
					.TextHeader(1).SelectionLength = 0
					.TextHeader(1).SelectionStart = m_SelectedStart
				End If
			Else

				m_SelectedStart = .TextFooter(0).SelectionStart
				.TextFooter(0).SelectAll()
				.TextFooter(0).SelectionAlignment = GetFooterAlignH(l)
				.TextFooter(0).SelectionLength = 0
				.TextFooter(0).SelectionStart = m_SelectedStart
				If LayoutType = LayoutPage.DoublePage Or LayoutType = LayoutPage.Single_DoublePage Then	
					m_SelectedStart = .TextFooter(1).SelectionStart
					.TextFooter(1).SelectAll()
					.TextFooter(1).SelectionAlignment = GetFooterAlignH(l)
					.TextFooter(1).SelectionLength = 0
					.TextFooter(1).SelectionStart = m_SelectedStart
				End If
			End If

			' Each visible box is re-laid out with the text and font size of the page it shows.
			For i = pg_s To pg_e
				j = m + i
				If CP = TextBoxType.HeaderType Then
					Call VerticalAlignment(HeaderArray(j), .TextHeader(i), i, TextBoxType.HeaderType, GetHeaderFontSize(j), True)
				ElseIf CP = TextBoxType.FooterType Then
					Call VerticalAlignment(FooterArray(j), .TextFooter(i), i, TextBoxType.FooterType, GetFooterFontSize(j), True)
				End If
			Next i
		End With

		Call SetAlbumDirty()
		m_FlagText = False
		m_FlagKillEnter = False
		' The album is marked dirty only here, after a completed change, never on the early exits
		' above.
		m_FlagTextFormatChanged = True
	End Sub

	''' <summary>
	'''目線位置のアライメント設定
	''' </summary>
	Public Sub ExMamezuAlign()
		' Errors are ignored so that a missing page entry does not stop the refresh.
		On Error Resume Next
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim Kosu As Integer
		Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExMamezu)

		' Kosu is the item count of the left page. Its markers use indices 0..Kosu-1.
		Kosu = GetKosu(m_PageNumL)

		k = m_PageNumL
		If GetMamezuShow(k) Then
			Call SetMamezuPos(0, Kosu - 1, k, m_AlbumForm.PageScale, 0, False)
		End If
		' The right page's markers continue after the left page's. For example, Kosu=3 and j=2
		' give indices 3..4.
		If LayoutType = LayoutPage.DoublePage Or LayoutType = LayoutPage.Single_DoublePage Then
			k = m_PageNumL + 1
			j = GetKosu(k)
			If GetMamezuShow(k) Then
				Call SetMamezuPos(Kosu, Kosu + j - 1, k, m_AlbumForm.PageScale, 1, False)
			End If
		End If
		' Only visible comment controls are repainted to show the new positions.
		With m_AlbumForm
			j = GetUbound(.ExComment, 0)
			For i = 0 To j
				If .ExComment(i).Visible Then
					.ExComment(i).Refresh()
				End If
			Next i
		End With
		Call SetAlbumDirty()
		m_AlbumForm.Refresh()
		m_FlagTextFormatChanged = True
	End Sub

	''' <summary>
	'''ヘッダ、フッター部分の選択設定
	''' </summary>
	Sub TextHeaderChange(ByVal TextHeader As RichTextBoxEx)
		Dim Flag As Boolean
		Dim uline As Boolean
		Dim i As Integer
		Dim l As Integer
		Dim FontColorIndex As Integer
		' The Tag holds the box index, 0 for left and 1 for right. It is read before On Error
		' Resume Next, so a failure here is not suppressed.
		i = TextHeader.Tag
		On Error Resume Next
		m_FlagText = True
		' The box index is mapped to a page, as in TextHeaderFooterAlign. Position 0 uses page 1,
		' and the last page uses itself.
		If LayoutType = LayoutPage.SinglePage Then
			l = m_PageNumL
		Else
			Select Case m_PageNumL
				Case 0 '最初のページのページ
					l = 1
				Case m_TotalpageNum
					l = m_TotalpageNum
				Case Else
					If i = 0 Then
						l = m_PageNumL
					Else
						l = m_PageNumL + 1
					End If
			End Select
		End If

		Flag = GetHeaderFontBold(l)
		uline = GetHeaderULine(l)
		FontColorIndex = GetHeaderFontColor(l)
		m_SelectedStart = TextHeader.SelectionStart
		m_SelectedEnd = TextHeader.SelectionLength
		' Rich text is rebuilt and saved only when the toolbar style differs from the page's
		' stored header style or the page already has RTF.
		If m_FontColorIndex <> FontColorIndex Or m_FontBold <> Flag Or m_FontULine <> uline Then

			Call SetRichText(TextHeader)
			Call InPutRTFHeaderArray(TextHeader, l)
		Else
			If GetUbound(RTFHeaderArray, 0) >= l Then
				If RTFHeaderArray(l) <> String.Empty Then
					Call SetRichText(TextHeader)
					Call InPutRTFHeaderArray(TextHeader, l)
				End If
			End If
		End If

		' The plain text is always stored. Empty text also clears the page's RTF, so old
		' formatting is not restored later.
		HeaderArray(l) = TextHeader.Text
		If TextHeader.Text = String.Empty Then
			RTFHeaderArray(l) = String.Empty
		End If
		' The pending toolbar style action is cleared after it is consumed.
		m_emFontSetting = FontSetting.MM_None
		' Only edits made from the album form re-run vertical layout. The font size is passed as
		' -1, and afterwards the caret and focus are restored.
		If emFontSettingFrom = FontSettingFrom.MM_FromAlbum Then
			m_SelectedStart = TextHeader.SelectionStart
			Call VerticalAlignment(TextHeader.Text, TextHeader, i, TextBoxType.HeaderType, -1, True)
			TextHeader.SelectionStart = m_SelectedStart
			If TextHeader.Visible Then
				TextHeader.Select()
			End If
		End If

		Call SetAlbumDirty()
		m_FlagText = False

	End Sub

	''' <summary>
	''' Footer counterpart of TextHeaderChange. It maps the box index in the Tag to a page the same
	''' way, saves RTF under the same style comparison, and stores the plain text in FooterArray.
	''' </summary>
	Sub TextFooterChange(ByVal TextFooter As RichTextBoxEx)
		Dim Flag As Boolean
		Dim uline As Boolean
		Dim i As Integer
		Dim l As Integer
		Dim FontColorIndex As Integer
		i = TextFooter.Tag
		On Error Resume Next
		m_FlagText = True
		If LayoutType = LayoutPage.SinglePage Then
			l = m_PageNumL
		Else

			Select Case m_PageNumL
				Case 0
					l = 1
				Case m_TotalpageNum
					l = m_TotalpageNum
				Case Else
					If i = 0 Then
						l = m_PageNumL
					Else
						l = m_PageNumL + 1
					End If
			End Select
		End If

		Flag = GetFooterFontBold(l)
		uline = GetFooterULine(l)
		FontColorIndex = GetFooterFontColor(l)
		m_SelectedStart = TextFooter.SelectionStart
		m_SelectedEnd = TextFooter.SelectionLength
		If m_FontColorIndex <> FontColorIndex Or m_FontBold <> Flag Or m_FontULine <> uline Then
			Call SetRichText(TextFooter)
			Call InPutRTFFooterArray(TextFooter, l)
		Else
			If GetUbound(RTFFooterArray, 0) >= l Then
				If RTFFooterArray(l) <> String.Empty Then
					Call SetRichText(TextFooter)
					Call InPutRTFFooterArray(TextFooter, l)
				End If
			End If
		End If

		' An empty footer also clears its RTF, so stale formatting is not reapplied.
		FooterArray(l) = TextFooter.Text
		If TextFooter.Text = String.Empty Then
			RTFFooterArray(l) = String.Empty
		End If
		m_emFontSetting = FontSetting.MM_None
		' Layout refresh and refocus happen only for edits made from the album form.
		If emFontSettingFrom = FontSettingFrom.MM_FromAlbum Then

			m_SelectedStart = TextFooter.SelectionStart
			Call VerticalAlignment(TextFooter.Text, TextFooter, i, TextBoxType.FooterType, -1, True)
			TextFooter.SelectionStart = m_SelectedStart
			If TextFooter.Visible Then
				TextFooter.Select()
			End If
		End If
		Call SetAlbumDirty()
		m_FlagText = False


	End Sub

End Module
End Namespace
