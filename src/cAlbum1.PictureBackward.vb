' Moves the selected album picture one slot later by exchanging its picture, title and comment
' with the next slot. It first swaps the album objects and RTF data through the pseudo-swap
' helpers and adjusts LastPicNum. It then works out which on-screen controls hold the two slots
' for the current layout and redraws them. Only after that does it exchange the PicArray,
' TitleArray and CommentArray entries. Finally it rebuilds the object and RTF arrays, refreshes
' menus, the status strip, the thumbnails and the page view, marks the album dirty and records an
' undo step.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1
	
	'画像の上移動
	Public Sub PictureBackward()
		
		' Any failing call is skipped and execution continues, so the routine always reaches the
		' cleanup at the end and m_FlagDraw is reset.
		On Error Resume Next
		Dim min_pos As Integer
		Dim page_No As Integer
		Dim l_PrevNum As Integer
		Dim PageNum As Integer
		Dim PrevPageNum As Integer
		Dim ImageFile As String
		
		Dim OnePagMaxPicQty As Integer
		Dim NextPageMaxPicQty As Integer
		Dim SwapPic As Boolean
		Dim ExTitlePicNumPos As Integer
		
		' The selected picture must have a following slot inside the album; at or past the total
		' count of the last page there is nothing to swap with.
		Select Case m_SelectedPicNum
			Case Is >= GetTotalKosu(m_TotalpageNum)
				Exit Sub
		End Select
		
		' This flag is raised for the whole update and cleared at the end; the early exit above
		' happens before it is set.
		m_FlagDraw = True
		
		' The new slot comes first and the old slot second, mirroring the later exchange of the
		' string arrays.
		PseudSwapAlbumObjectByPic(m_SelectedPicNum + 1, m_SelectedPicNum)
		PseudSwapRTFArrayByPic(m_SelectedPicNum + 1, m_SelectedPicNum)
		
		With m_AlbumForm
			'LastPicNumの更新
			If m_SelectedPicNum = LastPicNum Then
				' The last used slot moves with the picture when the selected one was last.
				LastPicNum = m_SelectedPicNum + 1
			ElseIf m_SelectedPicNum = LastPicNum - 1 And PicArray(m_SelectedPicNum) = String.Empty Then
				' An empty slot just before the last one trades places with the last picture, so
				' the last used slot drops by one. This test reads PicArray before the swap.
				LastPicNum = LastPicNum - 1
			End If
			
			
			' min_pos is the zero-based position of the selected picture on its page, and
			' l_PrevNum is the index of the control that shows it. PrevPageNum offsets that index
			' when the left page is page 0.
			Select Case LayoutType
				Case LayoutPage.SinglePage
					OnePagMaxPicQty = GetKosu(m_PageNumL)
					page_No = m_PageNumL
					PrevPageNum = 0
					' In SinglePage layout NextPageMaxPicQty and SwapPic are never assigned here,
					' so they keep 0 and False.
					min_pos = GetPicPos(m_SelectedPicNum) - 1
					l_PrevNum = min_pos
				Case LayoutPage.Single_DoublePage
					OnePagMaxPicQty = GetKosu(m_PageNumL)
					NextPageMaxPicQty = GetKosu(m_PageNumL + 1)
					PrevPageNum = 0
					PageNum = GetPicPageNum(m_SelectedPicNum)
					page_No = PageNum
					min_pos = GetPicPos(m_SelectedPicNum) - 1
					' On an even page of this layout the controls follow the first page's
					' controls. For example, with 4 pictures on the first page and GetPicPos
					' returning 2, min_pos is 1 and l_PrevNum is 5.
					If PageNum Mod 2 = 0 Then
						SwapPic = False
						l_PrevNum = min_pos + OnePagMaxPicQty
					Else
						SwapPic = True
						l_PrevNum = min_pos
					End If
				Case Else
					OnePagMaxPicQty = GetKosu(m_PageNumL)
					NextPageMaxPicQty = GetKosu(m_PageNumL + 1)
					' Page 0 is handled by adding the first page's count through PrevPageNum; the
					' last page uses index l_PrevNum unchanged.
					Select Case m_PageNumL
						Case 0
							PrevPageNum = OnePagMaxPicQty
							page_No = 1
							SwapPic = False
						Case m_TotalpageNum
							PrevPageNum = 0
							page_No = m_TotalpageNum
							SwapPic = False
						Case Else
							PrevPageNum = 0
							
							PageNum = GetPicPageNum(m_SelectedPicNum)
							page_No = PageNum
							If PageNum Mod 2 = 1 Then
								
								SwapPic = False
							Else
								SwapPic = True
							End If
					End Select
					
					min_pos = GetPicPos(m_SelectedPicNum) - 1
					
					' In double layouts, odd pages other than page 1 sit after the other page's
					' controls. For example, on page 3 with 4 pictures per page and min_pos 1,
					' l_PrevNum is 5.
					If page_No = 1 Then
						l_PrevNum = min_pos
					ElseIf page_No Mod 2 = 1 Then
						l_PrevNum = min_pos + OnePagMaxPicQty
					Else
						l_PrevNum = min_pos
					End If
			End Select
			
			' This is true when the selected picture is in the last position of its page, so its
			' successor is not on the same page. In that case only the control at l_PrevNum is
			' redrawn, plus the following control when SwapPic is set.
			If (SwapPic And min_pos = OnePagMaxPicQty - 1) Or (Not SwapPic And min_pos = NextPageMaxPicQty - 1) Then
				
				ImageFile = PicArray(m_SelectedPicNum + 1)
				' Drawing happens before the arrays are exchanged, so each control is given the
				' entry it will hold afterwards: PicArray(m_SelectedPicNum + 1) here becomes the
				' selected slot's picture.
				PictureShow(.ExPic(l_PrevNum + PrevPageNum), ImageFile, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
				If TitleShowSelectIncludePicNum() = False Then
					'タイトル文字列の再描画
					VerticalAlignment(TitleArray(m_SelectedPicNum + 1), .ExTitle(l_PrevNum + PrevPageNum), l_PrevNum + PrevPageNum, TextBoxType.TitleType, -1, True)
				Else
					' This is the number of pictures before the selected one. It is used as the
					' displayed number when titles or comments include picture numbers.
					ExTitlePicNumPos = PicNumCount(1, m_SelectedPicNum - 1)
					.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum + 1), TitleArray(m_SelectedPicNum + 1), l_PrevNum + PrevPageNum, 0, ExTitlePicNumPos)
				End If
				If CommentShowSelectIncludePicNum() = False Then
					'コメント文字列の再描画
					VerticalAlignment(CommentArray(m_SelectedPicNum + 1), .ExComment(l_PrevNum + PrevPageNum), l_PrevNum + PrevPageNum, TextBoxType.CommentType, -1, True)
				Else
					ExTitlePicNumPos = PicNumCount(1, m_SelectedPicNum - 1)
					.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum + 1), CommentArray(m_SelectedPicNum + 1), l_PrevNum + PrevPageNum, 1, ExTitlePicNumPos)
				End If
				
				Select Case LayoutType
					Case LayoutPage.Single_DoublePage, LayoutPage.DoublePage
						If SwapPic Then
							'2ページめ
							'画像の再描画
							ImageFile = PicArray(m_SelectedPicNum)
							PictureShow(.ExPic(l_PrevNum + 1 + PrevPageNum), ImageFile, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
							If TitleShowSelectIncludePicNum() = False Then
								'タイトル文字列の再描画
								VerticalAlignment(TitleArray(m_SelectedPicNum), .ExTitle(l_PrevNum + 1 + PrevPageNum), l_PrevNum + 1 + PrevPageNum, TextBoxType.TitleType, -1, True)
							Else
								ExTitlePicNumPos = PicNumCount(1, m_SelectedPicNum - 1)
								.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum + 1), TitleArray(m_SelectedPicNum + 1), l_PrevNum + PrevPageNum, 0, ExTitlePicNumPos)
								' If the next slot has a picture, the moved picture's number is
								' one higher; an empty slot carries no number of its own.
								If PicArray(m_SelectedPicNum + 1) <> String.Empty Then
									'ファイル名
									.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum), TitleArray(m_SelectedPicNum), l_PrevNum + 1 + PrevPageNum, 0, ExTitlePicNumPos + 1)
								Else
									'ファイル名
									.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum), TitleArray(m_SelectedPicNum), l_PrevNum + 1 + PrevPageNum, 0, ExTitlePicNumPos)
								End If
							End If
							If CommentShowSelectIncludePicNum() = False Then
								'コメント文字列の再描画
								VerticalAlignment(CommentArray(m_SelectedPicNum), .ExComment(l_PrevNum + 1 + PrevPageNum), l_PrevNum + 1 + PrevPageNum, TextBoxType.CommentType, -1, True)
							Else
								ExTitlePicNumPos = PicNumCount(1, m_SelectedPicNum - 1)
								.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum + 1), CommentArray(m_SelectedPicNum + 1), l_PrevNum + PrevPageNum, 1, ExTitlePicNumPos)
								If PicArray(m_SelectedPicNum + 1) <> String.Empty Then
									'コメント
									.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum), CommentArray(m_SelectedPicNum), l_PrevNum + 1 + PrevPageNum, 1, ExTitlePicNumPos + 1)
								Else
									'コメント
									.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum), CommentArray(m_SelectedPicNum), l_PrevNum + 1 + PrevPageNum, 1, ExTitlePicNumPos)
								End If
							End If
						End If
				End Select
				
				' Each array is exchanged through ImageFile as a temporary. The numbered text
				' arrays are refreshed right after their own swap so they see the new order.
				ImageFile = PicArray(m_SelectedPicNum + 1)
				PicArray(m_SelectedPicNum + 1) = PicArray(m_SelectedPicNum)
				PicArray(m_SelectedPicNum) = ImageFile
				ImageFile = TitleArray(m_SelectedPicNum + 1)
				TitleArray(m_SelectedPicNum + 1) = TitleArray(m_SelectedPicNum)
				TitleArray(m_SelectedPicNum) = ImageFile
				If TitleShowSelectIncludePicNum() = True Then
					PicNumArrayRefresh(m_SelectedPicNum, m_SelectedPicNum + 1, 0, ExTitlePicNumPos)
				End If
				ImageFile = CommentArray(m_SelectedPicNum + 1)
				CommentArray(m_SelectedPicNum + 1) = CommentArray(m_SelectedPicNum)
				CommentArray(m_SelectedPicNum) = ImageFile
				If CommentShowSelectIncludePicNum() = True Then
					PicNumArrayRefresh(m_SelectedPicNum, m_SelectedPicNum + 1, 1, ExTitlePicNumPos)
				End If
			Else
				' In the normal case both slots are on screen: the selected picture goes to the
				' next control and the next picture to the current one.
				ImageFile = PicArray(m_SelectedPicNum)
				PictureShow(.ExPic(l_PrevNum + 1 + PrevPageNum), ImageFile, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
				ImageFile = PicArray(m_SelectedPicNum + 1)
				PictureShow(.ExPic(l_PrevNum + PrevPageNum), ImageFile, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
				If TitleShowSelectIncludePicNum() = False Then
					'タイトル文字列の再描画
					VerticalAlignment(TitleArray(m_SelectedPicNum), .ExTitle(l_PrevNum + 1 + PrevPageNum), l_PrevNum + 1 + PrevPageNum, TextBoxType.TitleType, -1, True)
					VerticalAlignment(TitleArray(m_SelectedPicNum + 1), .ExTitle(l_PrevNum + PrevPageNum), l_PrevNum + PrevPageNum, TextBoxType.TitleType, -1, True)
				Else
					ExTitlePicNumPos = PicNumCount(1, m_SelectedPicNum - 1)
					.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum + 1), TitleArray(m_SelectedPicNum + 1), l_PrevNum + PrevPageNum, 0, ExTitlePicNumPos)
					If PicArray(m_SelectedPicNum + 1) <> String.Empty Then
						'ファイル名
						.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum), TitleArray(m_SelectedPicNum), l_PrevNum + 1 + PrevPageNum, 0, ExTitlePicNumPos + 1)
					Else
						'ファイル名
						.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum), TitleArray(m_SelectedPicNum), l_PrevNum + 1 + PrevPageNum, 0, ExTitlePicNumPos)
					End If
				End If
				If CommentShowSelectIncludePicNum() = False Then
					'コメント文字列の再描画
					VerticalAlignment(CommentArray(m_SelectedPicNum), .ExComment(l_PrevNum + 1 + PrevPageNum), l_PrevNum + 1 + PrevPageNum, TextBoxType.CommentType, -1, True)
					VerticalAlignment(CommentArray(m_SelectedPicNum + 1), .ExComment(l_PrevNum + PrevPageNum), l_PrevNum + PrevPageNum, TextBoxType.CommentType, -1, True)
				Else
					ExTitlePicNumPos = PicNumCount(1, m_SelectedPicNum - 1)
					.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum + 1), CommentArray(m_SelectedPicNum + 1), l_PrevNum + PrevPageNum, 1, ExTitlePicNumPos)
					If PicArray(m_SelectedPicNum + 1) <> String.Empty Then
						'コメント
						.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum), CommentArray(m_SelectedPicNum), l_PrevNum + 1 + PrevPageNum, 1, ExTitlePicNumPos + 1)
					Else
						'コメント
						.TCPicNumTextBoxRefresh(PicArray(m_SelectedPicNum), CommentArray(m_SelectedPicNum), l_PrevNum + 1 + PrevPageNum, 1, ExTitlePicNumPos)
					End If
				End If
				ImageFile = PicArray(m_SelectedPicNum + 1)
				PicArray(m_SelectedPicNum + 1) = PicArray(m_SelectedPicNum)
				PicArray(m_SelectedPicNum) = ImageFile
				ImageFile = TitleArray(m_SelectedPicNum + 1)
				TitleArray(m_SelectedPicNum + 1) = TitleArray(m_SelectedPicNum)
				TitleArray(m_SelectedPicNum) = ImageFile
				If TitleShowSelectIncludePicNum() = True Then
					PicNumArrayRefresh(m_SelectedPicNum, m_SelectedPicNum + 1, 0, ExTitlePicNumPos)
				End If
				ImageFile = CommentArray(m_SelectedPicNum + 1)
				CommentArray(m_SelectedPicNum + 1) = CommentArray(m_SelectedPicNum)
				CommentArray(m_SelectedPicNum) = ImageFile
				If CommentShowSelectIncludePicNum() = True Then
					PicNumArrayRefresh(m_SelectedPicNum, m_SelectedPicNum + 1, 1, ExTitlePicNumPos)
				End If
			End If
			
			' Menus are re-enabled for the current page and for m_SelectedPicNum, which this
			' routine does not change.
			.MenuEnablePageHandle()
			.MenuEnablePicHandle(m_SelectedPicNum)
		End With
		
		' The object and RTF arrays are rebuilt from the exchanged data, completing what the
		' pseudo-swaps started.
		Call SetAlbumObjectArray()
		Call SetRTFArray()
		
		Call AlbumStatusStripRefresh()
		Call PictureChange()
		
		'アルバムのサムネイルのリフレッシュ
		If IsFormShown("frmAlbumThumbNail") = True Then
			' The thumbnail form is refreshed only while it is shown.
			My.Forms.frmAlbumThumbnail.picThumbNailDetailRefresh()
		End If
		
		Call RenewalPageView()
		Call SetAlbumDirty()
		' The undo entry is recorded after the album has changed, as a picture-move kind with zero
		' arguments.
		Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)
		
		' Clearing the flag ends the drawing state raised at the start.
		m_FlagDraw = False
		
	End Sub
	
	
End Module
End Namespace
