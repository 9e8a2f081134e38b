' Menu handlers on the Thumbnail form that change the album's Mamezu items and write the album
' group name into a page header or footer. Each handler first leaves if the album is being drawn
' or print-previewed, then processes pending window messages. It then works out the target page
' from shared state in cPublicVar, changes the shared style or Mamezu arrays, and asks cAlbum2,
' cAlbumMamezuDraw or cAlbum1 to redraw. Both Mamezu handlers record an undo/redo entry when they
' finish.
Imports FreePhotomasterPro.NET.cGeneral
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cSize
Imports FreePhotomasterPro.NET.cFrmThumbnail
Imports FreePhotomasterPro.NET.cPageAttribute
Imports FreePhotomasterPro.NET.cGetInformation
Imports FreePhotomasterPro.NET.cInitAlbumArray
Imports FreePhotomasterPro.NET.mGlobal

Imports FreePhotomasterPro.NET.mHistgram
Imports FreePhotomasterPro.NET.cArrow1
Imports FreePhotomasterPro.NET.cBackgroundReading
Imports FreePhotomasterPro.NET.mTimerPicture
Imports FreePhotomasterPro.NET.cError
Imports FreePhotomasterPro.NET.cFunctionSVFile
Imports FreePhotomasterPro.NET.cDrawFrame
Imports FreePhotomasterPro.NET.cDrawAlbumMamezu
Imports FreePhotomasterPro.NET.cFrmNewAlbum
Imports FreePhotomasterPro.NET.cFrmTartgetFolder
Imports FreePhotomasterPro.NET.cFrmWaitMessage
Imports FreePhotomasterPro.NET.cAlbum1
Imports FreePhotomasterPro.NET.cFileAlbum
Imports FreePhotomasterPro.NET.cAlbumMamezuArray
Imports FreePhotomasterPro.NET.cAlbumObjectDraw
Imports FreePhotomasterPro.NET.cArrayControl
Imports FreePhotomasterPro.NET.cFrmSetTextParameter
Imports FreePhotomasterPro.NET.cAlbum2
Imports FreePhotomasterPro.NET.cInitialControlDrawing
Imports FreePhotomasterPro.NET.cLayoutArraySize
Imports FreePhotomasterPro.NET.cIniFile
Imports FreePhotomasterPro.NET.cCellDraw
Imports FreePhotomasterPro.NET.cFileFolder
Imports FreePhotomasterPro.NET.cFrmVerticalHorizontal
Imports FreePhotomasterPro.NET.cFrmCreateThanksPage
Imports FreePhotomasterPro.NET.cFrmResult
Imports FreePhotomasterPro.NET.cFrmDefine
Imports FreePhotomasterPro.NET.cAlbumLayout
Imports FreePhotomasterPro.NET.cAlbumMultiShow
Imports FreePhotomasterPro.NET.cInitialControl
Imports FreePhotomasterPro.NET.cFile
Imports FreePhotomasterPro.NET.fMain
Imports FreePhotomasterPro.NET.mCalendar
Imports FreePhotomasterPro.NET.mAlbumReDraw
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoReserve
Imports FreePhotomasterPro.NET.mRectangle
Imports FreePhotomasterPro.NET.cImage
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoDef
Imports FreePhotomasterPro.NET.mImageCache

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form

#Region "Private member"
#End Region

