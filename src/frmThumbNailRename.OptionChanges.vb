' Lets the user choose rename options for the thumbnails selected in ListView1, and shows the
' resulting names before any file is renamed. Each option handler drops events until FlagFormShown
' is set and while FlagNoInput is set. Otherwise it copies the control's value into the shared
' emReNameInfo settings and calls a verify routine. VerifyReName builds a proposed name for every
' index in emSelectedIndexArray, writing it into sub-item 1 with the format helpers and GetstrExt.
' CheckVerifiedFileName then marks sub-item 2 with "○" or "×", using IsFileNameValid and
' CheckIfSameName. DrawThumbnail separately paints the topmost selected file into PicThumbnail
' through GDI calls.
Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailRename
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' GetstrExt returns these lower-case long forms when the JPEG or TIFF extension choice is
	''' index 1.
	''' </summary>
	Private Const JPGExt2 As String = ".jpeg"
	Private Const TIFFExt2 As String = ".tiff"
	
	Private Sub ComboAddStringPos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboAddStringPos.SelectedIndexChanged
		' Events raised before FlagFormShown is set, or while FlagNoInput is set, are ignored, so
		' emReNameInfo and the proposed names stay untouched. Every handler below except
		' btnClose_Click repeats this pair of checks.
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' GetAddStringString reads this as PosIndex: 0 puts the added text before the base name,
		' and 1 puts it after.
		emReNameInfo.AddStringPosIndex = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		VerifyReName()
		btnAction.Select()
	End Sub
	
	Private Sub CheckAddConnectingString_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckAddConnectingString.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' This runs before the flag is copied into emReNameInfo, so emReNameInfo still holds the
		' previous value while it runs.
		AddConnectingStringEnabledChange()
		
		emReNameInfo.FlagAddConnectingString = CType(sender, System.Windows.Forms.CheckBox).Checked
		
		' VerifyReName rebuilds every proposed name, so toggling the check box adds or removes the
		' joining character in all of them at once.
		VerifyReName()
	End Sub
	
	Private Sub ComboAddConnectingString_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboAddConnectingString.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' VerifyReName maps this index to "_" for 0, a single space for 1 and "-" for 2. Any other
		' index gives no joining character.
		emReNameInfo.AddConnectingStringIndex = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		
		VerifyReName()
		btnAction.Select()
	End Sub
	
	Private Sub txtSearchString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchString.TextChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.SearchString = CType(sender, System.Windows.Forms.TextBox).Text
		
		' Search text goes through Verify rather than VerifyReName, so the sub-item 1 proposals
		' built by VerifyReName are not rebuilt here.
		Verify()
	End Sub
	
	Private Sub ComboDeleteOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDeleteOption.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.DeleteOptionIndex = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		
		' The delete settings are checked by VerifyOtherOperation, not by the rename preview.
		VerifyOtherOperation()
		btnAction.Select()
	End Sub
	
	Private Sub ComboDeleteLength_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDeleteLength.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.DeleteLengthIndex = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		
		VerifyOtherOperation()
		btnAction.Select()
	End Sub
	
	Private Sub OptNumToHankaku_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptNumToHankaku.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' CheckedChanged fires both for the radio button being cleared and for the one being set.
		' Only the newly set button writes its option, so each switch stores one value and
		' verifies once.
		If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
			emReNameInfo.ZenkakuHankakuOption = EnumZenkakuHankaku.mm_ZenkakuNumberToHankaku
			VerifyOtherOperation()
		End If
	End Sub
	
	Private Sub OptAlphabetToHankaku_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptAlphabetToHankaku.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
			emReNameInfo.ZenkakuHankakuOption = EnumZenkakuHankaku.mm_ZenkakuAlphabetToHankaku
			VerifyOtherOperation()
		End If
	End Sub
	
	Private Sub OptZenkakuToHankaku_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptZenkakuToHankaku.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
			emReNameInfo.ZenkakuHankakuOption = EnumZenkakuHankaku.mm_ZenkakuToHankaku
			VerifyOtherOperation()
		End If
	End Sub
	
	Private Sub OptHankakuToZenkaku_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptHankakuToZenkaku.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
			emReNameInfo.ZenkakuHankakuOption = EnumZenkakuHankaku.mm_HankakuToZenkaku
			VerifyOtherOperation()
		End If
	End Sub
	
	Private Sub ComboJPGExt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboJPGExt.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' GetstrExt reads this index: 0 gives ".jpg", 1 gives JPGExt2, and 2 or 3 give JPGExt3 or
		' JPGExt4.
		emReNameInfo.SameJPGExtIndex = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		Verify()
	End Sub
	
	Private Sub ComboBMPExt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBMPExt.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' GetstrExt maps 0 to ".bmp" and 1 to BMPExt2. The TIFF, PNG and GIF indexes below follow
		' the same pattern.
		emReNameInfo.SameBMPExtIndex = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		
		Verify()
	End Sub
	
	Private Sub ComboTIFExt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTIFExt.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.SameTIFExtIndex = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		Verify()
	End Sub
	
	Private Sub ComboPNGExt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboPNGExt.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.SamePNGExtIndex = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		Verify()
	End Sub
	
	Private Sub ComboGIFExt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboGIFExt.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.SameGIFExtIndex = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		Verify()
	End Sub
	
	Private Sub ComboYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboYear.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' The items run from 2000, so index 24 gives 2024.
		nYear = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex + 2000
		
		' The date and time handlers only store nYear through nSecond. No verification runs, so
		' the proposed names do not change.
		btnAction.Select()
	End Sub
	
	Private Sub ComboMonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboMonth.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' The month and day lists start at 1, so index 0 gives 1. Hour, minute and second use the
		' index directly, so index 0 gives 0.
		nMonth = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex + 1
		btnAction.Select()
	End Sub
	
	Private Sub ComboDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDay.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		nDay = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex + 1
		btnAction.Select()
	End Sub
	
	Private Sub ComboHour_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboHour.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		nHour = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		btnAction.Select()
	End Sub
	
	Private Sub ComboMinutes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboMinute.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		nMinute = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		btnAction.Select()
	End Sub
	
	Private Sub ComboSeconds_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSecond.SelectedIndexChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		nSecond = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex
		btnAction.Select()
	End Sub
	
	Private Sub OptSeriesNum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSeriesNum.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
			emReNameInfo.ReNameType = EnumReNameType.mm_SeriesNum
			VerifyReName()
		End If
		' ReNameEnabledChange sits outside the Checked test, so it runs both for the cleared
		' button and for the newly set one.
		ReNameEnabledChange()
	End Sub
	
	Private Sub OptDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDate.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
			emReNameInfo.ReNameType = EnumReNameType.mm_Date
			VerifyReName()
		End If
		ReNameEnabledChange()
	End Sub
	
	Private Sub OptLastWriteTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptLastWriteTime.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
			emReNameInfo.DateType = EnumDateKind.mm_LastWriteTime
			VerifyReName()
			' VerifyReName picks sub-item 4 for last-write time and sub-item 5 otherwise, so
			' changing the date source re-reads a different column.
			ListView1.Select()
		End If
	End Sub
	
	Private Sub OptSATUEIBI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSATUEIBI.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
			emReNameInfo.DateType = EnumDateKind.mm_SATUEIBI
			VerifyReName()
			ListView1.Select()
		End If
	End Sub
	
	Private Sub OptAddString_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptAddString.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
			emReNameInfo.ReNameType = EnumReNameType.mm_String
			VerifyReName()
		End If
		ReNameEnabledChange()
	End Sub
	
	Private Sub CheckSameExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckSameExt.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' The flag is stored before SameExtEnabledChange and Verify run, so both see the new
		' value.
		emReNameInfo.FlagSameExt = CType(sender, System.Windows.Forms.CheckBox).Checked
		SameExtEnabledChange()
		Verify()
	End Sub
	
	Private Sub CheckJPGExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckJPGExt.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' The per-type flags only take effect while FlagSameExt is on. When it is off, GetstrExt
		' returns every extension unchanged.
		emReNameInfo.FlagSameJPGExt = CType(sender, System.Windows.Forms.CheckBox).Checked
		Verify()
	End Sub
	
	Private Sub CheckBMPExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBMPExt.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.FlagSameBMPExt = CType(sender, System.Windows.Forms.CheckBox).Checked
		Verify()
	End Sub
	
	Private Sub CheckTIFExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckTIFExt.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.FlagSameTIFExt = CType(sender, System.Windows.Forms.CheckBox).Checked
		Verify()
	End Sub
	
	Private Sub CheckPNGExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckPNGExt.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.FlagSamePNGExt = CType(sender, System.Windows.Forms.CheckBox).Checked
		Verify()
	End Sub
	
	Private Sub CheckGIFExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckGIFExt.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		emReNameInfo.FlagSameGIFExt = CType(sender, System.Windows.Forms.CheckBox).Checked
		Verify()
	End Sub
	
	Private Sub CheckPreview_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckPreview.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		' DrawThumbnail reads m_FlagThumbNailReNamePreview to choose between clearing and
		' painting, so the flag must be stored first.
		m_FlagThumbNailReNamePreview = CType(sender, System.Windows.Forms.CheckBox).Checked
		DrawThumbnail()
	End Sub
	
	Private Sub CheckFileNameResetEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckFileNameResetEnable.CheckedChanged
		If Not FlagFormShown Then Exit Sub
		If FlagNoInput Then Exit Sub
		
		m_FlagThumbNailReNameResetEnable = CType(sender, System.Windows.Forms.CheckBox).Checked
		' The reset button follows the check box, so it can be pressed only while resetting is
		' enabled.
		btnAllFileNameReset.Enabled = CType(sender, System.Windows.Forms.CheckBox).Checked
	End Sub
	
	''' <summary>
	''' Paints a scaled preview of one selected file into PicThumbnail. When the preview is off, it
	''' instead removes and disposes the current image.
	''' </summary>
	Private Sub DrawThumbnail()
		Dim srcHeight As Integer
		Dim srcWidth As Integer
		Dim B As BitmapEx
		Dim bm1 As Bitmap
		
		'プレビューチェックボックスがＯＦＦの時はイメージを消してしまって返る
		If m_FlagThumbNailReNamePreview = False Then
			If Not PicThumbnail.Image Is Nothing Then
				PicThumbnail.Image.Dispose()
				PicThumbnail.Image = Nothing
				PicThumbnail.Refresh()
			End If
			Exit Sub
		End If
		
		' With nothing selected, whatever image is already shown stays in place.
		If cDrawPicture.GetUbound(emSelectedIndexArray, 0) = -1 Then Exit Sub
		
		Dim strFileName As String
		Dim TmpWidth As Integer
		Dim TmpHeight As Integer
		
		Dim TmpDC As Integer
		Dim Tmp As Integer
		Dim TmpBit As Integer
		Dim TmpBitmap As Integer
		
		Dim g As Graphics
		Dim DestWidth As Integer
		Dim DestHeight As Integer
		Dim DestLeft As Integer
		Dim DestTop As Integer
		Dim RectWidth As Integer
		Dim RectHeight As Integer
		
		' Sorting puts the lowest list index first, so the preview always shows the topmost
		' selected item, not the first one clicked.
		Array.Sort(emSelectedIndexArray)
		
		
		' The old image is disposed before it is replaced, so repeated redraws do not pile up
		' undisposed bitmaps.
		If Not PicThumbnail.Image Is Nothing Then
			PicThumbnail.Image.Dispose()
			PicThumbnail.Image = Nothing
			PicThumbnail.Refresh()
		End If
		
		DestWidth = PicThumbnail.ClientRectangle.Width
		DestHeight = PicThumbnail.ClientRectangle.Height
		
		' A fresh bitmap fills the client area. Its Graphics hands out an HDC so the GDI calls
		' below draw straight into that bitmap.
		bm1 = New Bitmap(DestWidth, DestHeight)
		PicThumbnail.Image = bm1
		g = Graphics.FromImage(PicThumbnail.Image)
		TmpDC = g.GetHdc
		
		Dim lngResult As Integer
		strFileName = cDrawPicture.mstrPath & ListView1.Items(emSelectedIndexArray(0)).Text
		
		' DrawPic returns a GDI bitmap handle in TmpBitmap. A non-zero result jumps to ExitTag,
		' which only releases the HDC, because nothing else has been created yet.
		lngResult = cDrawPicture.DrawPic(strFileName, TmpBitmap, DestWidth, DestHeight, True, _
		  TmpWidth, TmpHeight, TmpBit, False, False)
		If lngResult <> 0 Then GoTo ExitTag
		
		Tmp = cAPIFunctions.CreateCompatibleDC(TmpDC)
		' The object previously selected into the memory DC is saved in TmpBit, reusing the
		' variable passed to DrawPic, so it can be put back before the DC is deleted.
		TmpBit = cAPIFunctions.SelectObject(Tmp, TmpBitmap)
		
		' The bitmap's real size is read back because it can differ from the DestWidth and
		' DestHeight passed to DrawPic. StretchBlt needs the true source size.
		cAPIFunctions.GetBitmapObject(TmpBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx)), B)
		srcWidth = B.bmWidth
		srcHeight = B.bmHeight
		
		' PicRect fills DestLeft, DestTop, RectWidth and RectHeight from the source and
		' destination sizes. These values place the picture inside the box.
		Thumbnail.PicRect(DestLeft, RectWidth, DestTop, RectHeight, srcWidth, srcHeight, DestHeight, DestWidth)
		
		cAPIFunctions.SetStretchBltMode(TmpDC, 4)
		cAPIFunctions.SetBrushOrgEx(TmpDC, 0, 0, 0)
		
		' SRCCOPY is a plain copy of the source into the scaled rectangle.
		lngResult = cAPIFunctions.StretchBlt(TmpDC, DestLeft, DestTop, RectWidth, RectHeight, Tmp, 0, 0, srcWidth, srcHeight, cAPIFunctions.SRCCOPY)
		
		' The original object is selected back into the memory DC first, so the DC can be deleted
		' and DeleteObject can then free TmpBitmap.
		cAPIFunctions.SelectObject(Tmp, TmpBit)
		cAPIFunctions.DeleteDC(Tmp)
		cAPIFunctions.DeleteObject(TmpBitmap)
		
