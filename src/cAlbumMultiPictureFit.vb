' Fits album pictures to their frames after the user confirms choices in frmPictureFit, using the
' module-level settings m_HowPicToFit and m_WhatPicToFit. In side-cut mode with selected pictures,
' each picture file is loaded as a bitmap, centre-cropped to its frame's aspect ratio and saved
' back, while a progress form tracks the loop. Side-cut for every picture is handed to
' cAlbum1.AllAlbumPicToFit instead. Any other fit mode only sets the stretch flag on the chosen
' pictures. Every non-cancelled path ends by refreshing the album views and marking the album
' dirty.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Module cAlbumMultiPictureFit

    Public Sub AlbumMultiPictureFit()

        Dim lngPicHandle As Integer
        Dim lngBitMapWidth As Integer, lngBitMapHeight As Integer
        Dim bmp As cPublicVar.BitmapEx
        Dim lngBitMapWidthAfterCut As Integer, lngBitMapHeightAfterCut As Integer
        Dim dPicAspect As Single, dFrameAspect As Single
        Dim uRectSide As cAPIFunctions.RECTEx
        Dim lngReturn As Integer
        Dim lngPageNum As Integer
        Dim tSizeF As SizeF
        Dim strPictureFileName As String
        Dim lngTotalPageKosu As Integer

        ' frmPictureFit reports its result through m_ReturnDialog and the fit settings, not
        ' through the ShowDialog return value.
        frmPictureFit.ShowDialog()

        If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Application.DoEvents()

        If m_HowPicToFit = EnumHowPicToFit.MM_SideCut Then

            If m_WhatPicToFit = EnumWhatPicToFit.MM_ThisPic Then

                Dim i As Integer, iCount As Integer
                Dim lngPicNumArray() As Integer
                Dim overWriteFlag As Boolean

                ' Works on a sorted copy so the shared selection array keeps its own order while
                ' pictures are processed in ascending index order.
                ReDim lngPicNumArray(GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0))
                System.Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, lngPicNumArray, GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
                Array.Sort(lngPicNumArray)

                m_ProgressBarFrom = ProgressBarFrom.MM_MultiSelectedPicProcess
                If Not cAlbum1.IsFormShown("frmProgressBar") Then
                    frmProgressBar.Show(cAlbum1.m_AlbumForm)
                    Application.DoEvents()
                End If

                frmProgressBar.ProgressBar1.Value = 0
                ' The maximum is the selection count, and the label starts at "1/count".
                frmProgressBar.ProgressBar1.Maximum = GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1
                frmProgressBar.Label1.Text = 1 & "/" & GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1

                For iCount = 0 To GetUbound(lngPicNumArray, 0)

                    i = lngPicNumArray(iCount)
                    lngPageNum = GetPicPageNum(i)

                    ' Skips empty slots and files missing from the temp folder without moving the
                    ' progress bar.
                    If cPublicVar.PicArray(i) <> String.Empty Then

                        strPictureFileName = m_AlbumTempDataFolderPath & cPublicVar.PicArray(i)
                        If System.IO.File.Exists(strPictureFileName) = False Then
                            Continue For
                        End If

                        ' On success (return 0), DrawPic fills lngPicHandle with a bitmap handle
                        ' and sets its pixel width and height.
                        lngReturn = DrawPic(strPictureFileName, lngPicHandle, _
                                    0, 0, False, _
                                    lngBitMapWidth, lngBitMapHeight, 0, _
                                    False, False)
                        If lngReturn = 0 Then
                            If Not lngPicHandle = 0 Then
                                GetAlbumPictureSize(lngPageNum, tSizeF, cPublicVar.m_FlagPaperSize, True)
                                ' Cropping is considered only when the bitmap exceeds the frame
                                ' size in at least one dimension.
                                If (lngBitMapWidth > tSizeF.Width) Or (lngBitMapHeight > tSizeF.Height) Then
                                    dFrameAspect = tSizeF.Width / tSizeF.Height
                                    dPicAspect = lngBitMapWidth / lngBitMapHeight
                                    ' Aspects are compared at two decimals, so 1.333 and 1.33
                                    ' count as equal and that picture is released and skipped.
                                    If Not Math.Round(dPicAspect, 2) = Math.Round(dFrameAspect, 2) Then
                                        If dPicAspect > dFrameAspect Then
                                            ' When the picture is wider than the frame, full
                                            ' height is kept and a centred width of height ×
                                            ' frameAspect is taken. For a 4000×3000 bitmap in a
                                            ' square frame, that gives left 500 and right 3500.
                                            cAPIFunctions.SetRect(uRectSide, ((lngBitMapWidth - lngBitMapHeight * dFrameAspect) / 2), 0, ((lngBitMapWidth + lngBitMapHeight * dFrameAspect) / 2), lngBitMapHeight)
                                        Else
                                            ' When the picture is taller or narrower, full width
                                            ' is kept and a centred height of width ÷ frameAspect
                                            ' is taken. For 4000×3000 with frameAspect 2, that
                                            ' gives top 500 and bottom 2500, a 4000×2000 result.
                                            cAPIFunctions.SetRect(uRectSide, 0, ((lngBitMapHeight - lngBitMapWidth / dFrameAspect) / 2), lngBitMapWidth, ((lngBitMapHeight + lngBitMapWidth / dFrameAspect) / 2))
                                        End If

                                        ' A nonzero return is a new cropped bitmap, which replaces
                                        ' the original handle. The real cropped size is then read
                                        ' back from the bitmap object.
                                        lngReturn = CutBitmap(lngPicHandle, uRectSide.intLeft, uRectSide.intTop, uRectSide.intRight, uRectSide.intBottom)
                                        If lngReturn <> 0 Then
                                            cAPIFunctions.DeleteObject(lngPicHandle)
                                            lngPicHandle = lngReturn
                                            cAPIFunctions.GetBitmapObject(lngPicHandle, System.Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), bmp)
                                            lngBitMapWidthAfterCut = bmp.bmWidth
                                            lngBitMapHeightAfterCut = bmp.bmHeight
                                        End If

                                    Else
                                        cAPIFunctions.DeleteObject(lngPicHandle)

                                        Continue For
                                    End If

                                    If Not lngPicHandle = 0 Then

                                        ' The overwrite flag is set only when the crop changed the
                                        ' dimensions.
                                        If (lngBitMapWidthAfterCut <> lngBitMapWidth) Or (lngBitMapHeightAfterCut <> lngBitMapHeight) Then
                                            overWriteFlag = True
                                        Else
                                            overWriteFlag = False
                                        End If

                                        ' Saves the picture for the current album tab before the
                                        ' GDI handle is released.
                                        ViewSaveOverWrite(m_AlbumTabIndex, lngPicHandle, i, overWriteFlag, True, False)

                                        cAPIFunctions.DeleteObject(lngPicHandle)

                                    End If   'Not lngPicHandle = 0

                                    With frmProgressBar
                                        ' In the final step, Maximum is raised, Value is set to
                                        ' it, and both are stepped back, so the bar ends at Value
                                        ' = Maximum and is refreshed at once.
                                        If .ProgressBar1.Value + 1 < .ProgressBar1.Maximum Then
                                            .ProgressBar1.Value += 1
                                        Else
                                            .ProgressBar1.Maximum += 1
                                            .ProgressBar1.Value = .ProgressBar1.Maximum
                                            .ProgressBar1.Value -= 1
                                            .ProgressBar1.Maximum -= 1
                                            .ProgressBar1.Refresh()
                                        End If

                                        ' Shows the position in the sorted selection, even when
                                        ' earlier items were skipped.
                                        .Label1.Text = iCount + 1 & "/" & .ProgressBar1.Maximum

                                    End With

                                    System.Windows.Forms.Application.DoEvents()

                                Else
                                    cAPIFunctions.DeleteObject(lngPicHandle)
                                End If

                            End If

                        End If

                    End If

                Next

                If cAlbum1.IsFormShown("frmProgressBar") Then
                    frmProgressBar.Close()
                End If

                ' Redraws the album once, after all selected pictures are saved.
                cAlbum1.PictureRenewal()

            Else

                ' The completion message appears only when AllAlbumPicToFit returns True.
                If cAlbum1.AllAlbumPicToFit(cAlbum1.m_AlbumForm) = True Then
                    MessageBox.Show("完了しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If

            End If

        Else
            If m_WhatPicToFit = EnumWhatPicToFit.MM_ThisPic Then

                Dim i As Integer, iCount As Integer
                Dim lngPicNumArray() As Integer

                ReDim lngPicNumArray(GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0))
                System.Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, lngPicNumArray, GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
                Array.Sort(lngPicNumArray)

                For iCount = 0 To GetUbound(lngPicNumArray, 0)

                    i = lngPicNumArray(iCount)

                    ' In non-cut mode no bitmap is changed; only the stretch flag is set for each
                    ' selected picture.
                    cAlbum1.SetAlbumPicInfoFlagPicStretch(i, True)

                Next

            Else

                Dim i As Integer

                ' Every picture index from 1 to the total count for m_TotalpageNum gets the
                ' stretch flag.
                lngTotalPageKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)

                For i = 1 To lngTotalPageKosu

                    cAlbum1.SetAlbumPicInfoFlagPicStretch(i, True)

                Next

            End If

            cAlbum1.PictureRenewal()

        End If

        ' The status strip, the thumbnail view if open, and the page view are refreshed, and then
        ' the album is marked dirty, for both fit modes.
        cAlbum1.AlbumStatusStripRefresh()

        If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

        cAlbumPageViewLayout.RenewalPageView()

        cAlbum1.SetAlbumDirty()

    End Sub

End Module

End Namespace
