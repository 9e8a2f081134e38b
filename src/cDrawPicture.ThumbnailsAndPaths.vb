' Builds album thumbnail bitmaps through GDI, writes a small JPEG that can be embedded as an Exif
' thumbnail when a photo is copied, deletes folders through the shell, turns real folder paths
' into shell display paths, and keeps most-recent lists of folders and albums. The thumbnail
' routines share one pattern: take a DC from the thumbnail panel, select the source bitmap into a
' memory DC, fill a 24-bit DIB section with a background colour, stretch the picture into it in
' halftone mode, then restore the selected objects before deleting DCs and releasing the panel DC.
' Finished DIB handles are stored in AlbumThumbBitmap arrays, and a slot's previous handle is
' deleted before a new one is stored. DummyFileCopy uses GetExifThumbnailJPGFile and the Exif
' helpers, with a plain copy as the fallback. The recent-list routines shift shared arrays and
' then refresh the address combo through SetComboAddress.
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cAlbum1

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    ''' <summary>
    ''' Builds thumbnails for NKosu consecutive album slots starting at Nstart. Slot Counter takes
    ''' its file name from strMyFile(PicNumStorage(Counter - Nstart + 1) + 1), so PicNumStorage is
    ''' read from index 1 while the album array is written from Nstart. With Nstart 5 and NKosu 3,
    ''' slots 5, 6 and 7 use PicNumStorage(1) to (3). A file that DrawPic cannot decode, or that
    ''' yields no bitmap, gets a file icon instead.
    ''' </summary>
    Public Sub MakeAlbumThumbNailFromOtherApp(ByVal Nstart As Integer, ByVal NKosu As Integer)
        Dim hdc As Integer
        Dim hdcMemory As Integer
        Dim hBitmapMem As Integer
        Dim hBitmapStore As Integer
        Dim bmp As BitmapEx
        Dim SrcWidth As Integer
        Dim SrcHeight As Integer
        Dim bmpInfo As New BITMAPINFO
        Dim Brush As Integer
        Dim tmpDisp As Integer
        Dim hNewBitmap As Integer
        Dim hDCbackGround As Integer
        Dim FlagProgressBar As Boolean
        ' The panel Graphics supplies the reference DC for every DIB and memory DC. It is released
        ' and disposed on each exit path: the abort branch, the normal end and the Catch.
        Dim g As System.Drawing.Graphics = Thumbnail.PicPanel.CreateGraphics

        Dim Result As Integer
        Dim OldBitmapMem As Integer
        Dim rect As RECTEx
        Dim pt As Integer
        Dim OldBrush As Integer
        Dim tmpStr As String

        Dim TmpWidth As Integer
        Dim TmpHeight As Integer
        Dim DestWidth As Integer
        Dim DestHeight As Integer
        Dim x As Integer
        Dim y As Integer
        Dim ret As Integer
        Dim StretchBltMode As Integer
        Dim Counter As Integer

        ' Halftone gives smoother reductions. Each SetStretchBltMode call below is followed by a
        ' brush-origin reset, which this mode needs.
        StretchBltMode = STRETCH_HALFTONE ' or STRETCH_ANDSCANS

        Try

            ' Any positive count shows the progress dialog. With a zero or negative count the loop
            ' body never runs, and only the DC is taken and released.
            If NKosu >= 1 Then
                FlagProgressBar = True
            Else
                FlagProgressBar = False

            End If

            ' m_FlagBreak is shared state. It is cleared here and polled after each item, and UI
            ' events processed by DoEvents can set it to stop the run.
            m_FlagBreak = False
            If FlagProgressBar Then
                m_ProgressBarFrom = ProgressBarFrom.MM_MakeAlbumThumbnail
                With frmProgressBar
                    frmProgressBar.Show(m_AlbumForm)
                    .Refresh()
                    .ProgressBar1.Maximum = NKosu
                    .ProgressBar1.Value = 0
                    .Label1.Text = CStr(1) & "/" & NKosu.ToString
                    .lblPercent.Text = "(0%)"
                    .btnAbort.Visible = False
                End With
            End If

            ' One header serves every thumbnail in the loop: 24 bits per pixel, uncompressed,
            ' sized ThumbNailWidth by ThumbNailHeight. The positive height makes each DIB
            ' bottom-up.
            bmpInfo.Initialize()
            bmpInfo.bmiHeader.biSize = System.Runtime.InteropServices.Marshal.SizeOf(bmpInfo.bmiHeader)
            bmpInfo.bmiHeader.biBitCount = 24
            bmpInfo.bmiHeader.biHeight = ThumbNailHeight
            bmpInfo.bmiHeader.biWidth = ThumbNailWidth
            bmpInfo.bmiHeader.biPlanes = 1
            bmpInfo.bmiHeader.biCompression = 0

            hdc = g.GetHdc().ToInt32
            SetTextColor(hdc, FromColor(Color.Black))
            ' Mode 1 makes text drawn on this DC transparent-backed. These DC settings are applied
            ' once, before the loop.
            SetBkMode(hdc, 1)
            SetMapMode(hdc, MM_TEXT)
            For Counter = Nstart To Nstart + NKosu - 1
                ' An empty name skips all drawing. The slot keeps any old bitmap, but its file
                ' name is still updated after the If.
                tmpStr = strMyFile(PicNumStorage(Counter - Nstart + 1) + 1)
                If tmpStr <> String.Empty Then

                    ' DrawPic is given mstrPath plus the name and returns 0 on success, with the
                    ' decoded bitmap in hNewBitmap. This routine deletes that bitmap once it has
                    ' been copied.
                    Result = DrawPic(mstrPath & tmpStr, hNewBitmap, ThumbNailWidth, ThumbNailHeight, True, TmpWidth, TmpHeight, tmpDisp, False, False)
                    If Result = 0 Then

                        If hNewBitmap <> 0 Then

                            ' The decoded bitmap goes into a memory DC as the StretchBlt source.
                            ' The original selection is kept in hBitmapStore so it can be put back
                            ' before DeleteDC.
                            hdcMemory = CreateCompatibleDC(hdc)
                            hBitmapStore = SelectObject(hdcMemory, hNewBitmap)

                            ' The source size is read from the bitmap object rather than from
                            ' DrawPic's outputs, so the stretch copies the whole decoded image.
                            GetBitmapObject(hNewBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx)), bmp)
                            SrcWidth = bmp.bmWidth
                            SrcHeight = bmp.bmHeight

                            ' PicRect fills x, y, DestWidth and DestHeight by reference from the
                            ' source and thumbnail sizes. The stretch draws into that rectangle,
                            ' and any part it does not cover stays grey.
                            Thumbnail.PicRect(x, DestWidth, y, DestHeight, SrcWidth, SrcHeight, ThumbNailHeight, ThumbNailWidth)

                            hBitmapMem = CreateDIBSection(hdc, bmpInfo, DIB_RGB_COLORS, 0, 0, 0)
                            If hBitmapMem <> 0 Then
                                hDCbackGround = CreateCompatibleDC(hdc)

                                OldBitmapMem = SelectObject(hDCbackGround, hBitmapMem)

                                Call SetRect(rect, 0, 0, ThumbNailWidth, ThumbNailHeight)
                                ' Each component &HE0 is 224, giving a light grey background that
                                ' shows around the picture.
                                Brush = CreateSolidBrush(RGB(&HE0, &HE0, &HE0))
                                OldBrush = SelectObject(hDCbackGround, Brush)
                                Call FillRect(hDCbackGround, rect, Brush)
                                SelectObject(hDCbackGround, OldBrush)
                                DeleteObject(Brush)
                                Call SetStretchBltMode(hDCbackGround, StretchBltMode)
                                ' Resetting the brush origin after choosing halftone keeps the
                                ' halftone pattern aligned. pt receives the previous origin and is
                                ' not read.
                                Call SetBrushOrgEx(hDCbackGround, 0, 0, pt)
                                ret = StretchBlt(hDCbackGround, x, y, DestWidth, DestHeight, hdcMemory, 0, 0, SrcWidth, SrcHeight, SRCCOPY)

                                ' The DIB is deselected before DeleteDC so its handle can be
                                ' stored in the slot.
                                SelectObject(hDCbackGround, OldBitmapMem)
                                DeleteDC(hDCbackGround)
                                ' The slot owns one GDI bitmap at a time, so the previous handle
                                ' is deleted before the new one is stored. If CreateDIBSection
                                ' failed, this is skipped and the old thumbnail stays.
                                If m_AlbumThumbBitmap(Counter).hBitmap <> 0 Then
                                    DeleteObject(m_AlbumThumbBitmap(Counter).hBitmap)
                                    m_AlbumThumbBitmap(Counter).hBitmap = 0
                                End If
                                m_AlbumThumbBitmap(Counter).hBitmap = hBitmapMem
                            End If

                            ' The memory DC's original bitmap is restored before the DC is
                            ' deleted. The decoded bitmap is then deleted, since nothing else
                            ' holds it.
                            SelectObject(hdcMemory, hBitmapStore)
                            DeleteDC(hdcMemory)
                            DeleteObject(hNewBitmap)
                        Else
                            ' DrawPic succeeded but produced no bitmap, so a file icon is drawn
                            ' into a blank DIB instead. The icon path uses
                            ' m_AlbumTempDataFolderPath, not mstrPath.
                            hBitmapMem = CreateDIBSection(hdc, bmpInfo, DIB_RGB_COLORS, 0, 0, 0)
                            If hBitmapMem <> 0 Then
                                Thumbnail.DrawFileIcon(m_AlbumTempDataFolderPath & tmpStr, hBitmapMem, hdc)
                                If m_AlbumThumbBitmap(Counter).hBitmap <> 0 Then
                                    DeleteObject(m_AlbumThumbBitmap(Counter).hBitmap)
                                    m_AlbumThumbBitmap(Counter).hBitmap = 0
                                End If
                                m_AlbumThumbBitmap(Counter).hBitmap = hBitmapMem
                            End If

                        End If
                    Else
                        ' DrawPic failed, so the same icon fallback as above is used.
                        hBitmapMem = CreateDIBSection(hdc, bmpInfo, DIB_RGB_COLORS, 0, 0, 0)
                        If hBitmapMem <> 0 Then
                            Thumbnail.DrawFileIcon(m_AlbumTempDataFolderPath & tmpStr, hBitmapMem, hdc)
                            If m_AlbumThumbBitmap(Counter).hBitmap <> 0 Then
                                DeleteObject(m_AlbumThumbBitmap(Counter).hBitmap)
                                m_AlbumThumbBitmap(Counter).hBitmap = 0
                            End If
                            m_AlbumThumbBitmap(Counter).hBitmap = hBitmapMem
                        End If

                    End If
                End If

                ' This runs for every slot, including those with an empty name, so the slot's file
                ' name always follows PicArray(Counter).
                m_AlbumThumbBitmap(Counter).strFileName = PicArray(Counter)
                ' DoEvents keeps the progress dialog painting and lets a stop request reach
                ' m_FlagBreak between items.
                Application.DoEvents()
                If FlagProgressBar = True Then
                    With frmProgressBar
                        .ProgressBar1.Value = .ProgressBar1.Value + 1
                        .Label1.Text = (Counter - Nstart + 1).ToString & "/" & NKosu.ToString
                        ' The percentage is rounded by CInt, so item 2 of 3 shows 2/3 and (67%).
                        .lblPercent.Text = "(" & CInt((Counter - Nstart + 1) / NKosu * 100).ToString & "%)"

                        ' On a stop, slots after Counter keep their old bitmaps and names. The DC
                        ' is released and the dialog closed here because Exit Sub skips the
                        ' cleanup after the loop.
                        If m_FlagBreak = True Then
                            g.ReleaseHdc(hdc)
                            g.Dispose()
                            .btnAbort.Visible = True
                            .Hide()
                            .Close()
                            Exit Sub
                        End If
                    End With
                End If

            Next Counter
            ' At the normal end the DC is released and the Graphics disposed. The dialog is closed
            ' only if it is shown, since a zero count never opened it.
            If hdc <> 0 Then
                g.ReleaseHdc(hdc)
                hdc = 0
            End If
            g.Dispose()
            If IsFormShown("frmProgressBar") Then
                frmProgressBar.btnAbort.Visible = True
                frmProgressBar.Hide()
                frmProgressBar.Close()
            End If
        Catch ex As Exception
            ' Any exception ends the whole run without a report. Slots already done keep their new
            ' thumbnails, and the rest keep their old ones.
            If hdc <> 0 Then
                g.ReleaseHdc(hdc)
            End If
            g.Dispose()
            If IsFormShown("frmProgressBar") Then
                frmProgressBar.btnAbort.Visible = True
                frmProgressBar.Hide()
                frmProgressBar.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds a single thumbnail slot from a bitmap the caller already has. The target is the
    ''' live m_AlbumThumbBitmap when tmpTabIndex is the current album tab, and otherwise the stored
    ''' array for that tab. Because arrays are reference types, writing through tmpAry updates that
    ''' array. hBitmap is only selected and read here and is not deleted, so the caller keeps
    ''' ownership.
    ''' </summary>
    Public Sub MakeAlbumThumbNailOnlyOnePic(ByVal tmpTabIndex As Integer, ByVal hBitmap As Integer, ByVal PicNum As Integer)
        Dim hdc As Integer
        Dim hdcMemory As Integer
        Dim hBitmapMem As Integer
        Dim hBitmapStore As Integer
        Dim bmp As BitmapEx
        Dim SrcWidth As Integer
        Dim SrcHeight As Integer
        Dim bmpInfo As New BITMAPINFO
        Dim Brush As Integer
        Dim g As System.Drawing.Graphics = Thumbnail.PicPanel.CreateGraphics

        Dim OldBitmapMem As Integer
        Dim rect As RECTEx
        Dim pt As Integer
        Dim OldBrush As Integer
        Dim Ret As Integer
        Dim StretchBltMode As Integer
        Dim DestWidth As Integer
        Dim DestHeight As Integer
        Dim x As Integer
        Dim y As Integer

        StretchBltMode = STRETCH_HALFTONE ' or STRETCH_ANDSCANS

        Try
            Dim tmpAry As AlbumThumbBitmap()
            If tmpTabIndex = cAlbumMultiShow.m_AlbumTabIndex Then
                tmpAry = m_AlbumThumbBitmap
            Else
                tmpAry = cAlbumMultiShow.tempAlbumThumbBitmap(cAlbumMultiShow.GetAlbumIndex(tmpTabIndex))
            End If
            ' An index past the upper bound leaves everything unchanged. Only the Graphics needs
            ' disposing, since no DC has been taken yet.
            If PicNum > GetUbound(tmpAry, 0) Then
                g.Dispose()
                Exit Sub
            End If
            ' The old handle is deleted before the new DIB is made. If CreateDIBSection then
            ' fails, the slot ends with 0 and only its file name is updated.
            If tmpAry(PicNum).hBitmap <> 0 Then
                DeleteObject(tmpAry(PicNum).hBitmap)
                tmpAry(PicNum).hBitmap = 0
            End If
            bmpInfo.Initialize()
            bmpInfo.bmiHeader.biSize = System.Runtime.InteropServices.Marshal.SizeOf(bmpInfo.bmiHeader)
            bmpInfo.bmiHeader.biBitCount = 24
            bmpInfo.bmiHeader.biHeight = ThumbNailHeight
            bmpInfo.bmiHeader.biWidth = ThumbNailWidth
            bmpInfo.bmiHeader.biPlanes = 1
            bmpInfo.bmiHeader.biCompression = 0
            hdc = g.GetHdc().ToInt32
            hdcMemory = CreateCompatibleDC(hdc)

            hBitmapStore = SelectObject(hdcMemory, hBitmap)

            GetBitmapObject(hBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx)), bmp)
            SrcWidth = bmp.bmWidth
            SrcHeight = bmp.bmHeight

            ' This is the same fitting step as the batch routine: PicRect supplies the picture's
            ' placement inside the grey thumbnail.
            Thumbnail.PicRect(x, DestWidth, y, DestHeight, SrcWidth, SrcHeight, ThumbNailHeight, ThumbNailWidth)

            hBitmapMem = CreateDIBSection(hdc, bmpInfo, DIB_RGB_COLORS, 0, 0, 0)
            If hBitmapMem <> 0 Then
                Dim hDCbackGround As Integer
                hDCbackGround = CreateCompatibleDC(hdc)

                OldBitmapMem = SelectObject(hDCbackGround, hBitmapMem)

                Call SetRect(rect, 0, 0, ThumbNailWidth, ThumbNailHeight)
                Brush = CreateSolidBrush(RGB(&HE0, &HE0, &HE0))
                OldBrush = SelectObject(hDCbackGround, Brush)
                Call FillRect(hDCbackGround, rect, Brush)
                SelectObject(hDCbackGround, OldBrush)
                DeleteObject(Brush)
                Call SetStretchBltMode(hDCbackGround, StretchBltMode)
                Call SetBrushOrgEx(hDCbackGround, 0, 0, pt)
                Ret = StretchBlt(hDCbackGround, x, y, DestWidth, DestHeight, hdcMemory, 0, 0, SrcWidth, SrcHeight, SRCCOPY)

                SelectObject(hDCbackGround, OldBitmapMem)
                DeleteDC(hDCbackGround)
                tmpAry(PicNum).hBitmap = hBitmapMem
            End If
            ' The file name is set even when no DIB was made. It reads PicArray at the same index,
            ' whichever tab's array is being written.
            tmpAry(PicNum).strFileName = PicArray(PicNum)

            SelectObject(hdcMemory, hBitmapStore)
            DeleteDC(hdcMemory)

            If hdc <> 0 Then
                g.ReleaseHdc(hdc)
                hdc = 0
            End If
            g.Dispose()

        Catch ex As Exception

            ' Errors are swallowed here; the panel DC is released and the Graphics disposed.
            If hdc <> 0 Then
                g.ReleaseHdc(hdc)
            End If
            g.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Writes a 160 by 120 JPEG of strFilePath to strThumbnailFilePath and returns True only when
    ''' that file exists afterwards. The picture is decoded by DrawPic and stretched over a white
    ''' 24-bit DIB. That DIB is handed to SaveJpeg after the panel DC has been released and is
    ''' deleted right after the save.
    ''' </summary>
    Private Function GetExifThumbnailJPGFile(ByVal strFilePath As String, ByVal strThumbnailFilePath As String) As Boolean

        Dim hdc As Integer
        Dim hdcMemory As Integer
        Dim hBitmapStore As Integer
        Dim bmp As BitmapEx
        Dim SrcWidth As Integer
        Dim SrcHeight As Integer
        Dim bmpInfo As New BITMAPINFO
        Dim Brush As Integer
        Dim tmpDisp As Integer
        Dim hNewBitmap As Integer
        Dim g As System.Drawing.Graphics = Thumbnail.PicPanel.CreateGraphics

        Dim Result As Integer
        Dim OldBitmapMem As Integer
        Dim rect As RECTEx
        Dim pt As Integer
        Dim OldBrush As Integer
        Dim TmpWidth As Integer
        Dim TmpHeight As Integer
        Dim DestWidth As Integer
        Dim DestHeight As Integer
        Dim ret As Integer
        Dim StretchBltMode As Integer

        ' Quality 95 with 4:4:4 sampling, so colour is not subsampled.
        Dim g_Jpeg_Quality As Integer = 95
        Dim g_Jpeg_Subsampling As Integer = EnumSubSampling.MM_444
        Dim DestBitmap As Integer = 0

        StretchBltMode = STRETCH_HALFTONE ' or STRETCH_ANDSCANS

        Try

            ' GetPicSizeEx feeds only the orientation test below. SrcWidth and SrcHeight are later
            ' overwritten from the decoded bitmap.
            Call GetPicSizeEx(strFilePath, SrcWidth, SrcHeight)
            ' Both branches give 160 by 120. Landscape sets 160 and 160*120/160 = 120; otherwise
            ' the height is 120 and the width 120*160/120 = 160.
            If SrcWidth > SrcHeight Then
                DestWidth = 160
                DestHeight = DestWidth * 120 / 160
            Else
                DestHeight = 120
                DestWidth = DestHeight * 160 / 120
            End If
            bmpInfo.Initialize()
            bmpInfo.bmiHeader.biSize = System.Runtime.InteropServices.Marshal.SizeOf(bmpInfo.bmiHeader)
            bmpInfo.bmiHeader.biBitCount = 24
            bmpInfo.bmiHeader.biHeight = DestHeight
            bmpInfo.bmiHeader.biWidth = DestWidth
            bmpInfo.bmiHeader.biPlanes = 1
            bmpInfo.bmiHeader.biCompression = 0

            hdc = g.GetHdc().ToInt32
            SetTextColor(hdc, FromColor(Color.Black))
            SetBkMode(hdc, 1)
            SetMapMode(hdc, MM_TEXT)

            ' An empty path skips drawing, so DestBitmap stays 0 and the function returns False.
            If strFilePath <> String.Empty Then

                Result = DrawPic(strFilePath, hNewBitmap, DestWidth, DestHeight, True, TmpWidth, TmpHeight, tmpDisp, False, False)
                If Result = 0 Then

                    If hNewBitmap <> 0 Then

                        hdcMemory = CreateCompatibleDC(hdc)
                        hBitmapStore = SelectObject(hdcMemory, hNewBitmap)

                        GetBitmapObject(hNewBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx)), bmp)
                        SrcWidth = bmp.bmWidth
                        SrcHeight = bmp.bmHeight

                        DestBitmap = CreateDIBSection(hdc, bmpInfo, DIB_RGB_COLORS, 0, 0, 0)
                        If DestBitmap <> 0 Then
                            Dim hDCbackGround As Integer
                            hDCbackGround = CreateCompatibleDC(hdc)

                            OldBitmapMem = SelectObject(hDCbackGround, DestBitmap)

                            Call SetRect(rect, 0, 0, DestWidth, DestHeight)
                            Brush = CreateSolidBrush(FromColor(Color.White))
                            OldBrush = SelectObject(hDCbackGround, Brush)
                            Call FillRect(hDCbackGround, rect, Brush)
                            SelectObject(hDCbackGround, OldBrush)
                            DeleteObject(Brush)
                            Call SetStretchBltMode(hDCbackGround, StretchBltMode)
                            Call SetBrushOrgEx(hDCbackGround, 0, 0, pt)
                            ' The whole source is stretched over the whole DIB, with no offset
                            ' rectangle as in the album routines.
                            ret = StretchBlt(hDCbackGround, 0, 0, DestWidth, DestHeight, hdcMemory, 0, 0, SrcWidth, SrcHeight, SRCCOPY)

                            SelectObject(hDCbackGround, OldBitmapMem)
                            DeleteDC(hDCbackGround)
                        End If

                        SelectObject(hdcMemory, hBitmapStore)
                        DeleteDC(hdcMemory)

                        DeleteObject(hNewBitmap)
                    End If
                End If
            End If
            If hdc <> 0 Then
                g.ReleaseHdc(hdc)
                hdc = 0
            End If
            g.Dispose()
        Catch ex As Exception
            ' Any exception returns False before SaveJpeg runs.
            If hdc <> 0 Then
                g.ReleaseHdc(hdc)
            End If
            g.Dispose()
            DestBitmap = 0
            Return False
        End Try
        ' Saving happens only after the panel DC is released. Success is judged solely by whether
        ' the output file now exists.
        If DestBitmap <> 0 Then

            SaveJpeg(strThumbnailFilePath, DestBitmap, 0, g_Jpeg_Quality, g_Jpeg_Subsampling)
            DeleteObject(DestBitmap)
            If My.Computer.FileSystem.FileExists(strThumbnailFilePath) Then
                Return True
            Else
                Return False
            End If

        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Copies strFilePath to strDummyFilePath, adjusting the Exif thumbnail of a JPEG to match
    ''' m_FlagSaveExifThumbnail. With the setting on and no embedded thumbnail, one is generated and
    ''' added; with it off and one present, it is removed. The Exif helpers write strDummyFilePath
    ''' themselves, and a True result ends the sub. Every other case ends in an overwriting
    ''' CopyFile: a non-JPEG, a thumbnail already in the wanted state, a helper returning False, or
    ''' any exception.
    ''' </summary>
    Public Sub DummyFileCopy(ByVal strFilePath As String, ByVal strDummyFilePath As String)
        Dim strTyousi As String = GetKAKUTYOSI(strFilePath)

        Try
            ' The extension from GetKAKUTYOSI is compared with these uppercase forms only.
            If strTyousi = ".JPG" Or strTyousi = ".JPEG" Then
                Dim FlagExifThumbnail As Boolean = IsExifThumbnailExist(strFilePath)
                If m_FlagSaveExifThumbnail Then

                    If FlagExifThumbnail = False Then

                        Dim strParentFolderPath As String = GetParentFolderPath(strDummyFilePath)
                        Dim strFileNameWithoutExt As String = System.IO.Path.GetFileNameWithoutExtension(strDummyFilePath)

                        ' An empty folder path makes Substring throw, and the Catch turns that
                        ' into the plain copy.
                        If strParentFolderPath.Substring(strParentFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                            strParentFolderPath = strParentFolderPath & m_strPathSeparatorChar
                        End If

                        ' The temp file sits beside the target, so folder\IMG1.jpg gets
                        ' folder\IMG1Thumbnail<guid>.jpg. It is deleted whether or not embedding worked,
                        ' and a delete error is ignored.
                        Dim ThumbnailFilePath As String = strParentFolderPath & strFileNameWithoutExt & "Thumbnail" & System.Guid.NewGuid().ToString("N") & ".jpg"
                        If GetExifThumbnailJPGFile(strFilePath, ThumbnailFilePath) Then

                            If AddExifThumbnail(strFilePath, strDummyFilePath, ThumbnailFilePath) Then
                                Try
                                    My.Computer.FileSystem.DeleteFile(ThumbnailFilePath)
                                Catch
                                End Try
                                Exit Sub
                            Else
                                Try
                                    My.Computer.FileSystem.DeleteFile(ThumbnailFilePath)
                                Catch
                                End Try

                            End If

                        End If

                    End If
                Else
                    If FlagExifThumbnail Then

                        If RemoveExifThumbnail(strFilePath, strDummyFilePath) Then
                            Exit Sub
                        End If
                    End If
                End If

            End If
        Catch
        End Try

        ' This copy is outside the Try, so a copy failure reaches the caller. The True argument
        ' overwrites an existing target.
        My.Computer.FileSystem.CopyFile(strFilePath, strDummyFilePath, True)

    End Sub

    ''' <summary>
    ''' Deletes strPath through the shell, sending it to the Recycle Bin because of FOF_ALLOWUNDO
    ''' and showing no progress dialog. It asks for confirmation only when FlagConfirmation is True.
    ''' It returns SHFileOperation's result, which is 0 on success, or 1 when the operation was
    ''' aborted.
    ''' </summary>
    Public Function Del_Fold(ByVal strPath As String, ByVal FlagConfirmation As Boolean) As Integer
        Dim Rtn As Integer
        Dim path As String
        Dim operation As New SHFILEOPSTRUCT

        ' With On Error Resume Next a failing statement is skipped, so the wait cursor is still
        ' reset at the end.
        On Error Resume Next

        Thumbnail.Cursor = Cursors.WaitCursor

        ' A trailing separator is dropped. The pFrom list then needs two null chars, one ending
        ' the path and one ending the list.
        If strPath.Substring(strPath.Length - 1, 1) = m_strPathSeparatorChar Then
            strPath = strPath.Substring(0, Len(strPath) - 1)
        End If
        path = strPath & vbNullChar & vbNullChar

        Dim tmpKosu As Integer = FOF_ALLOWUNDO + FOF_SILENT
        If FlagConfirmation = False Then
            tmpKosu = tmpKosu + FOF_NOCONFIRMATION
        End If
        Dim ret As Integer

        With operation
            .hwnd = Thumbnail.Handle.ToInt32           'フォームウィンドウハンドル
            .wFunc = FO_DELETE  'ファイル操作の種類 
            .pFrom = path       'コピー元ファイル 
            .fAnyOperationsAborted = 0
            .fFlags = tmpKosu
            ret = SHFileOperation(operation)

            ' An aborted confirmation is not reflected in the return code alone, so the abort flag
            ' is mapped to 1.
            If operation.fAnyOperationsAborted Then
                ret = 1
            End If
            Rtn = ret
        End With

        Thumbnail.Cursor = Cursors.Default
        Del_Fold = Rtn
    End Function


    ''' <summary>
    ''' Returns the shell display path of the folder that contains strPath, without a trailing tree
    ''' separator, or Nothing when no item ID list can be made. The PIDL is freed with FreeCoTaskMem
    ''' after its names are read, and CheckMyDocumentPath then rewrites a Documents prefix.
    ''' </summary>
    Public Function GetVirtualFolderPathFromFileRealPath(ByVal strPath As String) As String
        Dim VirtualPath As String
        Dim PIDL As IntPtr
        strPath = GetParentFolderPath(strPath)
        ' The parent folder gets a trailing separator before GetItemIdListFromPath. An empty
        ' parent would make Substring throw.
        If strPath.Substring(strPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPath = strPath & m_strPathSeparatorChar
        End If

        PIDL = GetItemIdListFromPath(strPath)
        If PIDL <> IntPtr.Zero Then
            VirtualPath = GetPIDLNames(PIDL)
            If VirtualPath.Substring(VirtualPath.Length - 1, 1) = m_strTVPathSeparatorChar Then
                VirtualPath = VirtualPath.Substring(0, VirtualPath.Length - 1)
            End If

            Marshal.FreeCoTaskMem(PIDL)       ' █メモリを開放する!!

        Else
            VirtualPath = Nothing
        End If
        ' When VirtualPath is Nothing, CheckMyDocumentPath leaves it alone, because Nothing
        ' compares equal to String.Empty in VB.
        CheckMyDocumentPath(strPath, VirtualPath)
        GetVirtualFolderPathFromFileRealPath = VirtualPath

    End Function
    ''' <summary>
    ''' When the real path contains m_strMyDocumentsPath, the display name the shell built from the
    ''' Documents folder's real path is replaced within strVirtualPath by the one from
    ''' GetMyDocumentVirtualFolderPath. Contains and Replace are ordinal and case-sensitive, so a
    ''' differently cased path is left unchanged.
    ''' </summary>
    Private Sub CheckMyDocumentPath(ByVal strPath As String, ByRef strVirtualPath As String)
        If strPath = String.Empty Then
            Exit Sub
        End If
        If strVirtualPath = String.Empty Then
            Exit Sub
        End If
        If strPath.Contains(m_strMyDocumentsPath) Then

            Dim strMyDocumentVirtualPath As String = GetMyDocumentVirtualFolderPath()
            Dim strMyDocumentVirtualPathFromFolderRealPath As String = GetMyDocumentVirtualFolderPathFromFolderRealPath()

            strVirtualPath = strVirtualPath.Replace(strMyDocumentVirtualPathFromFolderRealPath, strMyDocumentVirtualPath)

        End If
    End Sub
    ''' <summary>
    ''' Works like the file version, but for the folder path itself, and returns String.Empty rather
    ''' than Nothing when no PIDL is found.
    ''' </summary>
    Public Function GetVirtualFolderPathFromFolderRealPath(ByVal strPath As String) As String
        Dim VirtualPath As String
        If strPath.Substring(strPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPath = strPath & m_strPathSeparatorChar
        End If

        Dim PIDL As Integer = GetItemIdListFromPath(strPath)
        If PIDL <> 0 Then
            VirtualPath = GetPIDLNames(PIDL)
            If VirtualPath.Substring(VirtualPath.Length - 1, 1) = m_strTVPathSeparatorChar Then
                VirtualPath = VirtualPath.Substring(0, VirtualPath.Length - 1)
            End If
            Marshal.FreeCoTaskMem(PIDL)       ' █メモリを開放する!!

        Else
            VirtualPath = String.Empty
        End If

        CheckMyDocumentPath(strPath, VirtualPath)
        GetVirtualFolderPathFromFolderRealPath = VirtualPath

    End Function
    ''' <summary>
    ''' Builds the display path for m_strMyDocumentsPath the same way, without the Documents
    ''' rewrite. CheckMyDocumentPath uses the result as the text it searches for.
    ''' </summary>
    Private Function GetMyDocumentVirtualFolderPathFromFolderRealPath() As String
        Dim VirtualPath As String
        Dim strRealPath As String = m_strMyDocumentsPath
        If strRealPath.Substring(strRealPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strRealPath = strRealPath & m_strPathSeparatorChar
        End If

        Dim PIDL As Integer = GetItemIdListFromPath(strRealPath)
        If PIDL <> 0 Then
            VirtualPath = GetPIDLNames(PIDL)
            If VirtualPath.Substring(VirtualPath.Length - 1, 1) = m_strTVPathSeparatorChar Then
                VirtualPath = VirtualPath.Substring(0, VirtualPath.Length - 1)
            End If
            Marshal.FreeCoTaskMem(PIDL)       ' █メモリを開放する!!

        Else
            VirtualPath = String.Empty
        End If

        Return VirtualPath

    End Function

    ''' <summary>
    ''' Moves sPath to the front of the recent-folder list, keeping strRecentVirtualPath parallel.
    ''' If it is found at index k, entries 0 to k-1 shift down one; if not found, every entry shifts
    ''' and the last drops off. With A,B,C,D, storing C gives C,A,B,D and storing E gives E,A,B,C.
    ''' Only the first match counts, and a match already at 0 keeps its old virtual path.
    ''' </summary>
    Public Sub StoreRecentFolderName(ByVal sPath As String, ByVal sVirtualPath As String)
        Dim Counter As Integer
        Dim CounterSource As Integer
        Dim Ubounds As Integer
        Dim IBound As Integer

        If sPath = String.Empty Then
            Exit Sub
        End If
        Ubounds = GetUbound(strRecentFolderPath, 0)
        For Counter = 0 To Ubounds

            If sPath = strRecentFolderPath(Counter) Then

                If Counter <> 0 Then
                    For CounterSource = Counter To 1 Step -1
                        strRecentFolderPath(CounterSource) = strRecentFolderPath(CounterSource - 1)
                        strRecentVirtualPath(CounterSource) = strRecentVirtualPath(CounterSource - 1)

                    Next CounterSource
                    strRecentFolderPath(0) = sPath
                    strRecentVirtualPath(0) = sVirtualPath

                End If
                ' The combo refresh runs even when the match was already first and nothing moved.
                Thumbnail.SetComboAddress()

                Exit Sub
            End If
        Next Counter

        For IBound = Ubounds To 1 Step -1
            strRecentFolderPath(IBound) = strRecentFolderPath(IBound - 1)
            strRecentVirtualPath(IBound) = strRecentVirtualPath(IBound - 1)

        Next IBound

        strRecentFolderPath(0) = sPath
        strRecentVirtualPath(0) = sVirtualPath

        Thumbnail.SetComboAddress()

    End Sub
    ''' <summary>
    ''' MM_AlbumData gives the album path; any other kind, template included, gives the frame path.
    ''' </summary>
    Public Function GetAlbumFilePath() As String
        If m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            Return mFileSave.m_AlbumPath
        Else
            Return mFileSave.m_AlbumFramePath
        End If
    End Function
    ''' <summary>
    ''' Uses the same kind test as GetAlbumFilePath to choose between the album folder and the frame
    ''' folder.
    ''' </summary>
    Public Function GetAlbumFolderPath() As String
        If m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            Return mFileSave.m_AlbumFolderPath
        Else
            Return mFileSave.m_AlbumFrameFolderPath
        End If
    End Function

    ''' <summary>
    ''' Marks the album clean and then, for every kind except MM_AlbumTemplate, moves tmpAlbumPath
    ''' to the front of the recent-album list. Column 0 holds the path and column 1 the time of use
    ''' as DateTime.Now.ToString in the current culture, with strRecentAlbumVirtualPath kept
    ''' parallel. An empty path returns before the dirty flag is reset.
    ''' </summary>
    Public Sub StoreRecentAlbumFolderPath(ByVal tmpAlbumPath As String)

        Dim Counter As Integer
        Dim CounterSource As Integer
        Dim ubounds As Integer
        Dim IBound As Integer
        Dim VirtualPath As String = String.Empty

        If tmpAlbumPath = String.Empty Then
            Exit Sub
        End If
        ResetAlbumDirty()
        If m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate Then
            Exit Sub
        End If
        ubounds = GetUbound(strRecentAlbumFolderPath, 0)
        For Counter = 0 To ubounds
            If tmpAlbumPath = strRecentAlbumFolderPath(Counter, 0) Then

                ' A found entry keeps its stored virtual path. GetAlbumVirtualPath is called only
                ' when that stored path is empty.
                VirtualPath = strRecentAlbumVirtualPath(Counter)

                If Counter <> 0 Then
                    For CounterSource = Counter To 1 Step -1
                        strRecentAlbumFolderPath(CounterSource, 0) = strRecentAlbumFolderPath(CounterSource - 1, 0)
                        strRecentAlbumFolderPath(CounterSource, 1) = strRecentAlbumFolderPath(CounterSource - 1, 1)
                        strRecentAlbumVirtualPath(CounterSource) = strRecentAlbumVirtualPath(CounterSource - 1)
                    Next CounterSource
                    strRecentAlbumFolderPath(0, 0) = tmpAlbumPath
                    strRecentAlbumFolderPath(0, 1) = DateTime.Now.ToString
                    If VirtualPath = String.Empty Then
                        VirtualPath = GetAlbumVirtualPath(tmpAlbumPath)
                    End If

                    strRecentAlbumVirtualPath(0) = VirtualPath
                Else
                    ' The entry is already first, so only its timestamp changes.
                    strRecentAlbumFolderPath(0, 1) = DateTime.Now.ToString
                End If
                Thumbnail.SetComboAddress()

                Exit Sub
            End If
        Next Counter

        ' For a new path, every row shifts down and the last is dropped, and the virtual path is
        ' computed fresh.
        For IBound = ubounds To 1 Step -1

            strRecentAlbumFolderPath(IBound, 0) = strRecentAlbumFolderPath(IBound - 1, 0)
            strRecentAlbumFolderPath(IBound, 1) = strRecentAlbumFolderPath(IBound - 1, 1)
            strRecentAlbumVirtualPath(IBound) = strRecentAlbumVirtualPath(IBound - 1)

        Next IBound
        strRecentAlbumFolderPath(0, 0) = tmpAlbumPath
        strRecentAlbumFolderPath(0, 1) = DateTime.Now.ToString
        strRecentAlbumVirtualPath(0) = GetAlbumVirtualPath(tmpAlbumPath)

        Thumbnail.SetComboAddress()
    End Sub


End Module
End Namespace
