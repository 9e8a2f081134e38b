' Builds thumbnails for dropped files, keeps the thumbnail index arrays in step when the list is
' re-sorted, opens and deletes saved albums chosen in ListView1, and prepares the Tv2 folder
' context menu. ReadAlbumData resolves a path through GetAlbumFilePathInfo and ALMFileSearch and
' passes it to ReadAlbumFile. ReadAlbumFile checks shared busy flags on cPublicVar, mFileOpenNew
' and cAlbumLayout before calling mFileOpenNew.AlbumFileOpen and updating the registered album
' path. btnDelete_Click uses the same extension lookup before deleting an album folder and
' refreshing the trees and thumbnails. The methods share state through form arrays such as
' ThumbBitmap and ThumbFileName and through flags on other classes that block re-entry.
#Region "Imports"
Imports System

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports System.IO

Imports System.Runtime.InteropServices
Imports System.Windows.Forms

#End Region

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Grows the thumbnail arrays by newFileCount and builds one MyW by MyH 24-bit bitmap for each
	''' of the FileCount files. tmpMyFile, sameFileblnSrc and preDest are read from index 1. A file
	''' not flagged in sameFileblnSrc takes a new slot after emSortIndex, while a flagged file
	''' writes its name and bitmap into an existing slot found through Q.
	''' </summary>
	Private Sub SubAppDragDropPictureShow(ByVal FileCount As Integer, ByVal newFileCount As Integer, ByVal tmpMyFile() As String, ByVal sameFileblnSrc() As Boolean, ByVal OverWriteblnSrc() As Boolean, ByVal preDest() As Integer)
		Dim I As Integer
		Dim J As Integer
		Dim emBitmapEx As cPublicVar.BitmapEx
		Dim emBitmapInfo As cPublicVar.BITMAPINFO
		Dim emPictureWidth As Integer
		Dim emPictureHeight As Integer
		Dim emPictureGraphics As Graphics
		Dim emThumbBitmap As Integer
		Dim emCreateBitmap As Integer
		Dim emResizeHdc As Integer
		Dim emResizeNewBitmap As Integer
		Dim emBrushBackGroundColor As Integer
		Dim emResizeDCBrush As Integer
		Dim SHFileOpeStruc As cAPIFunctions.SHFILEOPSTRUCT
		Dim strMsgInfo As String
		SHFileOpeStruc = New cAPIFunctions.SHFILEOPSTRUCT
		emBitmapInfo = New cPublicVar.BITMAPINFO()
		emPictureGraphics = PicPanel.CreateGraphics()
		Dim BitsInfo As Integer
		Dim Brect As cAPIFunctions.RECTEx
		Dim emLeftLineNo As Integer
		Dim emTopLineNo As Integer
		Dim emRightSideNo As Integer
		Dim emBottomLineNo As Integer
		Dim emWidth As Integer
		Dim emHeight As Integer
		Dim emCreateHDC As Integer
		Dim emOldBitmap As Integer
		Dim emResizeOldBitmap As Integer
		Dim emStretchBltMode As Integer
		Dim ResultsSHFileOperationFunctions As Integer
		Dim emFolderNo As Integer
		Dim emShiftKen As Integer
		Dim emDestNo As Integer
		Dim emSortIndex As Integer = -1
		' Finds the largest value in Q(0) to Q(intTotalKen - 1). Starting at -1 means an empty
		' range gives 0 as the first new value; if the values are 0..4, emSortIndex becomes 4.
		For I = 0 To intTotalKen - 1
			If emSortIndex < Q(I) Then
				emSortIndex = Q(I)
			End If
		Next
		' Preserve keeps the existing handles and appends newFileCount slots holding the default
		' value until a bitmap is stored in them.
		ReDim Preserve ThumbBitmap(cDrawPicture.GetUbound(ThumbBitmap, 0) + newFileCount)
		' ThumbGPS is only extended, and later filled, while both GPS flags are set; the loop also
		' checks its bound before writing.
		If FlagGPSTempMarker And FlagGPSSearchingCompleted Then
			ReDim Preserve ThumbGPS(cDrawPicture.GetUbound(ThumbGPS, 0) + newFileCount)
		End If

		Dim tmpIndex As Integer
		Dim tmpI As Integer
		' ThumbAdded grows only when it already has an element, and each appended slot after the
		' old upper bound is set to False explicitly.
		If cDrawPicture.GetUbound(ThumbAdded, 0) >= 0 Then
			tmpIndex = cDrawPicture.GetUbound(ThumbAdded, 0)
			ReDim Preserve ThumbAdded(cDrawPicture.GetUbound(ThumbAdded, 0) + newFileCount)
			For tmpI = tmpIndex + 1 To cDrawPicture.GetUbound(ThumbAdded, 0)
				ThumbAdded(tmpI) = False
			Next
		End If
		ReDim Preserve Q(cDrawPicture.GetUbound(Q, 0) + newFileCount)
		' The appended Q entries get consecutive values after emSortIndex: with intTotalKen 5 and
		' emSortIndex 4, two files give Q(5)=5 and Q(6)=6.
		For I = 1 To newFileCount
			Q(intTotalKen + I - 1) = emSortIndex + I
		Next

		' Describes an uncompressed 24-bit DIB of MyW by MyH pixels. The negative biHeight makes
		' it top-down, so row 0 is the top row. Every thumbnail and icon bitmap below is created
		' from this single header.
		emBitmapInfo.Initialize()
		emBitmapInfo.bmiHeader.biSize = Marshal.SizeOf(emBitmapInfo.bmiHeader)
		emBitmapInfo.bmiHeader.biBitCount = 24
		emBitmapInfo.bmiHeader.biHeight = -MyH
		emBitmapInfo.bmiHeader.biWidth = MyW
		emBitmapInfo.bmiHeader.biPlanes = 1
		emBitmapInfo.bmiHeader.biCompression = 0 'BI_RGB 
		'画素数に関係なくリサイズを行なう。速度はリサイズを行なう方が速い。
		emCreateHDC = emPictureGraphics.GetHdc()
		' The panel HDC only serves as the reference for compatible DCs and DIB sections. Finally
		' releases it and disposes the Graphics even if a file fails part-way.
		Try

		emFolderNo = intFolderKen
		emShiftKen = 0
		' J is 0-based but the per-file arrays are 1-based, hence J + 1 throughout.
		For J = 0 To FileCount - 1
			strMsgInfo = tmpMyFile(J + 1)
			' DrawPic loads the file into emThumbBitmap. Its result code and whether a handle came
			' back decide below between resizing and drawing a file icon.
			ResultsSHFileOperationFunctions = cDrawPicture.DrawPic(cDrawPicture.mstrPath & strMsgInfo, emThumbBitmap, MyW, MyH, True, emWidth, emHeight, 0, False, False)
			' emShiftKen counts only unflagged files, so flagged files leave no gap: with
			' emSortIndex 4, unflagged files take 5, 6, 7 in order. A flagged file instead reuses
			' the slot held in Q at intFolderKen plus its preDest offset.
			If sameFileblnSrc(J + 1) = False Then
				emDestNo = emSortIndex + emShiftKen + 1
				emShiftKen = emShiftKen + 1
			Else
				emDestNo = Q(emFolderNo + preDest(J + 1))
			End If
			'GPSマーカをサムネイル表示時に検索
			If FlagGPSTempMarker And FlagGPSSearchingCompleted Then
				If cDrawPicture.GetUbound(ThumbGPS, 0) >= emDestNo Then
					If cGPS.HasIDOKEIDOInfo(cDrawPicture.mstrPath & strMsgInfo) Then
						ThumbGPS(emDestNo) = True
					Else
						ThumbGPS(emDestNo) = False
					End If
				End If
			End If
			' The name is stored even when no bitmap is produced, so a slot can end up with a new
			' name and its previous or default bitmap if CreateDIBSection returns 0.
			ThumbFileName(emDestNo) = strMsgInfo
			' Three cases: a loaded bitmap is scaled into a new DIB; a success without a handle,
			' or any error code, gets a blank DIB with the file's icon drawn by DrawFileIcon.
			If ResultsSHFileOperationFunctions = cPublicVar.ERR_SUCCESS Then
				If emThumbBitmap <> 0 Then
					'リサイズ
					emResizeHdc = cAPIFunctions.CreateCompatibleDC(emCreateHDC)
					' The source is selected into its own DC so StretchBlt can read it, and its
					' actual pixel size is read back. PicRect is then given that size and MyW/MyH
					' before its four placement values are used by StretchBlt.
					emOldBitmap = cAPIFunctions.SelectObject(emResizeHdc, emThumbBitmap)
					cAPIFunctions.GetBitmapObject(emThumbBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), emBitmapEx)
					emPictureWidth = emBitmapEx.bmWidth
					emPictureHeight = emBitmapEx.bmHeight
					PicRect(emLeftLineNo, emTopLineNo, emRightSideNo, emBottomLineNo, emPictureWidth, emPictureHeight, MyH, MyW)
					emCreateBitmap = cAPIFunctions.CreateDIBSection(emCreateHDC, emBitmapInfo, cAPIFunctions.DIB_RGB_COLORS, BitsInfo, 0, 0)
					If emCreateBitmap <> 0 Then
						emResizeNewBitmap = cAPIFunctions.CreateCompatibleDC(emCreateHDC)
						emResizeOldBitmap = cAPIFunctions.SelectObject(emResizeNewBitmap, emCreateBitmap)
						cAPIFunctions.SetRect(Brect, 0, 0, MyW, MyH)
						' Filling the whole thumbnail with light grey first makes any area the
						' scaled picture does not cover show as a border. The brush is deselected
						' before DeleteObject because a GDI object still selected into a DC should
						' not be deleted.
						emBrushBackGroundColor = cAPIFunctions.CreateSolidBrush(RGB(224, 224, 224))
						emResizeDCBrush = cAPIFunctions.SelectObject(emResizeNewBitmap, emBrushBackGroundColor)
						cAPIFunctions.FillRect(emResizeNewBitmap, Brect, emBrushBackGroundColor)
						cAPIFunctions.SelectObject(emResizeNewBitmap, emResizeDCBrush)
						cAPIFunctions.DeleteObject(emBrushBackGroundColor)
						' HALFTONE gives smoother downscaling, and Win32 requires SetBrushOrgEx
						' after switching to it so the brush origin stays aligned.
						cAPIFunctions.SetStretchBltMode(emResizeNewBitmap, cAPIFunctions.STRETCH_HALFTONE)
						cAPIFunctions.SetBrushOrgEx(emResizeNewBitmap, 0, 0, 0)
						emStretchBltMode = cAPIFunctions.StretchBlt(emResizeNewBitmap, emLeftLineNo, emRightSideNo, emTopLineNo, emBottomLineNo, emResizeHdc, 0, 0, emPictureWidth, emPictureHeight, cAPIFunctions.SRCCOPY)
						' Each DC gets its original bitmap back before DeleteDC, so the new DIB
						' survives in ThumbBitmap. The full-size bitmap from DrawPic is deleted
						' because only the scaled copy is kept.
						cAPIFunctions.SelectObject(emResizeNewBitmap, emResizeOldBitmap)
						cAPIFunctions.DeleteDC(emResizeNewBitmap)
						ThumbBitmap(emDestNo) = emCreateBitmap
					End If
					cAPIFunctions.SelectObject(emResizeHdc, emOldBitmap)
					cAPIFunctions.DeleteDC(emResizeHdc)
					cAPIFunctions.DeleteObject(emThumbBitmap)
				Else
					emCreateBitmap = cAPIFunctions.CreateDIBSection(emCreateHDC, emBitmapInfo, cAPIFunctions.DIB_RGB_COLORS, BitsInfo, 0, 0)
					If emCreateBitmap <> 0 Then
						DrawFileIcon(cDrawPicture.mstrPath & strMsgInfo, emCreateBitmap, emCreateHDC)
						ThumbBitmap(emDestNo) = emCreateBitmap
					End If
				End If
			Else
				emCreateBitmap = cAPIFunctions.CreateDIBSection(emCreateHDC, emBitmapInfo, cAPIFunctions.DIB_RGB_COLORS, BitsInfo, 0, 0)
				If emCreateBitmap <> 0 Then
					DrawFileIcon(cDrawPicture.mstrPath & strMsgInfo, emCreateBitmap, emCreateHDC)
					ThumbBitmap(emDestNo) = emCreateBitmap
				End If
			End If
		Next
		Finally
		emPictureGraphics.ReleaseHdc(emCreateHDC)
		emPictureGraphics.Dispose()
		End Try
	End Sub
	''' <summary>
	''' Re-sorts the thumbnail list by the clicked column, then rewrites L from the item Tags so the
	''' selection and cDrawPicture.strMyFile follow the new row order. Does nothing while
	''' cAlbumLayout.m_FlagDraw is set.
	''' </summary>
	Private Sub ListThumbNail_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
		Dim i As Integer
		Dim ShiftIndex() As Integer
		Dim shiftNo As Integer
		Dim emFolderNo As Integer
		emFolderNo = intFolderKen

		If cAlbumLayout.m_FlagDraw = True Then Exit Sub
		' Before sorting, the selection is captured as values read from L: a single value for a
		' selected folder label, or one per selected picture. Picture numbers are offset by
		' emFolderNo, as the later lookups also are.
		If FlagFolderLabelNameSelected = True Then
			If FolderLabelNameIndex <= emFolderNo - 1 Then
				shiftNo = L(FolderLabelNameIndex)
			End If
		Else
			If m_SelectedTotalNum > 0 Then
				' ShiftIndex is filled from index 1 to match the 1-based PicNumStorage.
				ReDim ShiftIndex(m_SelectedTotalNum)
				For i = 0 To m_SelectedTotalNum - 1
					ShiftIndex(i + 1) = L(PicNumStorage(i + 1) + emFolderNo)
				Next
			End If
		End If
		' The sorter uses the column's stored order and the stored order is then flipped, so
		' clicking the same column again sorts the other way: Ascending now, Descending next time.
		ListThumbNailItemSorter.Column = e.Column
		ListThumbNailItemSorter.Order = ListColumnSortOrder(e.Column)

		' Toggle the sort direction. 
		If ListColumnSortOrder(e.Column) = SortOrder.Ascending Then
			ListColumnSortOrder(e.Column) = SortOrder.Descending
		Else
			ListColumnSortOrder(e.Column) = SortOrder.Ascending
		End If

		Dim listview1 As ListView = DirectCast(sender, ListView)
		' Assigning the sorter makes the ListView sort once. Clearing it straight away keeps later
		' item changes from being re-sorted, so the order read below stays fixed.
		listview1.ListViewItemSorter = ListThumbNailItemSorter
		listview1.ListViewItemSorter = Nothing
		' Each L(i) is overwritten with the Tag of the item now in row i. A Tag that cannot
		' convert to Integer makes CInt throw here.
		If listview1.Items.Count > 0 Then
			For i = 0 To listview1.Items.Count - 1
				L(i) = CInt(listview1.Items(i).Tag)
			Next
		End If
		listview1 = Nothing

		' The captured values are mapped back through ArcL, so FolderLabelNameIndex and
		' PicNumStorage point at the same items in their new rows. Picture entries subtract
		' emFolderNo again.
		If FlagFolderLabelNameSelected = True Then
			If FolderLabelNameIndex <= emFolderNo - 1 Then
				FolderLabelNameIndex = ArcL(shiftNo)
			End If
		Else
			If m_SelectedTotalNum > 0 Then

				For i = 0 To m_SelectedTotalNum - 1
					PicNumStorage(i + 1) = ArcL(ShiftIndex(i + 1)) - emFolderNo
				Next
			End If
		End If

		' strMyFile is 1-based and is refilled from ThumbFileName in the new row order, skipping
		' the first emFolderNo rows.
		For i = 1 To intFileKen
			cDrawPicture.strMyFile(i) = ThumbFileName(L(i + emFolderNo - 1))
		Next
	End Sub
	Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
		ReadAlbumData()
	End Sub
	''' <summary>
	''' Does nothing while an album save or open is running, and calls ReadAlbumFile only when
	''' GetAlbumFilePathInfo has filled in both paths and the name.
	''' </summary>
	Public Sub ReadAlbumData()
		Dim tmpAlbumPath As String
		Dim strName As String
		Dim tmpAlbumFolderPath As String
		tmpAlbumPath = String.Empty
		strName = String.Empty
		tmpAlbumFolderPath = String.Empty
		If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then
			Exit Sub
		End If
		If GetAlbumFilePathInfo(tmpAlbumPath, tmpAlbumFolderPath, strName) = False Then
			Exit Sub
		End If
		ReadAlbumFile(tmpAlbumPath, tmpAlbumFolderPath, strName)
	End Sub
	''' <summary>
	''' Fills the three ByRef strings from the first selected ListView1 item. In folder mode the
	''' album file is the first file in that subfolder whose extension matches GetAlbumExt.
	''' Otherwise it is the item name plus the extension directly under strMdlNodePath. Returns
	''' False after a message when nothing is selected or the file is missing; the missing-file
	''' cases also clear m_FlagDraw and restore the album form cursor.
	''' </summary>
	Private Function GetAlbumFilePathInfo(ByRef tmpAlbumPath As String, ByRef tmpAlbumFolderPath As String, ByRef strName As String) As Boolean
		Dim ALMFileName As String = String.Empty
		Dim strAlbumExt As String
		If ListView1.SelectedItems.Count = 0 Then
			MessageBox.Show("項目を選択してください。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Return False
		End If
		strName = ListView1.SelectedItems(0).Text
		If cDrawPicture.m_FlagFolder = True Then
			'フォルダ
			tmpAlbumFolderPath = strMdlNodePath & strName & cPublicVar.m_strPathSeparatorChar
			strAlbumExt = mFileOpenNew.GetAlbumExt().ToUpper
			If ALMFileSearch(tmpAlbumFolderPath, ALMFileName, strAlbumExt) = False Then
				cAlbumLayout.m_FlagDraw = False
				cAlbum1.m_AlbumForm.Cursor = Cursors.Default
				MessageBox.Show("アルバムデータファイルが見つかりません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Return False
			End If
			tmpAlbumPath = tmpAlbumFolderPath & ALMFileName
		Else
			'ファイル
			tmpAlbumFolderPath = strMdlNodePath
			tmpAlbumPath = strMdlNodePath & strName & mFileOpenNew.GetAlbumExt()
			If File.Exists(tmpAlbumPath) = False Then
				cAlbum1.m_AlbumForm.Cursor = Cursors.Default
				cAlbumLayout.m_FlagDraw = False
				MessageBox.Show("アルバムデータファイルが見つかりません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Return False
			End If
		End If
		Return True
	End Function
	''' <summary>
	''' Returns True only when AlbumFileOpen returns a code other than 0 or 2. Refuses to start
	''' while any of the four busy, draw or pre-print flags is set or CheckReadAlbumFile rejects the
	''' name. Any exception clears FlagResize and m_FlagDraw, restores the cursor and shows the
	''' message.
	''' </summary>
	Public Function ReadAlbumFile(ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, ByVal strName As String) As Boolean
		PanelColorVisibleFalse()

		If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then
			Return False
		End If
		If mFileOpenNew.m_FlagReadAlbumDataBusy = True Then
			Return False
		End If
		If cAlbumLayout.m_FlagDraw = True Then
			Return False
		End If
		If cAlbumLayout.m_FlagPrePrint = True Then
			Return False
		End If
		Dim tmpResult As Integer
		Try
			If CheckReadAlbumFile(System.IO.Path.GetFileNameWithoutExtension(tmpAlbumPath)) = False Then
				Return False
			End If

			' Only MM_AlbumData gets the registry handling and the check against albums already
			' shown; an album that is already shown raises an alert and nothing is opened.
			If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
				If tmpAlbumPath = mFileSave.m_AlbumPath Then
					If mFileSave.m_AlbumPath <> String.Empty Then
						'ファイルから読み込もうとしているアルバムデータのパスネームと
						'mFileSave.m_AlbumPathが一致する時
						'apf.datデータから読み込みファイルのパスネームを消去
						'レジストリーとapf.datファイル内に記録することの理由
						'fp45タイトルバーに読み込まれているアルバムデータのパスネームを表示するため
						'fp45の終了時に開かれていたことを記憶するため
						cRegisterAlbum.DeleteRegAlbumDataName()
					End If
				End If

				If cRegisterAlbum.IsAlbumDataAlreadyShown(tmpAlbumPath, True) = True Then
					cRegisterAlbum.ShowAlertMessage(tmpAlbumPath, cDrawPicture.AlertMessageType.MM_NotOpen)
					Return False
				End If
			End If
			cAlbum1.m_AlbumForm.Cursor = Cursors.WaitCursor
			tmpResult = mFileOpenNew.AlbumFileOpen(tmpAlbumPath, tmpAlbumFolderPath, True, False, False, False, False)
			Me.Cursor = Cursors.Default
			' The busy flag is cleared right after the call whatever the result, so a later open
			' is not blocked by a failed one.
			mFileOpenNew.m_FlagReadAlbumDataBusy = False
			' Result 0 resets the drawing state and album section, drops any registration, and
			' clears the album path through SetAlbumPath with empty strings.
			If tmpResult = 0 Then
				cAlbumLayout.m_FlagDraw = False
				cDrawPicture.ResetAlbumDataSection()
				If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
					If mFileSave.m_AlbumPath <> "" Then
						'mFileSave.m_AlbumPathが空の時は
						'fp45セットアップ後、初めてアルバムデータを作成して時、失敗した時
						'既にアルバムデータの登録はされていない
						'レジストリーとapf.datのm_AlbumPathは何も登録されていない
						'もしくはfp45の終了時に開かれていたことを記憶しているレジスト
						'apf.datのm_AlbumPathと削除
						cRegisterAlbum.DeleteRegAlbumDataName()
					End If
				End If

				mFileOpenNew.SetAlbumPath(String.Empty, String.Empty, String.Empty)
				cAlbum1.m_AlbumForm.Cursor = Cursors.Default
				Return False
			ElseIf tmpResult = 2 Then
				cAlbumLayout.m_FlagDraw = False
				cAlbum1.m_AlbumForm.Cursor = Cursors.Default
				Return False
			Else
				' On success the old registration is removed before SetAlbumPath records the new
				' paths, and RegAlbumDataName runs after it.
				If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
					If mFileSave.m_AlbumPath <> String.Empty Then
						cRegisterAlbum.DeleteRegAlbumDataName()
					End If
					cAlbumLayout.SetLabelAlbumDataText(LabelAlbumData, strName)
				End If
				mFileOpenNew.SetAlbumPath(tmpAlbumFolderPath, tmpAlbumPath, strName)
				If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
					cRegisterAlbum.RegAlbumDataName(mFileSave.m_AlbumPath)
				End If
				' The current tab is redrawn from the loaded data; menu item 2 is enabled only
				' when cPublicVar.LastPicNum is above 0.
				cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
				If cPublicVar.LastPicNum > 0 Then
					mnuSubAlbum1(2).Enabled = True
				End If
				MenuEnablePageHandle()

				' Opening from viewer mode switches to standard mode, and FlagResize is held True
				' only for the ScreenChange call.
				If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode Then
					MenuCommandEnableChange(True)
					FlagModeToolStripCheck(標準モードToolStripButton1)
					cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.StandardMode
					FlagResize = True
					ScreenChange(True)
					FlagResize = False
				End If

				cAlbum1.m_AlbumForm.Cursor = Cursors.Default
				Return True
			End If
		Catch ex As Exception
			FlagResize = False
			cAlbumLayout.m_FlagDraw = False
			cAlbum1.m_AlbumForm.Cursor = Cursors.Default
			MessageBox.Show(ex.Message, "アルバムデータの読み込みエラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Return False
		End Try
	End Function
	''' <summary>
	''' Puts the album controls into their just-opened state: first tab and page, one collated copy,
	''' checkboxes and option buttons set from stored flags. It then restores the tab data and
	''' refreshes every ExPic. FlagCheck and m_FlagOpt are True only while those controls are being
	''' assigned.
	''' </summary>
	Public Sub OpenSubProc()
		mFileOpenNew.m_FlagReadAlbumDataBusy = False
		cAlbumMultiShow.m_AlbumTabIndex = 0
		emOldAlbumTabIndex = cAlbumMultiShow.m_AlbumTabIndex
		' m_PageNumL starts at 1 for the single-page and single/double layouts and at 0 for any
		' other layout.
		If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
			cPublicVar.m_PageNumL = 1
		ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
			cPublicVar.m_PageNumL = 1
		Else
			cPublicVar.m_PageNumL = 0
		End If

		cPrinterSetting.cPrintSet.emCopies = 1
		cPrinterSetting.cPrintSet.emFlagCollate = True
		FlagCheck = True
		m_FlagCommentKeisenDraw = m_FlagKeisenShow
		CheckPageNumber.Checked = m_FlagShowNumber
		CheckCommentKeisen.Checked = m_FlagCommentKeisenDraw
		CheckYohaku.Checked = m_FlagYohakuShow
		FlagCheck = False
		m_FlagOpt = True
		If cPublicVar.OptWH Then
			Option1.Checked = True
			mnuByPageWidth.Checked = True
			mnuByPageHeight.Checked = False
		Else
			Option2.Checked = True
			mnuByPageWidth.Checked = False
			mnuByPageHeight.Checked = True
		End If
		m_FlagOpt = False
		ToolStripPageChange(cPublicVar.LayoutType)
		m_FlagPageSelected = True
		m_SelectedPageNum = 1
		cAlbum1.SetPageAttribute(Me)
		m_FlagOpt = True
		If m_FlagStepByStepInput Then
			OptGyokan(1).Checked = True
		Else
			OptGyokan(0).Checked = True
		End If
		m_FlagOpt = False
		cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
		' SetTabIndex is skipped in viewer mode.
		If m_FlagMode <> AlbumModeSelection.ViewerMode Then
			SetTabIndex(cAlbumMultiShow.m_AlbumTabIndex, -1, False)
		End If
		撮影日等の挿入削除ToolStripButton2.Enabled = True
		cAlbum1.EraseReserveArray()

		cAlbumObjectDraw.CalcAutoResizedPicSize(cAlbumMultiShow.m_AlbumTabIndex, 0, cPublicVar.m_PicQualityIndex, cPublicVar.m_AlbumResizeAutoSetting.bW, cPublicVar.m_AlbumResizeAutoSetting.bH)
		' An exception from any ExPic refresh is swallowed, so it does not propagate out of
		' OpenSubProc.
		Try
			Dim I As Integer = 0
			For I = 0 To cDrawPicture.GetUbound(ExPic, 0)
				If Not ExPic(I) Is Nothing Then
					ExPic(I).Refresh()
				End If
			Next
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Scans only the top level of strFolderPath and returns True with FileName set to the first
	''' file whose GetKAKUTYOSI extension matches the upper-cased album extension. FileName is left
	''' untouched when no file matches. A missing folder or access error shows a message and returns
	''' False.
	''' </summary>
	Public Function ALMFileSearch(ByVal strFolderPath As String, ByRef FileName As String, ByVal TargetAlbumExt As String) As Boolean
		Dim tmpFilePath() As String
		Dim I As Integer
		Dim tmpFileName As String
		Dim tmpAlbumExt As String = String.Empty
		TargetAlbumExt = mFileOpenNew.GetAlbumExt().ToUpper
		Dim tmpResult As Boolean
		Try
			tmpResult = False
			tmpFilePath = IO.Directory.GetFiles(strFolderPath, "*", SearchOption.TopDirectoryOnly)
			If tmpFilePath IsNot Nothing Then
				For I = 0 To tmpFilePath.Length - 1
					tmpAlbumExt = cAlbum1.GetKAKUTYOSI(tmpFilePath(I))
					tmpFileName = IO.Path.GetFileName(tmpFilePath(I))
					Select Case tmpAlbumExt
						Case TargetAlbumExt
							FileName = tmpFileName
							tmpResult = True
							Exit For
					End Select
				Next
			End If
			Return tmpResult
		Catch ex As Exception
			MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Return tmpResult
		End Try


	End Function
	''' <summary>
	''' Clears all seven mode buttons, then checks the given one, so at most one button of the group
	''' ends up checked.
	''' </summary>
	Private Sub FlagModeToolStripCheck(ByVal emToolStripButton As ToolStripButton)
		サムネイル主体モードToolStripButton1.Checked = False
		標準モードToolStripButton1.Checked = False
		アルバム主体モードToolStripButton1.Checked = False
		フォルダ欄とサムネイル欄を上下に表示ToolStripButton1.Checked = False
		フォルダ欄とサムネイル欄のみ表示ToolStripButton1.Checked = False
		アルバム欄全表示ToolStripButton1.Checked = False
		アルバム欄分割表示ToolStripButton1.Checked = False
		emToolStripButton.Checked = True
	End Sub
	''' <summary>
	''' Deletes the album folder for the selected item after a Yes/No prompt, then updates the list,
	''' trees and thumbnails. Exits at once while drawing, pre-printing or a save or open is busy.
	''' In folder mode the target is the album subfolder; otherwise it is strMdlNodePath itself.
	''' </summary>
	Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
		Dim emIndex As Integer
		Dim emDestPath As String
		Dim emParentFolderPath As String
		Dim strAlbumExt As String
		Dim strAlbumName As String
		Dim ALMFileName As String = String.Empty
		Dim tmpNode As IntPtr
		tmpNode = IntPtr.Zero

		If cAlbumLayout.m_FlagDraw = True Then Exit Sub
		If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
		If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
		If Not ListView1.SelectedItems Is Nothing AndAlso ListView1.SelectedItems.Count = 0 Then
			Exit Sub
		End If
		PanelColorVisibleFalse()
		Try
			strAlbumName = ListView1.SelectedItems(0).Text
			If cDrawPicture.m_FlagFolder = True Then
				emDestPath = strMdlNodePath & strAlbumName & cPublicVar.m_strPathSeparatorChar
			Else
				emDestPath = strMdlNodePath
			End If
			strAlbumExt = mFileOpenNew.GetAlbumExt().ToUpper
			' A missing album file does not block deletion; only an album file already shown in
			' the program does.
			If ALMFileSearch(emDestPath, ALMFileName, strAlbumExt) Then
				'アルバムのファイル名が見つかった。
				If cRegisterAlbum.IsAlbumDataAlreadyShown(emDestPath & ALMFileName, True) = True Then
					'フォトマスターのアルバムで読み込んでいる時
					cRegisterAlbum.ShowAlertMessage(emDestPath & ALMFileName, cDrawPicture.AlertMessageType.MM_NotFileDelete)
					Exit Sub
				End If
			End If
			Me.Cursor = Cursors.WaitCursor
			' If emDestPath does not exist, nothing is deleted and no message is shown.
			If cAlbum1.DirectoryExists(emDestPath) Then
				Dim emResult As DialogResult
				emResult = MessageBox.Show("このアルバムデータをゴミ箱に移動します。よろしいですか?", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
				If emResult = Windows.Forms.DialogResult.No Then
					Me.Cursor = Cursors.Default
					Exit Sub
				End If
				' The list item is removed only if Del_Fold returns ERR_SUCCESS and the folder is
				' then gone; either failure just restores the cursor.
				emIndex = cDrawPicture.Del_Fold(emDestPath, False)
				If emIndex <> ERR_SUCCESS Then
					Me.Cursor = Cursors.Default
					Exit Sub
				End If
				If cAlbum1.DirectoryExists(emDestPath) Then
					'アルバムの削除に成功したのにもかかわらず存在しなくならない。
					Me.Cursor = Cursors.Default
					Exit Sub
				End If
				' After the row is removed, the first remaining item is selected and focused. An
				' empty list instead disables the save, read and delete buttons and shows
				' PanelMessage2.
				With ListView1
					emIndex = .SelectedItems(0).Index
					.Items.RemoveAt(emIndex)
					If .Items.Count = 0 Then
						btnSave.Enabled = False
						btnRead.Enabled = False
						btnDelete.Enabled = False
						PanelMessage2.Visible = True
					Else
						.SelectedItems.Clear()
						.Items(0).Selected = True
						.Items(0).Focused = True
						.Select()
					End If
					.Refresh()
				End With
				' Lets the list repaint before the slower tree and thumbnail refresh.
				Application.DoEvents()

				' A trailing separator is appended when missing so the parent path has the same
				' form used in the Tv1 check.
				emParentFolderPath = cDrawPicture.GetParentFolderPath(emDestPath)
				If emParentFolderPath.Substring(emParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
					emParentFolderPath = emParentFolderPath & cPublicVar.m_strPathSeparatorChar
				End If
				Me.Cursor = Cursors.WaitCursor
				TV2Refresh()
				With Tv2
					' Each check triggers its own ThumbNailChange call. An exception from
					' DoRefresh1, for example when Tv1 has no selected node, is ignored.
					If cDrawPicture.IsTreeViewFolderShown(Tv1, emParentFolderPath) Then
						Try
							DoRefresh1(False, Tv1.SelectedNode.IsExpanded)
						Catch ex As Exception
						End Try
						ThumbNailChange(emDestPath, Nothing, tmpNode)
					End If
					If strMdlNodePath = cPublicVar.m_Tree1NodePath Then
						ThumbNailChange(emDestPath, Nothing, tmpNode)
					End If
				End With
				mFileSave.DeletePhotomasterBackUpFolder(emDestPath & ALMFileName)
			End If
			Me.Cursor = Cursors.Default
		Catch ex As Exception
			Me.Cursor = Cursors.Default
			MessageBox.Show(ex.Message, "アルバムデータの削除エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End Try
	End Sub
	''' <summary>
	''' A left click on a node's bounds records it as clickedNode. A right click resolves the node's
	''' PIDL to a path and attaches mnuFolderEdit only when that path is an existing directory,
	''' refusing album temp folders with a message. A right click outside a node's bounds clears
	''' that node's context menu.
	''' </summary>
	Private Sub Tv2_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Tv2.MouseDown
		Dim States As MouseButtons = e.Button
		Dim clicknode As TreeNode
		Dim tmpPath As String

		Dim tmpPidPath As String
		PanelColorVisibleFalse()
		clicknode = DirectCast(sender, TreeView).GetNodeAt(e.X, e.Y)
		If States = System.Windows.Forms.MouseButtons.Left Then
			If Not (clicknode Is Nothing) Then
				If clicknode.Bounds.Contains(e.X, e.Y) Then
					clickedNode = clicknode
				End If
			End If
		ElseIf States = System.Windows.Forms.MouseButtons.Right Then
			If Not (clicknode Is Nothing) Then
				If clicknode.Bounds.Contains(e.X, e.Y) Then
					tmpPidPath = cDrawPicture.GetPathFromPIDL(DirectCast(clicknode.Tag, cShItem).PIDL)
					If tmpPidPath = String.Empty Then Exit Sub
					tmpPath = tmpPidPath
					' The separator is added only for the temp-folder check. tmpPidPath is then
					' trimmed, except that a drive root such as C: gets its separator back so it
					' still names the root directory.
					If tmpPath.Substring(tmpPath.Length - 1, 1) <> m_strPathSeparatorChar Then
						tmpPath = tmpPath & m_strPathSeparatorChar
					End If
					If cAlbumMultiShow.IsAlbumTempDataFolder(tmpPath) = True Then
						MessageBox.Show("このフォルダは一時フォルダです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Stop)
						Exit Sub
					End If
					If tmpPidPath <> String.Empty Then
						If tmpPidPath.Substring(tmpPidPath.Length - 1, 1) = m_strPathSeparatorChar Then
							tmpPidPath = tmpPidPath.Substring(0, tmpPidPath.Length - 1)
						End If
						If tmpPidPath.EndsWith(":") Then
							tmpPidPath = tmpPidPath & m_strPathSeparatorChar
						End If
					End If
					clickedNode = clicknode
					RightButtonClickedNode = clicknode
					If cAlbum1.DirectoryExists(tmpPidPath) Then
						'フォルダノード編集メニューの移動元を開いているノードパスに変更
						FlagFolderEditFrom = FolderEditFrom.FromTreeView2

						cDrawPicture.m_strNodePath = tmpPidPath
						mnuFolderSetting0.Text = tmpPidPath
						mnuFolderSetting2.Visible = True
						' CD-ROM folders keep the menu, but items 3 to 5 are disabled.
						If cAlbum1.GetDriveType(tmpPidPath) = IO.DriveType.CDRom Then
							mnuFolderSetting3.Enabled = False
							mnuFolderSetting4.Enabled = False
							mnuFolderSetting5.Enabled = False
						Else
							mnuFolderSetting3.Enabled = True
							mnuFolderSetting4.Enabled = True
							mnuFolderSetting5.Enabled = True
						End If
						' Cut, copy and paste are hidden whenever the menu is opened from Tv2.
						mnuFileFolderCut2.Visible = False
						mnuFileFolderCopy2.Visible = False
						mnuFileFolderPaste2.Visible = False

						clicknode.ContextMenuStrip = mnuFolderEdit
					Else
						clicknode.ContextMenuStrip = Nothing
					End If
				Else
					clicknode.ContextMenuStrip = Nothing
				End If
			End If
		End If
	End Sub

End Class
End Namespace