#Region "Eventハンドラー"


	''=========================================================================
	''    機能      : 窓枠、飾り枠を配列で表示しているコントロールのマウスイベントハンドラー
	''    返り値    : なし
	''              : ByVal sender As Object
	''                ┣ イベントを発生させたオブジェクトへの参照
	''              : ByVal e As System.EventArgs
	''                ┣ イベント データを格納しています
	''    機能説明  : なし
	''    備考      : なし
	''=========================================================================
	Private Sub mnuMamezuAlignH_Click(ByVal sender As Object, e As EventArgs)
		Dim Index As Integer 'インデックス
		' The clicked menu item's Tag holds the choice as a number. The cast assumes the sender is
		' a ToolStripMenuItem whose Tag converts to Integer.
		Index = CInt(DirectCast(sender, ToolStripMenuItem).Tag)
		'アルバム描画中であれば終了する
		If cAlbumLayout.m_FlagDraw Then
			Exit Sub
		End If

		'アルバムプリント・num>プレビュー中ならば終了する
		If cAlbumLayout.m_FlagPrePrint Then
			Exit Sub
		End If

		' Pending window messages are processed only after both busy checks pass, and before any
		' page state is read.
		Application.DoEvents()


		Dim PageNum As Integer
		' Focus indexes below the left page's picture count belong to the left page; all others
		' belong to the right page. For example, with 4 pictures on the left page and a focus
		' index of 5, PageNum is m_PageNumL + 1.
		If cPublicVar.m_GetFocusPTCIndex < cPageAttribute.GetKosu(cPublicVar.m_PageNumL) Then
			PageNum = cPublicVar.m_PageNumL
		Else
			PageNum = cPublicVar.m_PageNumL + 1
		End If

		' Menu order and stored alignment codes differ: left maps to 0, right to 2 and centre to
		' 1. Any other index leaves the style unchanged, but the code still re-aligns and records
		' undo.
		Select Case Index
			Case 0 '水平位置 左
				' The style entry is selected by the target page's layout style, selected sheet
				' number and paper flag, not by the page number itself.
				cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 0
			Case 1 '水平位置 右
				cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 2
			Case 2 '水平位置 中央
				cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 1
		End Select

		' The new alignment is applied first, so the undo/redo entry below is reserved only after
		' the change has taken effect.
		cAlbum2.ExMamezuAlign()

		'==== Add  Ver3.0.2 =================================================
		ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
		'====================================================================
	End Sub


	''=========================================================================
	''    機能      : 窓枠のマウスイベントハンドラー
	''    返り値    : なし
	''              : ByVal sender As Object
	''                ┣ イベントを発生させたオブジェクトへの参照
	''              : ByVal e As System.EventArgs
	''                ┣ イベント データを格納しています
	''    機能説明  : なし
	''    備考      : なし
	''=========================================================================
	Private Sub mnuMamezuEdit3_Click(ByVal sender As Object, e As EventArgs)
		Dim Index As Integer 'インデックス
		Index = CInt(DirectCast(sender, ToolStripMenuItem).Tag)
		'アルバム描画中であれば終了する
		If cAlbumLayout.m_FlagDraw Then
			Exit Sub
		End If

		'アルバムプリント・num>プレビュー中ならば終了する
		If cAlbumLayout.m_FlagPrePrint Then
			Exit Sub
		End If

		Application.DoEvents()


		Dim PageNum As Integer
		Dim PageKosu As Integer
		Dim ArraySize As Integer
		' ArraySize is an offset subtracted from the global index below. Only on page 0 of a
		' non-single layout does the target become page 1, with the left page's picture count
		' subtracted.
		If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
			PageNum = cPublicVar.m_PageNumL
			ArraySize = 0
		ElseIf cPublicVar.m_PageNumL = 0 Then
			PageKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
			PageNum = 1
			ArraySize = PageKosu
		Else
			PageNum = cPublicVar.m_PageNumL
			ArraySize = 0
		End If

		' This is the item's index in the shared Mamezu arrays: pictures on earlier pages, plus
		' the focused index, plus one, minus the offset. For example, if GetTotalKosu(PageNum - 1)
		' is 10, the focus index is 2 and the offset is 0, MamezuPTC is 13.
		Dim MamezuPTC As Integer = cPageAttribute.GetTotalKosu(PageNum - 1) + cPublicVar.m_GetFocusPTCIndex + 1 - ArraySize


		Select Case Index
			Case 1 '1段階大きくする
				' The size steps up from Minimum to Small, Medium and Large. At Large the handler
				' exits without redrawing, marking the album dirty or recording undo.
				Select Case cAlbumMamezuArray.MamezuSizeArray(MamezuPTC)
					Case cAlbumMamezuArray.EnumMamezuSize.MM_Minimum
						cAlbumMamezuArray.MamezuSizeArray(MamezuPTC) = cAlbumMamezuArray.EnumMamezuSize.MM_Small
					Case cAlbumMamezuArray.EnumMamezuSize.MM_Small
						cAlbumMamezuArray.MamezuSizeArray(MamezuPTC) = cAlbumMamezuArray.EnumMamezuSize.MM_Medium
					Case cAlbumMamezuArray.EnumMamezuSize.MM_Medium
						cAlbumMamezuArray.MamezuSizeArray(MamezuPTC) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
					Case cAlbumMamezuArray.EnumMamezuSize.MM_Large
						Exit Sub
				End Select
				' The on-screen control is looked up by the focused index, but the size and
				' picture are looked up by the global MamezuPTC, because the two index spaces
				' differ.
				cAlbumMamezuDraw.MamezuPictureShow(ExMamezu(cPublicVar.m_GetFocusPTCIndex), MamezuPTC, cAlbumMamezuArray.MamezuPicArray(MamezuPTC), cAlbumObjectDraw.PictureFrom.MM_FromAlbum)

			Case 2 '1段階小さくする
				' This mirrors the enlarge case in reverse. At Minimum the handler leaves before
				' any redraw, dirty flag or undo entry.
				Select Case cAlbumMamezuArray.MamezuSizeArray(MamezuPTC)
					Case cAlbumMamezuArray.EnumMamezuSize.MM_Large
						cAlbumMamezuArray.MamezuSizeArray(MamezuPTC) = cAlbumMamezuArray.EnumMamezuSize.MM_Medium
					Case cAlbumMamezuArray.EnumMamezuSize.MM_Medium
						cAlbumMamezuArray.MamezuSizeArray(MamezuPTC) = cAlbumMamezuArray.EnumMamezuSize.MM_Small
					Case cAlbumMamezuArray.EnumMamezuSize.MM_Small
						cAlbumMamezuArray.MamezuSizeArray(MamezuPTC) = cAlbumMamezuArray.EnumMamezuSize.MM_Minimum
					Case cAlbumMamezuArray.EnumMamezuSize.MM_Minimum
						Exit Sub
				End Select
				cAlbumMamezuDraw.MamezuPictureShow(ExMamezu(cPublicVar.m_GetFocusPTCIndex), MamezuPTC, cAlbumMamezuArray.MamezuPicArray(MamezuPTC), cAlbumObjectDraw.PictureFrom.MM_FromAlbum)


			Case 4 'この窓枠を削除する
				' The focus index must fall within ExMamezu's bounds. If it does not, nothing is
				' deleted, but the album is still marked dirty and undo is still recorded.
				If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= GetUbound(ExMamezu, 0) Then
					cAlbumMamezuDraw.DeleteThisMamezu(cPublicVar.m_GetFocusPTCIndex)
				End If

			Case 5 'この写真より後ろをすべて削除する
				If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= GetUbound(ExMamezu, 0) Then
					cAlbumMamezuDraw.DeleteAfterThisMamezu(cPublicVar.m_GetFocusPTCIndex)
				End If

			Case 6 'すべて削除する
				' Removing everything does not depend on the focused item, so no bounds check is
				' made.
				cAlbumMamezuDraw.DeleteAllMamezu()
		End Select


		' Every index except the two size limits reaches this point, including indexes that match
		' no case.
		cAlbum1.SetAlbumDirty()

		'==== Add  Ver3.0.2 =================================================
		ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
		'====================================================================
	End Sub

	''=========================================================================
	''    機能      : グループ名のマウスイベントハンドラー
	''    返り値    : なし
	''              : ByVal sender As Object
	''                ┣ イベントを発生させたオブジェクトへの参照
	''              : ByVal e As System.EventArgs
	''                ┣ イベント データを格納しています
	''    機能説明  : なし
	''    備考      : なし
	''=========================================================================
	Private Sub mnuInputGroupName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInputGroupName.Click
		'アルバム描画中であれば終了する
		If cAlbumLayout.m_FlagDraw Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint Then
			Exit Sub
		End If

		Application.DoEvents()


		Dim PageNum As Integer
		' For a single page, the current page is used. In Single_DoublePage, a selected header or
		' footer index of 0 means the left page; any other value means the right page. If neither
		' header nor footer is selected, PageNum stays 0.
		If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
			PageNum = cPublicVar.m_PageNumL
		ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
			If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
				If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
					PageNum = cPublicVar.m_PageNumL
				Else
					PageNum = cPublicVar.m_PageNumL + 1
				End If
			ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
				If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
					PageNum = cPublicVar.m_PageNumL
				Else
					PageNum = cPublicVar.m_PageNumL + 1
				End If
			End If
		Else
			Select Case cPublicVar.m_PageNumL
				Case 0
					PageNum = 1

				' This case value is read at run time. When m_PageNumL is 0, the earlier case
				' takes precedence.
				Case cPublicVar.m_TotalpageNum
					PageNum = cPublicVar.m_TotalpageNum

				Case Else
					If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
						If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
							PageNum = cPublicVar.m_PageNumL
						Else
							PageNum = cPublicVar.m_PageNumL + 1
						End If
					ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
						If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
							PageNum = cPublicVar.m_PageNumL
						Else
							PageNum = cPublicVar.m_PageNumL + 1
						End If
					End If
			End Select
		End If

		' The name comes from the album on the active tab, not from the target page.
		Dim PageName As String = GetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex)
		If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
			' The plain and RTF arrays are grown together with Preserve, so existing entries are
			' kept and both stay indexable up to PageNum.
			If PageNum > GetUbound(HeaderArray, 0) Then
				ReDim Preserve HeaderArray(PageNum)
				ReDim Preserve RTFHeaderArray(PageNum)
			End If
			HeaderArray(PageNum) = PageName
			' The RTF entry is emptied so that the page keeps no rich text alongside the new plain
			' name.
			RTFHeaderArray(PageNum) = String.Empty
			cAlbum1.HeaderRenewal()
		Else
			If PageNum > GetUbound(FooterArray, 0) Then
				ReDim Preserve FooterArray(PageNum)
				ReDim Preserve RTFFooterArray(PageNum)
			End If
			FooterArray(PageNum) = PageName
			RTFFooterArray(PageNum) = String.Empty
			cAlbum1.FooterRenewal()
		End If
		' Unlike the Mamezu handlers, this one marks the album dirty but reserves no undo/redo
		' entry.
		cAlbum1.SetAlbumDirty()
	End Sub

#End Region
End Class
End Namespace
