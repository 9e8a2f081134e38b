' Handles the panorama form's stage-two buttons and menu actions: rotating photos, setting and
' clearing junction points, merging the current pair into a growing panorama, stepping back one
' merge, previewing, saving and resetting. In stage one, a rotation reloads each selected photo
' from the thumbnail folder, rotates it and passes the new bitmap to RenewalThumbNail. In later
' stages it rotates a picture view's bitmap and passes the result to RenewalPicView.
' Stage2SelectedIndexArray holds the two photo indices being joined, and its element 0 becomes -1
' once view one shows a composite; Stage2DoneIndexArray records the indices already merged.
' btnNext2 saves a numbered snapshot after each merge, which btnRetry reloads to step back, and
' cAlbumLayout.m_FlagDraw acts as a busy flag that makes the handlers return early.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Rotates left through Rotate270. In stage one each selected photo is rotated and its
	''' thumbnail renewed. In other stages a view bitmap is rotated, renewed, then
	''' DisposeImageAndRemakehBitmap runs for the view chosen by the same PicViewKind test.
	''' R90Rotate and RotateAnyAngle follow the same steps with a different rotation call and label.
	''' </summary>
	Private Sub L90Rotate()
		Dim w As Integer
		Dim h As Integer
		Dim bmpBuffer As Integer
		Dim hBitmap As Integer
		Dim status As Integer
		Dim strFileName As String
		Dim i As Integer
		
		Me.Cursor = Cursors.WaitCursor
		
		If PresentStage = EnumStage.MM_OneStage Then
			
			SubMakeTempFolderEmpty(PreFolderName)
			' Each entry of SelectedIndexArray indexes emstrFileNameArray, so the source is always
			' the thumbnail-folder copy of that photo.
			For i = 0 To cDrawPicture.GetUbound(SelectedIndexArray, 0)
				
				strFileName = (emstrParentFolderPath & ThumbNailThisShowFolderName & emstrFileNameArray(SelectedIndexArray(i)))
				status = cDrawPicture.DrawPic(strFileName, hBitmap, 0, 0, False, w, h, bmpBuffer, True, False)
				' Only a status of 0 goes on to rotation; any other status skips the photo without
				' a message, leaving it unrotated.
				If status = 0 Then
					If hBitmap <> 0 Then
						Dim lRtn As Integer
						' A nonzero return is a new rotated bitmap. The source handle is freed
						' in both cases and zeroed so it is not freed twice. On zero, nothing is
						' replaced.
						lRtn = cDrawPicture.Rotate270(hBitmap, w, h)
						If lRtn <> 0 Then
							Call cAPIFunctions.DeleteObject(hBitmap)
							hBitmap = 0
							RenewalThumbNail(lRtn, SelectedIndexArray(i), "左90度回転")
						Else
							Call cAPIFunctions.DeleteObject(hBitmap)
							hBitmap = 0
						End If
					End If
				End If
				
			Next 
			
		Else
			' The view is picked from PicViewKind, and SetImage is called with the other view kind
			' before the handle is read.
			If PicViewKind = EnumPicViewKind.MM_One Then
				Call SetImage(EnumPicViewKind.MM_Two)
				hBitmap = PicView1hBitmap
			Else
				Call SetImage(EnumPicViewKind.MM_One)
				hBitmap = PicView2hBitmap
			End If
			
			' A zero handle skips the rotation, but the DisposeImageAndRemakehBitmap step below
			' still runs.
			If hBitmap <> 0 Then
				Dim lRtn As Integer
				lRtn = cDrawPicture.Rotate270(hBitmap, w, h)
				' Unlike the stage-one loop, a zero result here leaves the view's handle as it is,
				' because no DeleteObject is called on it.
				If lRtn <> 0 Then
					Call cAPIFunctions.DeleteObject(hBitmap)
					hBitmap = 0
					RenewalPicView(lRtn, "左90度回転")
				End If
			End If
			
			If PicViewKind = EnumPicViewKind.MM_One Then
				Call DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_Two)
			Else
				Call DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_One)
			End If
			
		End If
		
		Me.Cursor = Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Mirrors L90Rotate, using Rotate90 and the right-rotation label.
	''' </summary>
	Private Sub R90Rotate()
		Dim w As Integer
		Dim h As Integer
		Dim bmpBuffer As Integer
		Dim hBitmap As Integer
		Dim status As Integer
		Dim strFileName As String
		Dim i As Integer
		
		Me.Cursor = Cursors.WaitCursor
		
		If PresentStage = EnumStage.MM_OneStage Then
			
			SubMakeTempFolderEmpty(PreFolderName)
			
			For i = 0 To cDrawPicture.GetUbound(SelectedIndexArray, 0)
				
				strFileName = (emstrParentFolderPath & ThumbNailThisShowFolderName & emstrFileNameArray(SelectedIndexArray(i)))
				status = cDrawPicture.DrawPic(strFileName, hBitmap, 0, 0, False, w, h, bmpBuffer, True, False)
				If status = 0 Then
					If hBitmap <> 0 Then
						Dim lRtn As Integer
						lRtn = cDrawPicture.Rotate90(hBitmap, w, h)
						If lRtn <> 0 Then
							Call cAPIFunctions.DeleteObject(hBitmap)
							hBitmap = 0
							RenewalThumbNail(lRtn, SelectedIndexArray(i), "右90度回転")
						Else
							Call cAPIFunctions.DeleteObject(hBitmap)
							hBitmap = 0
						End If
					End If
				End If
				
			Next 
		Else
			If PicViewKind = EnumPicViewKind.MM_One Then
				Call SetImage(EnumPicViewKind.MM_Two)
				hBitmap = PicView1hBitmap
			Else
				Call SetImage(EnumPicViewKind.MM_One)
				hBitmap = PicView2hBitmap
			End If
			
			If hBitmap <> 0 Then
				Dim lRtn As Integer
				lRtn = cDrawPicture.Rotate90(hBitmap, w, h)
				If lRtn <> 0 Then
					Call cAPIFunctions.DeleteObject(hBitmap)
					hBitmap = 0
					RenewalPicView(lRtn, "右90度回転")
				End If
			End If
			
			If PicViewKind = EnumPicViewKind.MM_One Then
				Call DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_Two)
			Else
				Call DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_One)
			End If
			
		End If
		
		Me.Cursor = Cursors.Default
		
	End Sub
	
	Private Sub RotateAnyAngle()
		frmAngle.ShowDialog(Me)
		' The dialog result is read from cDrawPicture.m_ReturnDialog, not from ShowDialog's return
		' value. On Cancel nothing changes and the cursor is never set to wait.
		If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then Exit Sub
		' Runs pending messages, such as repaints left by the closed dialog, before the wait
		' cursor appears and the long rotation starts.
		Application.DoEvents()
		Me.Cursor = Cursors.WaitCursor
		
		Dim w As Integer
		Dim h As Integer
		Dim bmpBuffer As Integer
		Dim hBitmap As Integer
		Dim status As Integer
		Dim r As Single
		
		' Sign rule: when m_FlagAngleWise is set the entered angle is kept, otherwise it is
		' negated. For example, an entry of 15 without the flag gives r = -15 for
		' RotateAnyAngleEx.
		If cPublicVar.m_FlagAngleWise Then
			r = cPublicVar.m_sngRotateAngle
		Else
			r = -1 * cPublicVar.m_sngRotateAngle
		End If
		
		Me.Cursor = Cursors.WaitCursor
		
		If PresentStage = EnumStage.MM_OneStage Then
			
			SubMakeTempFolderEmpty(PreFolderName)
			
			Dim strFileName As String
			Dim i As Integer
			
			For i = 0 To cDrawPicture.GetUbound(SelectedIndexArray, 0)
				
				strFileName = (emstrParentFolderPath & ThumbNailThisShowFolderName & emstrFileNameArray(SelectedIndexArray(i)))
				status = cDrawPicture.DrawPic(strFileName, hBitmap, 0, 0, False, w, h, bmpBuffer, True, False)
				If status = 0 Then
					If hBitmap <> 0 Then
						Dim lRtn As Integer
						lRtn = cDrawPicture.RotateAnyAngleEx(hBitmap, r, w, h)
						If lRtn <> 0 Then
							Call cAPIFunctions.DeleteObject(hBitmap)
							hBitmap = 0
							RenewalThumbNail(lRtn, SelectedIndexArray(i), "角度を指定して回転")
						Else
							Call cAPIFunctions.DeleteObject(hBitmap)
							hBitmap = 0
						End If
					End If
				End If
				
			Next 
			
		Else
			If PicViewKind = EnumPicViewKind.MM_One Then
				Call SetImage(EnumPicViewKind.MM_Two)
				hBitmap = PicView1hBitmap
			Else
				Call SetImage(EnumPicViewKind.MM_One)
				hBitmap = PicView2hBitmap
			End If
			
			If hBitmap <> 0 Then
				Dim lRtn As Integer
				lRtn = cDrawPicture.RotateAnyAngleEx(hBitmap, r, w, h)
				If lRtn <> 0 Then
					Call cAPIFunctions.DeleteObject(hBitmap)
					hBitmap = 0
					RenewalPicView(lRtn, "角度を指定して回転")
				End If
			End If
			
			If PicViewKind = EnumPicViewKind.MM_One Then
				Call DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_Two)
			Else
				Call DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_One)
			End If
			
		End If
		
		Me.Cursor = Cursors.Default
	End Sub
	
	''' <summary>
	''' Frees the preview bitmap only once and zeroes the field, so a repeat call just repaints
	''' PanoramaPreview.
	''' </summary>
	Private Sub DeletePanoramaPreviewhBitmap()
		If PanoramaPreviewhBitmap <> 0 Then
			Call cAPIFunctions.DeleteObject(PanoramaPreviewhBitmap)
			PanoramaPreviewhBitmap = 0
		End If
		PanoramaPreview.Refresh()
		
	End Sub
	
	''' <summary>
	''' Turns point mode off, empties both views' junction points and deletes the temporary preview
	''' panorama file. It does nothing in stage one. btnNext2 passes False here and frees the
	''' preview bitmap itself later, after the new views are loaded.
	''' </summary>
	Private Sub ResetPanoramaPointMode(Optional ByVal FlagDeletePanoramaPreviewhBitmap As Boolean = True)
		
		If PresentStage = EnumStage.MM_OneStage Then Exit Sub
		
		'マウスポインタの座標でパノラマ写真用の接合点を決定しようとしているテストのため
		emFlagSetPanoramaPointMode = False
		Erase OrgPicView1PointF
		PicView1.Cursor = Cursors.Default
		PicView1.Refresh()
		
		Erase OrgPicView2PointF
		PicView2.Cursor = Cursors.Default
		PicView2.Refresh()
		
		If FlagDeletePanoramaPreviewhBitmap Then
			Call DeletePanoramaPreviewhBitmap()
		End If
		
		Dim strFileName As String
		strFileName = emstrParentFolderPath & ThisShowFolderName & TempPanoramaThisShowFileName
		' Deletion errors are swallowed, so a file that cannot be removed is left behind and the
		' reset still finishes.
		If My.Computer.FileSystem.FileExists(strFileName) Then
			Try
				FileIO.FileSystem.DeleteFile(strFileName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
					Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
			Catch
			End Try
		End If
		
	End Sub
	
	''' <summary>
	''' Starts junction-point entry with both point arrays emptied. It is ignored while busy or
	''' while edge trimming is active.
	''' </summary>
	Private Sub btnSetPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetPoint.Click
		
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		If emFlagEdgeTrimMode Then Exit Sub
		
		emFlagSetPanoramaPointMode = True
		Erase OrgPicView1PointF
		Erase OrgPicView2PointF
	End Sub
	
	''' <summary>
	''' Removes the first match by shifting later entries left, then shrinking. Example: {0,1,2}
	''' without 1 becomes {0,2,2} after the shift, then {0,2} after the resize.
	''' </summary>
	Private Sub RemoveIndexFromStage2DoneIndexArray(ByVal Index As Integer)
		Dim i, j As Integer
		For i = 0 To cDrawPicture.GetUbound(Stage2DoneIndexArray, 0)
			If Index = Stage2DoneIndexArray(i) Then
				For j = i To cDrawPicture.GetUbound(Stage2DoneIndexArray, 0) - 1
					Stage2DoneIndexArray(j) = Stage2DoneIndexArray(j + 1)
				Next 
				' The array is shrunk only if at least two entries would remain. Otherwise it is
				' erased, so removing 1 from {0,1} leaves no array at all.
				If cDrawPicture.GetUbound(Stage2DoneIndexArray, 0) - 1 >= 1 Then
					ReDim Preserve Stage2DoneIndexArray(cDrawPicture.GetUbound(Stage2DoneIndexArray, 0) - 1)
				Else
					Erase Stage2DoneIndexArray
				End If
				Exit Sub
			End If
		Next 
	End Sub
	
	''' <summary>
	''' Deletes the current composite file. A missing file or a failed delete is ignored.
	''' </summary>
	Private Sub DeletePanoramaThisShowFileName()
		
		Dim strFileName As String = (emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName)
		If My.Computer.FileSystem.FileExists(strFileName) Then
			Try
				FileIO.FileSystem.DeleteFile(strFileName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
					Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
			Catch
			End Try
		End If
		
	End Sub
	
	''' <summary>
	''' Steps back one stage-two merge, choosing the case by the second selected index: 1 returns to
	''' stage one, 2 returns to the first pair, and a higher index reloads the previous snapshot.
	''' </summary>
	Private Sub btnRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetry.Click
		
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		Dim intPreviousViewNameStartnum As Integer = GetPicView2strFileNameIndex()
		
		Me.Cursor = Cursors.WaitCursor
		' Marks the form busy and disables the menu and btnNext2. Each exit path below clears the
		' flag and re-enables the menu, but btnNext2 is left disabled.
		cAlbumLayout.m_FlagDraw = True
		StatusStrip1.Refresh()
		MenuStrip1.Enabled = False
		btnNext2.Enabled = False
		
		Call ResetPanoramaPointMode()
		
		Dim strFileName As String
		Dim strSrc As String
		Dim strDst As String
		
		MakeTempFolderEmpty(False)
		
		' The first pair was never merged, so all of stage two is discarded: the stage returns to
		' one, selections and the done list are erased, and the thumbnails are shown again and all
		' selected.
		If Stage2SelectedIndexArray(1) = 1 Then
			btnNavi.Visible = True
			btnNavi.Refresh()
			PicViewKind = EnumPicViewKind.MM_None
			Me.Refresh()
			Call DeletePanoramaThisShowFileName()
			
			PresentStage = EnumStage.MM_OneStage
			Erase SelectedIndexArray
			FlagThumbNailSelected = False
			Call ImageCorrectionEnabledChange()
			Erase Stage2DoneIndexArray
			Call ControlSetting(True)
			Call ThumbNailShow()
			Call AllSelect()
		Else
			' Returns to the pair (0,1). It removes index 1 from the done list and copies photo
			' 2's thumbnail-folder version over its show-folder file, then reloads photos 0 and 1
			' into the two views.
			If Stage2SelectedIndexArray(1) = 2 Then
				Call ShowStatusBar()
				Stage2SelectedIndexArray(0) = 0
				Stage2SelectedIndexArray(1) = 1
				Call DeletePanoramaThisShowFileName()
				Call RemoveIndexFromStage2DoneIndexArray(Stage2SelectedIndexArray(1))
				strSrc = emstrParentFolderPath & ThumbNailThisShowFolderName & emstrFileNameArray(2)
				strDst = emstrParentFolderPath & ThisShowFolderName & emstrFileNameArray(2)
				
				Try
					My.Computer.FileSystem.CopyFile(strSrc, strDst, True)
				Catch
				End Try
				Call SetStage2PicViewLabel()
				strFileName = emstrParentFolderPath & ThisShowFolderName & emstrFileNameArray(0)
				PicView1strFileName = emstrFileNameArray(0)
				
				Call ReadFile(strFileName, EnumPicViewKind.MM_One)
				
				strFileName = emstrParentFolderPath & ThisShowFolderName & emstrFileNameArray(1)
				PicView2strFileName = emstrFileNameArray(1)
				
				Call ReadFile(strFileName, EnumPicViewKind.MM_Two)
				Call SetTrimEmpty()
				Call ResetEdgeTrim()
				emFlagSetPanoramaPointMode = True
				Call ShowStatusBar()
				Call ExchangeGroupBox()
			Else
				Call ShowStatusBar()
				' Example with second index 3 and done list {0,1,2}: photo 3 is recopied, the
				' index drops to 2, removing 2 leaves {0,1}, and the source becomes
				' PanoramaBeforeFileName & "1.jpg". That is the snapshot btnNext2 wrote after
				' merging photos 0 and 1.
				strSrc = emstrParentFolderPath & ThumbNailThisShowFolderName & emstrFileNameArray(Stage2SelectedIndexArray(1))
				strDst = emstrParentFolderPath & ThisShowFolderName & emstrFileNameArray(Stage2SelectedIndexArray(1))
				Try
					My.Computer.FileSystem.CopyFile(strSrc, strDst, True)
				Catch
				End Try
				Stage2SelectedIndexArray(1) = (Stage2SelectedIndexArray(1) - 1)
				
				Call RemoveIndexFromStage2DoneIndexArray(Stage2SelectedIndexArray(1))
				PicPanel.Refresh()
				Call SetStage2PicViewLabel()
				
				' Must follow RemoveIndexFromStage2DoneIndexArray, because it reads the done list
				' at position index minus one after the removal.
				strSrc = emstrParentFolderPath & ThisShowFolderName & PanoramaBeforeFileName & CStr(Stage2DoneIndexArray(Stage2SelectedIndexArray(1) - 1)) & ".jpg"
				
				Call DeletePanoramaThisShowFileName()
				
				strDst = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
				
				' Without a snapshot the handler returns with the views unchanged. A copy failure
				' shows the exception message and returns the same way.
				If My.Computer.FileSystem.FileExists(strSrc) Then
					Try
						My.Computer.FileSystem.CopyFile(strSrc, strDst)
					Catch ex As Exception
						Cursor = Cursors.Default
						cAlbumLayout.m_FlagDraw = False
						Me.MenuStrip1.Enabled = True
						MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						Exit Sub
					End Try
				Else
					cAlbumLayout.m_FlagDraw = False
					Cursor = Cursors.Default
					Me.MenuStrip1.Enabled = True
					Exit Sub
				End If
				
				strFileName = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
				PicView1strFileName = strFileName
				Call ReadFile(strFileName, EnumPicViewKind.MM_One)
				' View two is loaded only when the decremented index is still inside the file
				' list.
				If Stage2SelectedIndexArray(1) >= 0 And Stage2SelectedIndexArray(1) <= cDrawPicture.GetUbound(emstrFileNameArray, 0) Then
					
					strFileName = emstrParentFolderPath & ThisShowFolderName & emstrFileNameArray(Stage2SelectedIndexArray(1))
					
					PicView2strFileName = emstrFileNameArray(Stage2SelectedIndexArray(1))
					Call ReadFile(strFileName, EnumPicViewKind.MM_Two)
				End If
				Call SetTrimEmpty()
				Call ResetEdgeTrim()
				emFlagSetPanoramaPointMode = True
				Call ShowStatusBar()
				Call ExchangeGroupBox()
			End If
		End If
		cAlbumLayout.m_FlagDraw = False
		
		Me.MenuStrip1.Enabled = True
		Me.Cursor = Cursors.Default
	End Sub
	
	''' <summary>
	''' When the done list has entries, lblFirst shows the GetStringNum text of every merged index
	''' joined together on gray. Otherwise it shows the first selected index in the configured
	''' color. lblSecond always shows the second selected index.
	''' </summary>
	Private Sub SetStage2PicViewLabel()
		Dim sngStrFile As String = String.Empty
		If cDrawPicture.GetUbound(Stage2DoneIndexArray, 0) >= 0 Then
			Dim i As Int32
			For i = 0 To cDrawPicture.GetUbound(Stage2DoneIndexArray, 0)
				sngStrFile &= GetStringNum(Stage2DoneIndexArray(i))
			Next
			lblFirst.BackColor = Color.Gray
			lblFirst.ForeColor = Color.White
			lblFirst.Text = sngStrFile
		Else
			lblFirst.Text = GetStringNum(Stage2SelectedIndexArray(0))
			lblFirst.BackColor = cAlbum2.ToColor(LabelStage2SelectedIndexColor)
			lblFirst.ForeColor = Color.Black
		End If
		lblSecond.Text = GetStringNum(Stage2SelectedIndexArray(1))
	End Sub
	
	Private Sub btnNext2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext2.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		Dim strSrc As String
		Dim strDst As String
		Dim strFileName As String
		' Blocks a merge once the second index reaches 2. The message says this free edition joins
		' at most two photos.
		If 2 <= Stage2SelectedIndexArray(1) Then
			Dim Message As String
			Message = "フリー版では写真合成は2枚までとなります。ご了承下さい。なお製品版(有料)では6枚まで可能です。"
			MessageBox.Show(Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End If
		
		
		cAlbumLayout.m_FlagDraw = True
		
		Me.MenuStrip1.Enabled = False
		
		'パノラマ写真作成
		strFileName = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
		' Writes the real-size composite of both views to PanoramaThisShowFileName. On False only
		' the busy state is cleared, so the indices and files stay as they were.
		If MakePanorama(EnumPanoramaSize.MM_RealSize, 0, strFileName, False) = False Then
			cAlbumLayout.m_FlagDraw = False
			Me.MenuStrip1.Enabled = True
			Exit Sub
		End If
		
		strSrc = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
		' The snapshot is named by the second index. For example, merging photos 0 and 1 writes
		' PanoramaBeforeFileName & "1.jpg", which btnRetry reloads to undo a later merge.
		strDst = emstrParentFolderPath & ThisShowFolderName & (PanoramaBeforeFileName & CStr(Stage2SelectedIndexArray(1)) & ".jpg")
		Try
			My.Computer.FileSystem.CopyFile(strSrc, strDst, True)
		Catch
		End Try
		
		Call ResetPanoramaPointMode(False)
		
		' First merge: the done list becomes {0, second index} and element 0 is set to -1 to mark
		' view one as a composite. The second index moves to 2 only if a third photo exists.
		If Stage2SelectedIndexArray(0) = 0 Then
			ReDim Preserve Stage2DoneIndexArray(1)
			Stage2DoneIndexArray(0) = Stage2SelectedIndexArray(0)
			Stage2DoneIndexArray(1) = Stage2SelectedIndexArray(1)
			
			Stage2SelectedIndexArray(0) = -1
			If 2 <= cDrawPicture.GetUbound(emstrFileNameArray, 0) Then
				Stage2SelectedIndexArray(1) = 2
			End If
		Else
			' Later merges append the second index and advance it only while another photo
			' remains. At the last photo it stays, so view two reloads that same photo.
			ReDim Preserve Stage2DoneIndexArray(cDrawPicture.GetUbound(Stage2DoneIndexArray, 0) + 1)
			Stage2DoneIndexArray(cDrawPicture.GetUbound(Stage2DoneIndexArray, 0)) = Stage2SelectedIndexArray(1)
			If Stage2SelectedIndexArray(1) + 1 <= cDrawPicture.GetUbound(emstrFileNameArray, 0) Then
				Stage2SelectedIndexArray(1) = (Stage2SelectedIndexArray(1) + 1)
			End If
		End If
		
		PicPanel.Refresh()
		Call SetStage2PicViewLabel()
		
		strFileName = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
		' Here only the file name is stored, while btnRetry stores the full path in the same
		' field.
		PicView1strFileName = PanoramaThisShowFileName
		Call ReadFile(strFileName, EnumPicViewKind.MM_One)
		
		strFileName = emstrParentFolderPath & ThisShowFolderName & emstrFileNameArray(Stage2SelectedIndexArray(1))
		PicView2strFileName = emstrFileNameArray(Stage2SelectedIndexArray(1))
		Call ReadFile(strFileName, EnumPicViewKind.MM_Two)
		
		'元ファイルのバックアップ
        If CreateFolder(OrgFolderName) Then
            ' At this point strSrc still holds the composite's path and strFileName the next
            ' photo's path, so both are backed up into OrgFolderName. Copy errors are ignored.
            Try
                strDst = emstrParentFolderPath & OrgFolderName & PanoramaThisShowFileName
                My.Computer.FileSystem.CopyFile(strSrc, strDst, True)

                strDst = emstrParentFolderPath & OrgFolderName & emstrFileNameArray(Stage2SelectedIndexArray(1))
                My.Computer.FileSystem.CopyFile(strFileName, strDst, True)
            Catch
            End Try
        End If
		
		CType(sender, Button).Enabled = False
		' The tool strip is enabled only while some picture view is active.
		If PicViewKind = EnumPicViewKind.MM_None Then
			ToolStrip1.Enabled = False
		Else
			ToolStrip1.Enabled = True
		End If
		Call DeletePanoramaPreviewhBitmap()
		Call ExchangeGroupBox()
		
		Call SetTrimEmpty()
		Call ResetEdgeTrim()
		' The new pair starts with empty trim and points, point mode on, and both paint flags
		' cleared.
		emFlagSetPanoramaPointMode = True
		cAlbumLayout.m_FlagDraw = False
		FlagPicView1Paint = False
		FlagPicView2Paint = False
		Call ShowStatusBar()
		
		Me.MenuStrip1.Enabled = True
		Me.Cursor = Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Shows the preview group while a preview bitmap exists, and the instruction group otherwise.
	''' </summary>
	Private Sub ExchangeGroupBox()
		If PanoramaPreviewhBitmap <> 0 Then
			GroupBoxInstruction.Visible = False
			GroupBoxPreview.Visible = True
			GroupBoxPreview.Refresh()
		Else
			GroupBoxPreview.Visible = False
			GroupBoxInstruction.Visible = True
			GroupBoxInstruction.Refresh()
		End If
	End Sub
	
	''' <summary>
	''' Clears the points and the preview. Only while element 0 is 0 (first pair) is the composite
	''' file deleted. Once element 0 is -1, view one was loaded from that file, so it is kept.
	''' </summary>
	Private Sub btnPointClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPointClear.Click
		
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		Call DeletePanoramaPreviewhBitmap()
		Call ExchangeGroupBox()
		If Stage2SelectedIndexArray(0) = 0 Then
			Dim strFileName As String
			strFileName = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
			If My.Computer.FileSystem.FileExists(strFileName) Then
				Try
					FileIO.FileSystem.DeleteFile(strFileName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
						Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
				Catch
				End Try
			End If
		End If
		btnNext2.Enabled = False
		Call SetTrimEmpty()
		Call ResetEdgeTrim()
		emFlagSetPanoramaPointMode = True
		
		Erase OrgPicView1PointF
		PicView1.Refresh()
		Erase OrgPicView2PointF
		PicView2.Refresh()
		Call ShowStatusBar()
		
	End Sub
	
	Private Sub btnInstruction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstruction.Click
		
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		' The button's caption decides its role: "操作説明" (operation instructions) opens help, and
		' any other caption builds a preview.
		If Trim(CType(sender, Button).Text) = "操作説明" Then
			frmPanoramaHelp.ShowDialog()
		Else
			' Each view's point array needs an upper bound of at least 1, that is two entries in a
			' zero-based array. Otherwise the user is asked to set junction points.
			If cDrawPicture.GetUbound(OrgPicView1PointF, 0) < 1 Or cDrawPicture.GetUbound(OrgPicView2PointF, 0) < 1 Then
				MessageBox.Show("接合点を指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
				Exit Sub
			End If
			
			Call PrepareBeforePanoramaSaveOrPreview()
			Dim strFileName As String = emstrParentFolderPath & ThisShowFolderName & TempPanoramaThisShowFileName
			' The preview goes to the temporary panorama file. SetAfterPanoramaSaveOrPreview runs
			' whether or not MakePanorama succeeds, pairing with the preparation call.
			If MakePanorama(EnumPanoramaSize.MM_RealSize, 0, strFileName, True) = False Then
			Else
				Call Application.DoEvents()
				PanoramaPreviewstrFilePath = strFileName
				frmPanoramaPreview.ShowDialog()
			End If
			
			Call SetAfterPanoramaSaveOrPreview()
		End If
	End Sub
	
	Private Sub PanoramaPreview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanoramaPreview.Paint
		
		' Painting is skipped until the form has been shown.
		If FlagFormShown = False Then Exit Sub
		
		Call DoPanoramaPreview(e.Graphics)
	End Sub
	
	''' <summary>
	''' Same steps as the preview path, but it opens the save dialog on the temporary panorama file.
	''' </summary>
	Private Sub btnPanoramaSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPanoramaSave.Click
		
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		If cDrawPicture.GetUbound(OrgPicView1PointF, 0) < 1 Or cDrawPicture.GetUbound(OrgPicView2PointF, 0) < 1 Then
			MessageBox.Show("接合点を指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End If
		
		Call PrepareBeforePanoramaSaveOrPreview()
		
		Dim strFileName As String
		strFileName = emstrParentFolderPath & ThisShowFolderName & TempPanoramaThisShowFileName
		If MakePanorama(EnumPanoramaSize.MM_RealSize, 0, strFileName, True) = False Then
		Else
			Call Application.DoEvents()
			PanoramaPreviewstrFilePath = strFileName
			frmPanoramaSave.ShowDialog()
			
		End If
		
		Call SetAfterPanoramaSaveOrPreview()
		
	End Sub
	
	Private Sub mnuTrimUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimUndo.Click
		Call Application.DoEvents()
		Call SetTrimEmpty()
	End Sub
	
	Private Sub mnuVertex2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVertex2.Click
		

        Call Application.DoEvents()
		
		' Toggles polygon editing between moving all points and moving one point, then repaints
		' the active view.
		If mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
			mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveOnePoint
		Else
			mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
		End If
		
		If PicViewKind = frmMakePanorama.EnumPicViewKind.MM_One Then
			PicView1.Refresh()
		Else
			PicView2.Refresh()
		End If
	End Sub
	
	''' <summary>
	''' Does the same as mnuTrimUndo_Click: clears the trim selection.
	''' </summary>
	Private Sub 選択範囲枠非表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択範囲枠非表示ToolStripMenuItem.Click
		Call Application.DoEvents()
		Call SetTrimEmpty()
	End Sub
	
	Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        ' With no photos loaded the handler returns without asking for confirmation.
        If cDrawPicture.GetUbound(emstrFileNameArray, 0) = -1 Then Exit Sub

		Dim MsgBoxResult As DialogResult
		
		MsgBoxResult = MessageBox.Show("写真をすべて削除します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
		If MsgBoxResult = DialogResult.No Then Exit Sub
		
		Call NewlyReset()
	End Sub
	
	''' <summary>
	''' Holds the busy flag while ResetPanorama runs, so other handlers return instead of running in
	''' between.
	''' </summary>
	Private Sub NewlyReset()
		cAlbumLayout.m_FlagDraw = True
		Me.Cursor = Cursors.WaitCursor
		Call ResetPanorama()
		Me.Cursor = Cursors.Default
		cAlbumLayout.m_FlagDraw = False
	End Sub
	
	Private Sub 新規作成ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新規作成ToolStripMenuItem.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		Dim MsgBoxResult As DialogResult
		MsgBoxResult = MessageBox.Show("パノラマ写真を新規作成します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
		If MsgBoxResult = DialogResult.No Then Exit Sub
		Call Application.DoEvents()
		Call NewlyReset()
	End Sub
	
	Private Sub 合成写真を保存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 合成写真を保存ToolStripMenuItem.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		Call Application.DoEvents()
		' Menu items forward to toolbar buttons through PerformClick so each action's logic lives
		' in one handler. The busy check is repeated here before forwarding.
		btnPanoramaSave.PerformClick()
	End Sub
	
	Private Sub 本画面を閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 本画面を閉じるToolStripMenuItem.Click
		Call Application.DoEvents()
		Me.Close()
	End Sub
	
	''' <summary>
	''' Forwards to the left-rotation toolbar button unless the form is busy.
	''' </summary>
	Private Sub 左90回転ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左90回転ToolStripMenuItem.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		Call Application.DoEvents()
		左90度ToolStripButton1.PerformClick()
	End Sub
	
	Private Sub 右90回転ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 右90回転ToolStripMenuItem.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		Call Application.DoEvents()
		右90度ToolStripButton1.PerformClick()
	End Sub
	
	Private Sub 回転角入力ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 回転角入力ToolStripMenuItem.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		Call Application.DoEvents()
		回転角入力ToolStripButton1.PerformClick()
	End Sub
	
	''' <summary>
	''' Forwards to the delete toolbar button unless the form is busy.
	''' </summary>
	Private Sub 写真を削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 写真を削除ToolStripMenuItem.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		Call Application.DoEvents()
		削除ToolStripButton1.PerformClick()
	End Sub

End Class
End Namespace
