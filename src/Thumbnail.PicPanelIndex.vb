' Hit-testing, tooltip text, selection drawing and wheel scrolling for the picture panel of the
' thumbnail form, across four layouts: thumbnail grid, two catalog layouts and list. Every
' geometry routine rebuilds each visible cell's rectangle from the same shared state. That state
' is the column count m_colConst, the scroll row m_PicRow, the visible cell count intThumbKen and
' the per-mode sizes. A visible slot i therefore stands for item i + m_PicRow * m_colConst, or i +
' m_PicRow in list mode. Q and L map those item positions to the indexes used by the ThumbAdded
' flags, and GetRealIndex maps back from an item to its on-page slot.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form

#Region "½Êæ"

#End Region
#Region "ÁíÇ¢"
	''' <summary>
	''' Returns True only when (x, y) lies inside the small "added" marker square of a visible item
	''' whose ThumbAdded flag is set. An empty ThumbAdded array, a miss, or any exception all give
	''' False.
	''' </summary>
	Private Function OnThumbAdded(ByVal x As Integer, ByVal y As Integer) As Boolean
		Dim tmpRect As cAPIFunctions.RECTEx
		Dim tmpW As Integer, tmpH As Integer
		Dim left As Integer, top As Integer
		Dim index As Integer

		Try
			If (cDrawPicture.GetUbound(ThumbAdded, 0) = -1) Then
				OnThumbAdded = False
				Exit Function
			End If
			' In grid mode the marker is a ThumbAddedMarkerWidth square at the top-right corner of
			' the picture, and each slot is checked against Q's bounds before Q is read.
			If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ThumbNailMode Then
				For lngLoop As Integer = 0 To intThumbKen - 1
					tmpW = lngLoop Mod m_colConst
					tmpH = lngLoop \ m_colConst
					left = tmpW * (MyW + HBT) + HBT
					top = tmpH * totalBT + VBT
					Call cAPIFunctions.SetRect(tmpRect, left + MyW - ThumbAddedMarkerWidth, top, left + MyW, top + ThumbAddedMarkerWidth)
					If (lngLoop + m_PicRow * m_colConst <= cDrawPicture.GetUbound(Q, 0)) Then
						index = Q(lngLoop + m_PicRow * m_colConst)
						If index <= cDrawPicture.GetUbound(ThumbAdded, 0) Then
							If (ThumbAdded(index) AndAlso cAPIFunctions.PtInRect(tmpRect, x, y) <> 0) Then
								Return True
							End If
						End If
					End If
				Next
			Else
				' The other layouts first refresh intThumbKen, then shorten the loop so it stops
				' at the last item that exists.
				Call SetintThumbKen()

				Dim tmpVisibleRow As Integer = m_colConst * RetThumbNailVisibleRow()
				Dim FlagAdd As Integer
				' FlagAdd pads the count when fewer cells are laid out than fit on screen.
				' lngTemp2 is zero or negative and trims the loop end. Example with one column, 10
				' visible rows and intThumbKen 10: FlagAdd is 0, so with intTotalKen 25 and
				' m_PicRow 20, lngTemp is 5, lngTemp2 is -5, and slots 0 to 4 are tested.
				If (intThumbKen < tmpVisibleRow) Then
					FlagAdd = tmpVisibleRow - intThumbKen
				Else
					FlagAdd = 0
				End If
				Dim lngTemp As Integer = intTotalKen + FlagAdd - m_PicRow * m_colConst
				Dim lngTemp2 As Integer = lngTemp - tmpVisibleRow
				If (lngTemp2 >= 0) Then
					lngTemp2 = 0
				End If

				Select Case cPublicVar.m_ThumbNailMode
					Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
						For i As Integer = 0 To intThumbKen - 1 + lngTemp2
							index = i + m_PicRow * m_colConst
							If index <= intTotalKen - 1 And index <= cDrawPicture.GetUbound(Q, 0) Then
								tmpW = i Mod m_colConst
								tmpH = i \ m_colConst
								left = tmpW * CatalogModeColWidth1(1)
								top = tmpH * CatalogModeRowHeight
								' The catalog marker sits 4 pixels in from the top-right edge of
								' the first catalog column.
								Call cAPIFunctions.SetRect(tmpRect, left + CatalogModeColWidth1(0) - 4 - ThumbAddedMarkerWidth, top + 4, left + CatalogModeColWidth1(0) - 4, top + 4 + ThumbAddedMarkerWidth)
								If (i + m_PicRow < intTotalKen AndAlso Q(i + m_PicRow * m_colConst) <= cDrawPicture.GetUbound(ThumbAdded, 0)) Then
									If (ThumbAdded(Q(i + m_PicRow * m_colConst)) AndAlso cAPIFunctions.PtInRect(tmpRect, x, y) <> 0) Then
										Return True
									End If
								End If
							End If
						Next
					Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
						For i As Integer = 0 To intThumbKen - 1 + lngTemp2
							index = i + m_PicRow * m_colConst
							If index <= intTotalKen - 1 And index <= cDrawPicture.GetUbound(Q, 0) Then
								tmpW = i Mod m_colConst
								tmpH = i \ m_colConst
								left = tmpW * CatalogModeColWidth1(1)
								top = tmpH * CatalogModeRowHeight + CatalogHeaderRowHeight
								Call cAPIFunctions.SetRect(tmpRect, left + CatalogModeColWidth2(0) - 4 - ThumbAddedMarkerWidth, top + 4, left + CatalogModeColWidth2(0) - 4, top + 4 + ThumbAddedMarkerWidth)
								If (i + m_PicRow < intTotalKen AndAlso Q(i + m_PicRow * m_colConst) <= cDrawPicture.GetUbound(ThumbAdded, 0)) Then
									If (ThumbAdded(Q(i + m_PicRow * m_colConst)) AndAlso cAPIFunctions.PtInRect(tmpRect, x, y) <> 0) Then
										Return True
									End If
								End If
							End If
						Next
					' List mode reads L instead of Q, and places the marker at the row's left edge
					' with a side length taken from a system metric.
					Case cPublicVar.EnumThumbNailMode.MM_ListMode
						Dim tmpMetrix As Integer = cAPIFunctions.GetSystemMetrics(49)
						For i As Integer = 0 To intThumbKen - 1 + lngTemp2
							index = i + m_PicRow * m_colConst
							If index <= intTotalKen - 1 And index <= cDrawPicture.GetUbound(L, 0) Then
								left = 2
								top = i * ListRowHeight + ListHeaderRowHeight + 2
								Call cAPIFunctions.SetRect(tmpRect, left, top, left + tmpMetrix - 2, top + tmpMetrix - 2)
								If (i + m_PicRow < intTotalKen AndAlso L(i + m_PicRow * m_colConst) <= cDrawPicture.GetUbound(ThumbAdded, 0)) Then
									If (ThumbAdded(L(i + m_PicRow * m_colConst)) AndAlso cAPIFunctions.PtInRect(tmpRect, x, y) <> 0) Then
										Return True
									End If
								End If
							End If
						Next
				End Select
			End If
			Return False
		Catch
			Return False
		End Try
	End Function
	''' <summary>
	''' Builds the hover text for one entry. Indexes below intFolderKen are folders. When the album
	''' data folder flag is set, a folder entry whose extension matches the album extension is
	''' labelled as a file name (ファイル名). Otherwise, or if that check throws, it gets the folder-name
	''' label (フォルダ名). File entries also get size (ファイルサイズ) and shooting date/time (撮影日時) lines, but
	''' only when the file exists.
	''' </summary>
	Private Function GetThumbNailFileInfo(ByVal FileFolderName As String, ByVal tmpIndex As Integer) As String
		Dim strMessage As String = String.Empty
		Dim Title As String = String.Empty
		Dim album_extension As String = GetAlbumExt()
		If tmpIndex < intFolderKen Then
			If (m_Csh1.FlagAlbumDataFolder) Then
				Dim strFileNameEx As String
				Try
					strFileNameEx = cDrawPicture.mstrPath & FileFolderName
					If cAlbum1.GetKAKUTYOSI(strFileNameEx) = album_extension.ToUpper Then
						Title = "ファイル名："
						strMessage = Title & Space(1) & System.IO.Path.GetFileName(strFileNameEx) & vbCrLf
					Else
						Title = "フォルダ名："
						strMessage = Title & Space(1) & FileFolderName & vbCrLf
					End If
				Catch
					Title = "フォルダ名："
					strMessage = Title & Space(1) & FileFolderName & vbCrLf
				End Try
			Else
				Title = "フォルダ名："
				strMessage = Title & Space(1) & FileFolderName & vbCrLf
			End If
		Else
			Title = "ファイル名："
			Dim strFileNameEx As String = cDrawPicture.mstrPath & FileFolderName
			strMessage = Title & Space(1) & System.IO.Path.GetFileName(strFileNameEx) & vbCrLf
			If System.IO.File.Exists(strFileNameEx) Then
				strMessage = strMessage & "ファイルサイズ：" & Space(1) & GetFileSize(strFileNameEx).ToString & "KB" & vbCrLf
				strMessage = strMessage & "撮影日時：" & Space(1) & GetThumbNailPicSATUEIBITime(strFileNameEx) & vbCrLf
			End If
		End If
		Return strMessage
	End Function
	''' <summary>
	''' Converts bytes to kilobytes through Single, then rounds to the nearest whole number with
	''' ties going to even. So 1536 bytes gives 1.5, which becomes 2, and 2560 bytes gives 2.5,
	''' which also becomes 2.
	''' </summary>
	Public Function GetFileSize(ByVal tmpFilePath As String) As Integer
		Dim cFileItems As System.IO.FileInfo = New System.IO.FileInfo(tmpFilePath)
		Dim size As Single = cFileItems.Length
		size = size / 1024
		Return CType(size, Integer)
	End Function

	''' <summary>
	''' Sums file lengths recursively. An exception in any directory makes that directory's whole
	''' subtree count as 0, while its siblings' totals still add up.
	''' </summary>
	Public Function GetDirectorySizeEx(ByVal dirInfo As System.IO.DirectoryInfo) As Double
		Dim size As Double = 0.0
		Try
			Dim files As System.IO.FileInfo() = dirInfo.GetFiles()
			For Each file As System.IO.FileInfo In files
				size += file.Length()
			Next
			Dim dirs As System.IO.DirectoryInfo() = dirInfo.GetDirectories()
			For Each dir As System.IO.DirectoryInfo In dirs
				size += GetDirectorySizeEx(dir)
			Next
			Return size
		Catch ex As Exception
			Return 0.0
		End Try
	End Function
	''' <summary>
	''' Returns the shooting time as year/Time_Day/strDate hh:mm:ss. It returns an empty string for
	''' a missing file, a HEIC or HEIF extension, a zero result from GetTimeInfo, a value with no
	''' space, or a day or date part that parses to zero.
	''' </summary>
	Private Function GetThumbNailPicSATUEIBITime(ByVal tmpFilePath As String) As String
		Dim index As Integer
		Dim strTime As String
		Dim strDatePart As String
		Dim strDate As String
		Dim Time_Day As String
		Dim Time_Hour As String
		Dim Time_Minute As String
		Dim Time_Second As String
		If Not System.IO.File.Exists(tmpFilePath) Then
			Return String.Empty
		End If
		Dim sExt As String = cAlbum1.GetKAKUTYOSI(tmpFilePath)
		If (sExt = ".HEIC" Or sExt = ".HEIF") Then
			Return String.Empty
		End If
		' GetTimeInfo writes into this 30-character null-filled buffer, and gGetStrFromBuffer then
		' extracts the text from it.
		strTime = New String(CChar(VB.vbNullChar), 30)
		Dim i As Integer = cDrawPicture.GetTimeInfo(tmpFilePath, strTime)
		If i = 0 Then
			Return String.Empty
		Else
			strTime = cDrawPicture.gGetStrFromBuffer(strTime)
			index = strTime.IndexOf(Space(1))
			If index < 0 Then
				Return String.Empty
			End If
			Dim strYear As String = String.Empty
			Time_Day = String.Empty
			strDate = String.Empty
			Time_Hour = String.Empty
			Time_Minute = String.Empty
			Time_Second = String.Empty
			strDatePart = strTime.Substring(0, index)
			' Mid is 1-based, so the time part keeps the leading space, for example " 03:04:05".
			' Val ignores that space, so " 03" becomes hour 3 and is formatted as "03".
			strTime = Mid(strTime, index + 1)
			Call mPicNum.DateDevide(strDatePart, strYear, Time_Day, strDate)
			Call TimeDevideEx(strTime, Time_Hour, Time_Minute, Time_Second)
			If Val(Time_Day) <> 0 And Val(strDate) <> 0 Then
				Return Val(strYear).ToString("####0") & "/" & Val(Time_Day).ToString("00") & "/" & Val(strDate).ToString("#00") & Space(1) & Val(Time_Hour).ToString("00") & ":" & Val(Time_Minute).ToString("00") & ":" & Val(Time_Second).ToString("00")
			Else
				Return String.Empty
			End If
		End If
	End Function
	''' <summary>
	''' Splits "hh:mm:ss" at colons into the ByRef outputs. With no colon, all three are left
	''' unchanged. With one colon, only the hour is set. Everything after the second colon becomes
	''' the seconds.
	''' </summary>
	Private Sub TimeDevideEx(ByVal strTime As String, ByRef strHour As String, ByRef strMinute As String, ByRef strSecond As String)
		Dim index As Integer
		index = strTime.IndexOf(":")
		If index >= 0 Then
			strHour = strTime.Substring(0, index)
			strTime = strTime.Substring(index + 1)
			index = strTime.IndexOf(":")
			If index >= 0 Then
				strMinute = strTime.Substring(0, index)
				strTime = strTime.Substring(index + 1)
				strSecond = strTime
			End If
		End If
	End Sub
	''' <summary>
	''' Blocks for the given number of seconds on a named waitable timer while still pumping window
	''' messages through DoEvents, so the form keeps repainting.
	''' </summary>
	Private Sub Wait(ByVal lNumberOfSeconds As Integer)
		Dim liDueTime As Double
		Dim lngTemp As Double
		Dim utpDueLongTime As cAPIFunctions.FILETIME
		Dim lhTimer As Integer
		Dim lngResult As Integer

		Dim max_int32 As Double

		lhTimer = cAPIFunctions.CreateWaitableTimer(0, -1, My.Application.Info.AssemblyName & "Timer")

		' When the last DLL error after creating the timer is not 183, the timer is first armed
		' with both halves set to -1.
		If VB.Err.LastDllError <> 183 Then
			utpDueLongTime.dwLowDateTime = -1
			utpDueLongTime.dwHighDateTime = -1
			lngResult = cAPIFunctions.SetWaitableTimer(lhTimer, utpDueLongTime, 0, 0, 0, 0)
		End If

		max_int32 = 4294967296.0#

		' A negative due time is relative and counts in 100-nanosecond units, so seconds are
		' multiplied by 10^7. The negative 64-bit value is then split into 32-bit halves. For 1
		' second, liDueTime is 10,000,000, the high half is -1 and the low half is -10,000,000,
		' which together form -10,000,000 in two's complement.
		liDueTime = lNumberOfSeconds * 1000.0# * 10000.0#

		utpDueLongTime.dwHighDateTime = -CInt(liDueTime / max_int32) - 1
		lngTemp = -max_int32 * (liDueTime / max_int32 - Fix(liDueTime / max_int32))
		' If the low part falls below Int32.MinValue it cannot fit the signed field, so 2^32 is
		' added to it and carried into the high half.
		If lngTemp < Int32.MinValue Then
			lngTemp = max_int32 + lngTemp
			utpDueLongTime.dwHighDateTime = utpDueLongTime.dwHighDateTime + 1
		End If
		utpDueLongTime.dwLowDateTime = CInt(lngTemp)
		lngResult = cAPIFunctions.SetWaitableTimer(lhTimer, utpDueLongTime, 0, 0, 0, 0)

		' The loop ends only when the wait returns 0, meaning the timer handle was signalled.
		' Other returns, such as input arriving, pump events and wait again.
		Do
			lngResult = cAPIFunctions.MsgWaitForMultipleObjects(1, lhTimer, 0, 65535, &HFF)
			System.Windows.Forms.Application.DoEvents()
		Loop While lngResult <> 0

		Call cAPIFunctions.CloseHandle(lhTimer)
	End Sub
	''' <summary>
	''' While FlagPaint is set, painting is skipped. Otherwise the panel is refreshed by copying the
	''' off-screen image.
	''' </summary>
	Private Sub PicPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicPanel.Paint
		If (FlagPaint = True) Then
			Return
		End If
		ThumbNailRefreshFromOffScreen(e.Graphics)
	End Sub
	''' <summary>
	''' Outlines each selected item that is on the current page. PicNumStorage is read from 1 to
	''' m_SelectedTotalNum. Each stored number is offset by the folder count to get the item index,
	''' then converted to a visible slot, and slots off the page are skipped.
	''' </summary>
	Private Sub DrawThumbNailSelectedLine(ByVal pHDC As Integer)
		Dim pt As System.Drawing.Point
		Dim RDrawFolderKen As Integer = intFolderKen
		If cPublicVar.PicNumStorage IsNot Nothing AndAlso Me.FlagThumbnailSelected Then
			Dim tmpW, tmpH As Integer
			Dim hPen, hPenOld, i, left, top, index, lRet, tmpMetrix0 As Integer
			Select Case cPublicVar.m_ThumbNailMode
				Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
					' In grid mode a 3-pixel blue pen draws a frame 3 pixels outside the picture
					' on every side.
					hPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 3, RGB(0, 0, 255))
					hPenOld = cAPIFunctions.SelectObject(pHDC, hPen)
					For i = 1 To cPublicVar.m_SelectedTotalNum
						index = GetRealIndex(cPublicVar.PicNumStorage(i) + RDrawFolderKen)
						If (index <> -1) Then
							tmpW = index Mod m_colConst
							tmpH = index \ m_colConst
							left = tmpW * (MyW + HBT) + HBT
							top = tmpH * totalBT + VBT

							Call cAPIFunctions.MoveToEx(pHDC, left - 3, top - 3, pt)
							Call cAPIFunctions.LineTo(pHDC, left + MyW + 2, top - 3)
							Call cAPIFunctions.LineTo(pHDC, left + MyW + 2, top + MyH + 3)
							Call cAPIFunctions.LineTo(pHDC, left - 3, top + MyH + 3)
							Call cAPIFunctions.LineTo(pHDC, left - 3, top - 3)
						End If
					Next
					' The previous pen is selected back into the device context before the new pen
					' is deleted, so the context never holds a deleted object.
					lRet = cAPIFunctions.SelectObject(pHDC, hPenOld)
					lRet = cAPIFunctions.DeleteObject(hPen)
				Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
					hPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 2, cAlbum2.FromColor(System.Drawing.SystemColors.ControlDarkDark))
					hPenOld = cAPIFunctions.SelectObject(pHDC, hPen)
					For i = 1 To cPublicVar.m_SelectedTotalNum
						index = GetRealIndex(cPublicVar.PicNumStorage(i) + RDrawFolderKen)
						If (index <> -1) Then
							tmpW = index Mod m_colConst
							tmpH = index \ m_colConst
							left = tmpW * CatalogModeColWidth1(1)
							top = tmpH * CatalogModeRowHeight
							Call cAPIFunctions.MoveToEx(pHDC, left, top, pt)
							Call cAPIFunctions.LineTo(pHDC, left + CatalogModeColWidth1(1) - 4, top)
							Call cAPIFunctions.LineTo(pHDC, left + CatalogModeColWidth1(1) - 4, top + CatalogModeRowHeight - 4)
							Call cAPIFunctions.LineTo(pHDC, left, top + CatalogModeRowHeight - 4)
							Call cAPIFunctions.LineTo(pHDC, left, top)
						End If
					Next
					lRet = cAPIFunctions.SelectObject(pHDC, hPenOld)
					lRet = cAPIFunctions.DeleteObject(hPen)
				' Catalog mode 2 treats each slot as a full row and draws a frame across the whole
				' panel width.
				Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
					tmpMetrix0 = Me.PicPanel.Width
					hPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 2, cAlbum2.FromColor(System.Drawing.SystemColors.ControlDarkDark))
					hPenOld = cAPIFunctions.SelectObject(pHDC, hPen)
					For i = 1 To cPublicVar.m_SelectedTotalNum
						index = GetRealIndex(cPublicVar.PicNumStorage(i) + RDrawFolderKen)
						If (index <> -1) Then
							tmpH = index
							left = 0
							top = tmpH * CatalogModeRowHeight + CatalogHeaderRowHeight
							Call cAPIFunctions.MoveToEx(pHDC, left, top, pt)
							Call cAPIFunctions.LineTo(pHDC, left + tmpMetrix0, top)
							Call cAPIFunctions.LineTo(pHDC, left + tmpMetrix0, top + CatalogModeRowHeight)
							Call cAPIFunctions.LineTo(pHDC, left, top + CatalogModeRowHeight)
							Call cAPIFunctions.LineTo(pHDC, left, top)
						End If
					Next
					lRet = cAPIFunctions.SelectObject(pHDC, hPenOld)
					lRet = cAPIFunctions.DeleteObject(hPen)
			End Select
		End If
	End Sub
	''' <summary>
	''' Returns the item index under (x, y), or -1 when no existing item is hit. In grid mode it
	''' also sets FlagLabelFileNameMouseOn when the point is over any cell's file-name strip.
	''' Example with 4 columns and m_PicRow 3: a hit in slot 5 returns 5 + 12 = 17.
	''' </summary>
	Private Function GetIndex(ByVal x As Integer, ByVal y As Integer) As Integer
		FlagLabelFileNameMouseOn = False
		Dim i As Integer
		Dim tmpW As Integer
		Dim left, top As Integer
		Dim tmpRect As cAPIFunctions.RECTEx
		Dim lngTemp As Integer
		Dim tmpRectEx As cAPIFunctions.RECTEx

		Select Case cPublicVar.m_ThumbNailMode
			Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
				For i = 0 To intThumbKen - 1
					tmpW = i Mod m_colConst
					lngTemp = i \ m_colConst
					left = tmpW * (MyW + HBT) + HBT
					top = lngTemp * totalBT + VBT
					' With FlagDate set, the cell also covers a second label line below the file
					' name.
					If (FlagDate = False) Then
						Call cAPIFunctions.SetRect(tmpRect, left, top, left + MyW, top + MyH + LBT + MyLH)
					Else
						Call cAPIFunctions.SetRect(tmpRect, left, top, left + MyW, top + MyH + LBT + MyLH * 2)
					End If
					Call cAPIFunctions.SetRect(tmpRectEx, left, top + MyH + LBT, left + MyW, top + MyH + LBT + MyLH)
					If cAPIFunctions.PtInRect(tmpRectEx, x, y) <> 0 Then
						FlagLabelFileNameMouseOn = True
					End If
					If (i + m_PicRow * m_colConst < intTotalKen) Then
						If cAPIFunctions.PtInRect(tmpRect, x, y) <> 0 Then
							Return i + m_PicRow * m_colConst
						End If
					End If
				Next
			Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
				For i = 0 To intThumbKen - 1
					tmpW = i Mod m_colConst
					lngTemp = i \ m_colConst
					left = tmpW * CatalogModeColWidth1(1)
					top = lngTemp * CatalogModeRowHeight
					Call cAPIFunctions.SetRect(tmpRect, left, top, left + CatalogModeColWidth1(1), top + CatalogModeRowHeight)
					If (i + m_PicRow * m_colConst < intTotalKen) Then
						If cAPIFunctions.PtInRect(tmpRect, x, y) <> 0 Then
							Return i + m_PicRow * m_colConst
						End If
					End If
				Next
			Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
				For i = 0 To intThumbKen - 1
					lngTemp = i \ m_colConst
					left = 0
					top = lngTemp * CatalogModeRowHeight + CatalogHeaderRowHeight
					Call cAPIFunctions.SetRect(tmpRect, left, top, left + Me.PicPanel.Width, top + CatalogModeRowHeight)
					If (i + m_PicRow * m_colConst < intTotalKen) Then
						If cAPIFunctions.PtInRect(tmpRect, x, y) <> 0 Then
							Return i + m_PicRow * m_colConst
						End If
					End If
				Next
			' List rows scroll one item per row, so the offset is m_PicRow without the column
			' multiplier.
			Case cPublicVar.EnumThumbNailMode.MM_ListMode
				For i = 0 To intThumbKen - 1
					lngTemp = i
					left = 0
					top = lngTemp * ListRowHeight + ListHeaderRowHeight
					Call cAPIFunctions.SetRect(tmpRect, left, top, left + Me.PicPanel.Width, top + ListRowHeight)
					If (i + m_PicRow < intTotalKen) Then
						If cAPIFunctions.PtInRect(tmpRect, x, y) <> 0 Then
							Return i + m_PicRow
						End If
					End If
				Next
		End Select
		Return -1
	End Function
	''' <summary>
	''' Maps a click in the list header to column 0 to 3, or -1. HScrollValue shifts x into content
	''' coordinates. ListColWidth entries act as cumulative right edges, so column k spans
	''' ListColWidth(k-1) to ListColWidth(k).
	''' </summary>
	Private Function GetListHeaderIndex(ByVal x As Integer, ByVal y As Integer) As Integer
		Dim tmpRect1 As cAPIFunctions.RECTEx
		If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
			x += HScrollValue
			Call cAPIFunctions.SetRect(tmpRect1, 0, 0, ListColWidth(0), ListHeaderRowHeight)
			If cAPIFunctions.PtInRect(tmpRect1, x, y) <> 0 Then Return 0

			Call cAPIFunctions.SetRect(tmpRect1, ListColWidth(0), 0, ListColWidth(1), ListHeaderRowHeight)
			If cAPIFunctions.PtInRect(tmpRect1, x, y) <> 0 Then Return 1

			Call cAPIFunctions.SetRect(tmpRect1, ListColWidth(1), 0, ListColWidth(2), ListHeaderRowHeight)
			If cAPIFunctions.PtInRect(tmpRect1, x, y) <> 0 Then Return 2

			Call cAPIFunctions.SetRect(tmpRect1, ListColWidth(2), 0, ListColWidth(3), ListHeaderRowHeight)
			If cAPIFunctions.PtInRect(tmpRect1, x, y) <> 0 Then Return 3
		End If
		Return -1
	End Function


	''' <summary>
	''' Same scheme for the catalog mode 2 header, returning 1 to 5. The area left of
	''' CatalogModeColWidth2(0) is never matched.
	''' </summary>
	Private Function GetCatalog2HeaderIndex(ByVal x As Integer, ByVal y As Integer) As Integer
		Dim tmpRect1 As cAPIFunctions.RECTEx
		If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode2 Then
			x += HScrollValue
			Call cAPIFunctions.SetRect(tmpRect1, CatalogModeColWidth2(0), 0, CatalogModeColWidth2(1), CatalogHeaderRowHeight)
			If cAPIFunctions.PtInRect(tmpRect1, x, y) <> 0 Then Return 1

			Call cAPIFunctions.SetRect(tmpRect1, CatalogModeColWidth2(1), 0, CatalogModeColWidth2(2), CatalogHeaderRowHeight)
			If cAPIFunctions.PtInRect(tmpRect1, x, y) <> 0 Then Return 2

			Call cAPIFunctions.SetRect(tmpRect1, CatalogModeColWidth2(2), 0, CatalogModeColWidth2(3), CatalogHeaderRowHeight)
			If cAPIFunctions.PtInRect(tmpRect1, x, y) <> 0 Then Return 3

			Call cAPIFunctions.SetRect(tmpRect1, CatalogModeColWidth2(3), 0, CatalogModeColWidth2(4), CatalogHeaderRowHeight)
			If cAPIFunctions.PtInRect(tmpRect1, x, y) <> 0 Then Return 4

			Call cAPIFunctions.SetRect(tmpRect1, CatalogModeColWidth2(4), 0, CatalogModeColWidth2(5), CatalogHeaderRowHeight)
			If cAPIFunctions.PtInRect(tmpRect1, x, y) <> 0 Then Return 5
		End If
		Return -1
	End Function
	''' <summary>
	''' Linear reverse lookup giving the position whose Q value equals Index. With no match, the
	''' function's default result 0 is returned.
	''' </summary>
	Private Function ArcQ(ByVal Index As Integer) As Integer
		Dim i As Integer

		For i = 0 To intTotalKen - 1
			If Index = Q(i) Then
				ArcQ = i
				Exit For
			End If
		Next
	End Function
	''' <summary>
	''' Same reverse lookup over L, also returning the default 0 when nothing matches.
	''' </summary>
	Private Function ArcL(ByVal Index As Integer) As Integer
		Dim i As Integer

		For i = 0 To intTotalKen - 1
			If Index = L(i) Then
				Return i
			End If
		Next
	End Function
	''' <summary>
	''' Converts an item index to its on-page slot, or -1 when it is off the page. With 4 columns
	''' and m_PicRow 2, item 10 maps to slot 2, provided intThumbKen is greater than 2.
	''' </summary>
	Private Function GetRealIndex(ByVal Index As Integer) As Integer
		If (Index - m_PicRow * m_colConst >= 0 And Index - m_PicRow * m_colConst <= intThumbKen - 1) Then
			Return Index - m_PicRow * m_colConst
		Else
			Return -1
		End If
	End Function

	Private Sub PicPanel_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPanel.MouseWheel
		PicPanelWheel(e.Delta)
	End Sub

	''' <summary>
	''' Scrolls by m1 pixels per row times m2 rows per wheel notch. For example, a totalBT of 120
	''' with 3 scroll rows gives 360 pixels. A positive Delta scrolls up.
	''' </summary>
	Private Sub PicPanelWheel(ByVal Delta As Integer)
		If cPublicVar.m_ThumbNailWheel = cPublicVar.EnumWheelKind.MM_None Then Return
		Dim m1 As Integer, m2 As Integer
		Select Case cPublicVar.m_ThumbNailMode
			Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
				m1 = totalBT
				m2 = cPublicVar.m_ThumbnailScrollRows
			Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
				m1 = CatalogModeRowHeight
				m2 = cPublicVar.m_ThumbnailScrollRows

			Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
				m1 = CatalogModeRowHeight
				m2 = cPublicVar.m_ThumbnailScrollRows

			Case cPublicVar.EnumThumbNailMode.MM_ListMode
				m1 = ListRowHeight
				m2 = MaxStep
		End Select
		Try
			With VScroll1
				If (.Visible) Then
					If (Delta > 0) Then
						If (.Value - m1 * m2 >= 0) Then
							.Value -= m1 * m2
						Else
							.Value = 0
						End If
					Else
						' The value is clamped to Maximum - VScrollLargeChange + 1, the highest
						' value a user can reach when the large change equals VScrollLargeChange.
						If (.Value + m1 * m2 < .Maximum - VScrollLargeChange + 1) Then
							.Value += m1 * m2
						Else
							.Value = .Maximum - VScrollLargeChange + 1
						End If
					End If
				End If
			End With
		Catch
			' If setting the value throws, the scroll bar jumps to the top or bottom, depending on
			' the wheel direction.
			If (Delta > 0) Then
				VScroll1.Value = 0
			Else
				VScroll1.Value = VScroll1.Maximum - VScrollLargeChange + 1
			End If
		End Try
	End Sub
#End Region
End Class
End Namespace