ExitTag:
		' ReleaseHdc must come before Dispose. While the HDC is held, the Graphics object cannot
		' be used or cleanly released.
		g.ReleaseHdc(TmpDC)
		g.Dispose()
	End Sub
	
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		DoOpacity(Me)
		Me.Close()
	End Sub
	
	''' <summary>
	''' Returns False as soon as strFileName clashes with another entry, and True otherwise. k is
	''' the list index of the item being checked. Unselected items are compared by their current
	''' name. Other selected items are compared by their proposed name in sub-item 1, or by their
	''' current name when no proposal exists. The comparison is ordinal and ignores case, so "A.JPG"
	''' and "a.jpg" clash.
	''' </summary>
	Private Function CheckIfSameName(ByVal k As Integer, ByVal strFileName As String) As Boolean
		Dim FlagToBeRenamed As Boolean
		Dim ToBeRenamedIndex As Integer
		Dim SameFileName As String
		
		Dim i As Integer
		Dim j As Integer
		
		With ListView1
			For i = 0 To .Items.Count - 1
				FlagToBeRenamed = False
				
				' This is a linear search of emSelectedIndexArray for each list item. When a match
				' is found, ToBeRenamedIndex equals i.
				For j = 0 To GetUbound(emSelectedIndexArray, 0)
					If i = emSelectedIndexArray(j) Then
						ToBeRenamedIndex = i
						FlagToBeRenamed = True
						Exit For
					End If
				Next j
				
				'選択されていないファイルとの比較
				If FlagToBeRenamed = False Then
					If String.Equals(strFileName, .Items(i).Text, System.StringComparison.OrdinalIgnoreCase) Then Return False
				Else
					'選択されているファイルとの比較
					If k <> ToBeRenamedIndex Then
						'自分以外だったらチェックを行う -> 自分の場合は検出しても関係ない
						'リネームされる可能性のあるファイルの場合は、何らかの操作を加えないと、
						'必ずリネームされる対象ファイルが検出されてしまう。
						SameFileName = .Items(ToBeRenamedIndex).SubItems(1).Text
						' An empty sub-item 1 means VerifyReName found the name unchanged, so that
						' item keeps its current name, and the current name is what must not be
						' duplicated.
						If SameFileName = String.Empty Then
							SameFileName = .Items(ToBeRenamedIndex).Text
						End If
						
						If String.Equals(strFileName, SameFileName, System.StringComparison.OrdinalIgnoreCase) Then Return False
					End If
				End If
			Next i
		End With
		Return True
	End Function
	
	''' <summary>
	''' Returns the extension a renamed file should get. When unification is on and the file's type
	''' has its own flag set, the chosen spelling replaces the original. Otherwise the original
	''' extension is returned unchanged.
	''' </summary>
	Private Function GetstrExt(ByVal strExt As String) As String
		Dim strCompExt As String
		
		If emReNameInfo.FlagSameExt = False Then Return strExt
		
		' The comparison uses the upper-cased form, so ".Jpg" and ".JPG" take the same branch.
		strCompExt = strExt.ToUpper()
		
		If strCompExt = JPGExt3 OrElse strCompExt = JPGExt4 Then
			If emReNameInfo.FlagSameJPGExt = True Then
				' An index outside the listed cases leaves the Select Case and reaches the final
				' Return strExt, so the extension is kept as is.
				Select Case emReNameInfo.SameJPGExtIndex
					Case 0
						Return ".jpg"
					Case 1
						Return JPGExt2
					Case 2
						Return JPGExt3
					Case 3
						Return JPGExt4
				End Select
			Else
				Return strExt
			End If
		ElseIf strCompExt = BMPExt2 Then
			If emReNameInfo.FlagSameBMPExt = True Then
				Select Case emReNameInfo.SameBMPExtIndex
					Case 0
						Return ".bmp"
					Case 1
						Return BMPExt2
				End Select
			Else
				Return strExt
			End If
		ElseIf strCompExt = TIFFExt3 OrElse strCompExt = TIFFExt4 Then
			If emReNameInfo.FlagSameTIFExt = True Then
				Select Case emReNameInfo.SameTIFExtIndex
					Case 0
						Return ".tif"
					Case 1
						Return TIFFExt2
					Case 2
						Return TIFFExt3
					Case 3
						Return TIFFExt4
				End Select
			Else
				Return strExt
			End If
		ElseIf strCompExt = PNGExt2 Then
			If emReNameInfo.FlagSamePNGExt = True Then
				Select Case emReNameInfo.SamePNGExtIndex
					Case 0
						Return ".png"
					Case 1
						Return PNGExt2
				End Select
			Else
				Return strExt
			End If
		ElseIf strCompExt = GIFExt2 Then
			If emReNameInfo.FlagSameGIFExt = True Then
				Select Case emReNameInfo.SameGIFExtIndex
					Case 0
						Return ".gif"
					Case 1
						Return GIFExt2
				End Select
			Else
				Return strExt
			End If
		Else
			Return strExt
		End If
		' This is reached only when an index matches none of its Select Case entries.
		Return strExt
	End Function
	
	''' <summary>
	''' Builds a series-number name. For example, with strFile "IMG", strConnect "_", strSeriesNum
	''' "007", SeriesNumString "Trip" and strExt ".jpg", case 0 gives "IMG_007.jpg" and case 1 gives
	''' "IMGTrip_007.jpg". Cases 4 and 5 drop the original base name entirely. Any index outside 0
	''' to 5 returns an empty string.
	''' </summary>
	Private Function GetSeriesNumFormatString(ByVal Index As Integer, ByVal strFile As String, ByVal strConnect As String, ByVal strSeriesNum As String, ByVal SeriesNumString As String, ByVal strExt As String) As String
		Dim tmpFormatStr As String
		
		tmpFormatStr = String.Empty
		
		Select Case Index
			Case 0
				tmpFormatStr = strFile & strConnect & strSeriesNum & strExt
			Case 1
				tmpFormatStr = strFile & SeriesNumString & strConnect & strSeriesNum & strExt
			Case 2
				tmpFormatStr = strSeriesNum & strConnect & strFile & strExt
			Case 3
				tmpFormatStr = strSeriesNum & strConnect & SeriesNumString & strFile & strExt
			Case 4
				tmpFormatStr = SeriesNumString & strConnect & strSeriesNum & strExt
			Case 5
				tmpFormatStr = strSeriesNum & strConnect & SeriesNumString & strExt
		End Select
		Return tmpFormatStr
	End Function
	
	''' <summary>
	''' Builds a date name. For a date of 5 March 2024 with strFile "IMG", strConnect "_" and strExt
	''' ".jpg", case 1 with PosIndex 0 gives "2024_03_05_IMG.jpg". Any other PosIndex gives
	''' "IMG_2024_03_05.jpg". Cases 4 to 7 repeat cases 0 to 3 but use tmpNOuguoyear in place of the
	''' year. Any index outside 0 to 7 returns an empty string.
	''' </summary>
	Private Function GetDateFormatString(ByVal Index As Integer, ByVal strFile As String, ByVal strConnect As String, ByVal tmpDateTime As Date, ByVal PosIndex As Integer, ByVal strExt As String) As String
		Dim tmpYear As Integer
		Dim tmpMonth As Integer
		Dim tmpDay As Integer
		
		Dim tmpDateStr As String
		Dim tmpNOuguoyear As String
		
		
		tmpDateStr = String.Empty
		
		tmpYear = tmpDateTime.Year
		tmpMonth = tmpDateTime.Month
		tmpDay = tmpDateTime.Day
		' This is computed for every call, even though only cases 4 to 7 use it.
		tmpNOuguoyear = cAlbum1.GetFormattedNengouForReNameFile(tmpYear, tmpMonth)
		
		Select Case Index
			Case 0
				If PosIndex = 0 Then
					tmpDateStr = tmpYear.ToString & tmpMonth.ToString("00") & tmpDay.ToString("00") & strConnect & strFile & strExt
				Else
					tmpDateStr = strFile & strConnect & tmpYear.ToString & tmpMonth.ToString("00") & tmpDay.ToString("00") & strExt
				End If
				
			Case 1
				If PosIndex = 0 Then
					tmpDateStr = tmpYear.ToString & "_" & tmpMonth.ToString("00") & "_" & tmpDay.ToString("00") & strConnect & strFile & strExt
				Else
					tmpDateStr = strFile & strConnect & tmpYear.ToString & "_" & tmpMonth.ToString("00") & "_" & tmpDay.ToString("00") & strExt
				End If
				
			Case 2
				If PosIndex = 0 Then
					tmpDateStr = tmpYear.ToString & "-" & tmpMonth.ToString("00") & "-" & tmpDay.ToString("00") & strConnect & strFile & strExt
				Else
					tmpDateStr = strFile & strConnect & tmpYear.ToString & "-" & tmpMonth.ToString("00") & "-" & tmpDay.ToString("00") & strExt
				End If
				
			Case 3
				If PosIndex = 0 Then
					tmpDateStr = tmpYear.ToString & "年" & tmpMonth.ToString("00") & "月" & tmpDay.ToString("00") & "日" & strConnect & strFile & strExt
				Else
					tmpDateStr = strFile & strConnect & tmpYear.ToString & "年" & tmpMonth.ToString("00") & "月" & tmpDay.ToString("00") & "日" & strExt
				End If
				
			Case 4
				If PosIndex = 0 Then
					tmpDateStr = tmpNOuguoyear & tmpMonth.ToString("00") & tmpDay.ToString("00") & strConnect & strFile & strExt
				Else
					tmpDateStr = strFile & strConnect & tmpNOuguoyear & tmpMonth.ToString("00") & tmpDay.ToString("00") & strExt
				End If
				
			Case 5
				If PosIndex = 0 Then
					tmpDateStr = tmpNOuguoyear & "_" & tmpMonth.ToString("00") & "_" & tmpDay.ToString("00") & strConnect & strFile & strExt
				Else
					tmpDateStr = strFile & strConnect & tmpNOuguoyear & "_" & tmpMonth.ToString("00") & "_" & tmpDay.ToString("00") & strExt
				End If
				
			Case 6
				If PosIndex = 0 Then
					tmpDateStr = tmpNOuguoyear & "-" & tmpMonth.ToString("00") & "-" & tmpDay.ToString("00") & strConnect & strFile & strExt
				Else
					tmpDateStr = strFile & strConnect & tmpNOuguoyear & "-" & tmpMonth.ToString("00") & "-" & tmpDay.ToString("00") & strExt
				End If
				
			Case 7
				If PosIndex = 0 Then
					tmpDateStr = tmpNOuguoyear & "年" & tmpMonth.ToString("00") & "月" & tmpDay.ToString("00") & "日" & strConnect & strFile & strExt
				Else
					tmpDateStr = strFile & strConnect & tmpNOuguoyear & "年" & tmpMonth.ToString("00") & "月" & tmpDay.ToString("00") & "日" & strExt
				End If
		End Select
		Return tmpDateStr
	End Function
	
	''' <summary>
	''' PosIndex 0 puts AddString first and 1 puts it last. Any other value returns an empty string,
	''' which VerifyReName stores as an empty sub-item 1, so the item shows no proposed change.
	''' </summary>
	Private Function GetAddStringString(ByVal AddString As String, ByVal strFile As String, ByVal strConnect As String, ByVal PosIndex As Integer, ByVal strExt As String) As String
		Dim NewString As String
		
		NewString = String.Empty
		
		Select Case PosIndex
			Case 0
				NewString = AddString & strConnect & strFile & strExt
			Case 1
				NewString = strFile & strConnect & AddString & strExt
		End Select
		Return NewString
	End Function
	
	
	Private Sub VerifyReName()
		If cDrawPicture.GetUbound(emSelectedIndexArray, 0) = -1 Then Exit Sub
		' Sorting hands out series numbers in list order rather than in selection order, so the
		' topmost selected item gets SeriesFirstNo.
		Array.Sort(emSelectedIndexArray)
		
		Dim NewName As String
		Dim strDefaultConnectingString As String
		
		Dim SeriesNum As Integer
		Dim SeriesNumString As String
		Dim strEnd As String
		Dim ItemStr As String
		
		Dim strFile As String
		Dim DateStr As String
		Dim DateTimeValue As Date
		Dim strExt As String
		
		Dim i As Integer
		
		NewName = String.Empty
		strDefaultConnectingString = String.Empty
		
		'添字付加の場合は確定的な文字追加では行わない
		If emReNameInfo.FlagAddConnectingString = True Then
			Select Case emReNameInfo.AddConnectingStringIndex
				Case 0
					strDefaultConnectingString = "_"
				Case 1
					strDefaultConnectingString = Space(1)
				Case 2
					strDefaultConnectingString = "-"
			End Select
		Else
			strDefaultConnectingString = String.Empty
		End If
		
		SeriesNum = emReNameInfo.SeriesFirstNo
		SeriesNumString = emReNameInfo.SeriesNumString
		' The digit index sets the zero padding. Index 2 gives the format "000", so SeriesNum 7
		' becomes "007".
		strEnd = New String("0"c, emReNameInfo.SeriesNumDigitIndex + 1)
		
		With ListView1
			For i = 0 To GetUbound(emSelectedIndexArray, 0)
				ItemStr = .Items(emSelectedIndexArray(i)).Text
				strFile = System.IO.Path.GetFileNameWithoutExtension(ItemStr)
				strExt = System.IO.Path.GetExtension(ItemStr)
				
				Select Case emReNameInfo.ReNameType
					Case EnumReNameType.mm_SeriesNum
						
						NewName = GetSeriesNumFormatString(emReNameInfo.SeriesNumFormatIndex, strFile, strDefaultConnectingString, SeriesNum.ToString(strEnd), SeriesNumString, GetstrExt(strExt))
						' The counter advances only for series renaming, by one for each selected
						' item, whatever name results.
						SeriesNum = SeriesNum + 1
						
					Case EnumReNameType.mm_Date
						If emReNameInfo.DateType = EnumDateKind.mm_LastWriteTime Then
							DateStr = .Items(emSelectedIndexArray(i)).SubItems(4).Text
						Else
							DateStr = .Items(emSelectedIndexArray(i)).SubItems(5).Text
						End If
						If DateStr <> String.Empty Then
							' Date.Parse uses the current culture and throws if the column text
							' cannot be parsed.
							DateTimeValue = Date.Parse(DateStr)
							NewName = GetDateFormatString(emReNameInfo.DateFormatIndex, strFile, strDefaultConnectingString, DateTimeValue, emReNameInfo.DatePosIndex, GetstrExt(strExt))
						Else
							'日付がない時は単純にExt以降を戻す
							NewName = strFile & GetstrExt(strExt)
						End If
						
					Case EnumReNameType.mm_String
						NewName = GetAddStringString(emReNameInfo.AddString, strFile, strDefaultConnectingString, emReNameInfo.AddStringPosIndex, GetstrExt(strExt))
				End Select
				
				' A proposal equal to the current name is stored as empty. CheckIfSameName and
				' CheckVerifiedFileName both read an empty sub-item 1 as "keeps its current name".
				If .Items(emSelectedIndexArray(i)).Text <> NewName Then
					.Items(emSelectedIndexArray(i)).SubItems(1).Text = NewName
				Else
					.Items(emSelectedIndexArray(i)).SubItems(1).Text = String.Empty
				End If
			Next i
		End With
		
		' This runs only after every proposal is written, so CheckIfSameName compares each name
		' against the new names of all other selected items.
		CheckVerifiedFileName()
		
	End Sub
	
	''' <summary>
	''' Writes the status column for each selected item: empty when the name is unchanged, "×" when
	''' the proposal is unusable or clashes, and "○" otherwise. It reads the proposals from sub-item
	''' 1, so it must follow VerifyReName.
	''' </summary>
	Private Sub CheckVerifiedFileName()
		Dim lsvString As String
		Dim EmptyStringExt As String
		Dim FlagDuplicatedString As Boolean
		Dim FlagValid As Boolean
		Dim InvalidChar As String
		
		Dim i As Integer
		
		lsvString = String.Empty
		InvalidChar = String.Empty
		With ListView1
			For i = 0 To GetUbound(emSelectedIndexArray, 0)
				lsvString = .Items(emSelectedIndexArray(i)).SubItems(1).Text
				
				If lsvString <> String.Empty Then
					EmptyStringExt = System.IO.Path.GetExtension(lsvString)
					
					' A name that is nothing but an extension has no base part. For example, "
					' .jpg" trims to ".jpg", which equals its own extension, so it is marked "×".
					If Trim(lsvString).ToUpper() = EmptyStringExt.ToUpper() Then
						.Items(emSelectedIndexArray(i)).SubItems(2).Text = "×"
					Else
						FlagDuplicatedString = False
						FlagValid = False
						
						' FlagValid is set when IsFileNameValid returns False, so here it marks
						' the name as rejected.
						If Not IsFileNameValid(lsvString, InvalidChar) Then
							FlagValid = True
						End If
						
						If CheckIfSameName(emSelectedIndexArray(i), lsvString) = False Then FlagDuplicatedString = True
						
						' Either a clash or a rejected name gives "×". The name is marked "○" only
						' when both checks pass.
						If FlagDuplicatedString = True Or FlagValid = True Then
							.Items(emSelectedIndexArray(i)).SubItems(2).Text = "×"
						Else
							.Items(emSelectedIndexArray(i)).SubItems(2).Text = "○"
						End If
					End If
				Else
					' An unchanged name gets no status mark at all.
					.Items(emSelectedIndexArray(i)).SubItems(2).Text = String.Empty
				End If
			Next i
		End With
	End Sub
End Class
End Namespace
