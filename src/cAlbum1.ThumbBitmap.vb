' Builds and frees the GDI bitmaps behind album thumbnails, and writes each album tab's thumbnails
' into a catalog file in that tab's temporary data folder. MakeAlbumThumbBitmapFromThumbNail
' renders pictures into fixed-size 24-bit DIB sections stored in m_AlbumThumbBitmap.
' MakeAlbumCatalogFile reads the per-tab tempAlbumThumbBitmap arrays and saves them through the
' open/save/close catalog calls, in that order and with one handle per tab. The delete routines
' free GDI handles and zero them so a later pass does not free them again. The rest resets header
' and footer logos, disposes a form's album controls through late binding, and refreshes page
' panels.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    '----- ÉAÉãÉoÉÄÉ^ÉuÉVÅ[Ég ---------------------------------------------
    Private Function IsAlbumThumbBitmapEmpty(ByVal Index As Integer) As Boolean
        ' Returns True when the tab has no array entries or when entries 1 to the upper bound all
        ' hold a zero hBitmap; entry 0 is not checked, matching the catalog loop that also starts
        ' at 1.
        Dim i As Integer

        If GetUbound(tempAlbumThumbBitmap(Index), 0) = -1 Then Return True

        For i = 1 To GetUbound(tempAlbumThumbBitmap(Index), 0)
            If tempAlbumThumbBitmap(Index)(i).hBitmap <> 0 Then
                Return False
            End If
        Next i

        Return True
    End Function


    ''' <summary>
    ''' Writes one catalog file per non-empty tab and returns True only if every tab finishes
    ''' without an exception. Tabs whose thumbnails are all zero get no catalog file.
    ''' </summary>
    Public Function MakeAlbumCatalogFile() As Boolean
        Dim strHANDEL2 As String
        Dim stThumbnailToImage As cPublicVar.BitmapEx
        Dim lngThumbWidth As Integer
        Dim lngThumbHeight As Integer
        Dim strCatalogFileName As String = String.Empty
        Dim HANDLE2 As Integer

        Dim count As Integer
        Dim m_flagCatalogFileOpen As Boolean
        Dim hDestDC As Integer
        Dim x As Integer, y As Integer, lastCatalogAlbumTab As Integer

        Dim intRetVal As Integer

        ' The panel's device context is taken once and shared by every SaveCatalogThumbnail call,
        ' so it must be released on both the success path and the Catch path.
        Dim pThumbNail As System.Drawing.Graphics = Thumbnail.PicPanel.CreateGraphics
        hDestDC = CInt(pThumbNail.GetHdc)
        x = Thumbnail.GetMyW
        y = Thumbnail.GetMyH

        MakeAlbumCatalogFile = False
        m_flagCatalogFileOpen = False
        Try
            Dim tempTotalPicNum As Integer
            ' Each tab's catalog is opened, filled and closed before the next tab starts, so
            ' HANDLE2 only ever refers to one file at a time.
            For lastCatalogAlbumTab = 0 To m_AlbumTabNum - 1
                If IsAlbumThumbBitmapEmpty(lastCatalogAlbumTab) = True Then
                    Continue For
                End If

                tempTotalPicNum = GetTotalPicNum(lastCatalogAlbumTab)
                strCatalogFileName = tempAlbumTempDataFolderPath(lastCatalogAlbumTab) & "Catalog.phm"
                ' A nonzero return from WriteOpenCatalogFile marks the file as open; the flag
                ' decides whether the close call runs, both here and in Catch.
                m_flagCatalogFileOpen = (WriteOpenCatalogFile(strCatalogFileName, tempAlbumTempDataFolderPath(lastCatalogAlbumTab), tempTotalPicNum, ThumbNailWidth, ThumbNailHeight, HANDLE2) <> 0)
                For count = 1 To GetUbound(tempAlbumThumbBitmap(lastCatalogAlbumTab), 0)
                    ' A thumbnail is written only while its picture file still exists in the tab's
                    ' temporary folder; entries for removed files are skipped without touching the
                    ' catalog.
                    If File.Exists(tempAlbumTempDataFolderPath(lastCatalogAlbumTab) & _
                                   tempAlbumPicArray(lastCatalogAlbumTab)(count)) = False Then
                        Continue For
                    End If
                    intRetVal = tempAlbumThumbBitmap(lastCatalogAlbumTab)(count).hBitmap
                    If intRetVal <> 0 Then
                        ' Width and height passed to SaveCatalogThumbnail come from the structure
                        ' GetBitmapObject fills for this handle, so each entry is saved at its own
                        ' bitmap size.
                        cAPIFunctions.GetBitmapObject(intRetVal, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), stThumbnailToImage)
                        lngThumbWidth = stThumbnailToImage.bmWidth
                        lngThumbHeight = stThumbnailToImage.bmHeight
                        'ìYït?àÃﬁÇÃï€ë∂
                        strHANDEL2 = tempAlbumPicArray(lastCatalogAlbumTab)(count)
                        intRetVal = SaveCatalogThumbnail(strHANDEL2, hDestDC, intRetVal, lngThumbWidth, lngThumbHeight, 0, 0, 0, HANDLE2)
                    End If
                Next count
                If m_flagCatalogFileOpen = True Then
                    WriteCloseCatalogFile(HANDLE2)
                    m_flagCatalogFileOpen = False
                    ' Zeroing the handle after closing keeps the Catch block from closing the same
                    ' file a second time.
                    HANDLE2 = 0
                End If
            Next lastCatalogAlbumTab
            pThumbNail.ReleaseHdc(hDestDC)
            pThumbNail.Dispose()
            MakeAlbumCatalogFile = True
        Catch
            ' On any exception the open catalog is closed and the file last named in
            ' strCatalogFileName is deleted, so a half-written catalog for the failing tab is not
            ' left behind; catalogs already finished for earlier tabs stay.
            If m_flagCatalogFileOpen Then
                WriteCloseCatalogFile(HANDLE2)
                m_flagCatalogFileOpen = False
                HANDLE2 = 0
            End If
            If hDestDC Then pThumbNail.ReleaseHdc(hDestDC)
            pThumbNail.Dispose()
            Try
                ' Errors while deleting are ignored so the function still returns False instead of
                ' raising.
                If File.Exists(strCatalogFileName) Then File.Delete(strCatalogFileName)
            Catch
            End Try
            MakeAlbumCatalogFile = False
        End Try
    End Function

    '------------------------------------------------------------
    '    m_AlbumThumbNailBitmap(i).hBitmap ï`âÊÇ∑ÇÈ
    '------------------------------------------------------------
    Public Sub MakeAlbumThumbBitmapFromThumbNail(ByVal NStart As Integer, ByVal NKosu As Integer)
        ' Fills m_AlbumThumbBitmap(NStart) through m_AlbumThumbBitmap(NStart + NKosu - 1) with new
        ' thumbnail bitmaps, taking source files in order from PicNumStorage.
        Dim strFileName As String

        Dim intWidth As Integer, intHeight As Integer

        Dim hMemDC As Integer, hMemDC2 As Integer
        Dim hBitmap As Integer
        Dim hMethodBitmap As Integer
        Dim hBrushForm As Integer, hBrushFormOLD As Integer
        Dim hOldBitmap As Integer, hOldBitmap2 As Integer
        Dim stImageToThumbnail As cPublicVar.BitmapEx
        Dim bmi As cPublicVar.BITMAPINFO, rcDest As cAPIFunctions.RECTEx
        Dim ppvBits As Integer

        Dim bUseExifPic As Boolean

        Dim flagPreview As Boolean

        Dim hDestDC As Integer
        Dim i As Integer

        Dim OldStretchBltMode As Integer
        Dim DestX, DestY, DestWidth, DestHeight, intRetVal As Integer
        Dim intSrcWidth, intSrcHeight, intSrcParam As Integer
        Dim xWidth As Integer, xHeight As Integer

        xWidth = Thumbnail.GetMyW
        xHeight = Thumbnail.GetMyH

        Dim pThumbNail As System.Drawing.Graphics = Thumbnail.PicPanel.CreateGraphics

        ' The array grows with Preserve so existing entries survive; for example NStart = 5 and
        ' NKosu = 3 need an upper bound of 7.
        If NStart + NKosu - 1 > GetUbound(m_AlbumThumbBitmap, 0) Then
            ReDim Preserve m_AlbumThumbBitmap(NStart + NKosu - 1)
        End If

        '----- Viewer Ñ¯ÇÃSpan Drag and drop -----
        If m_FlagOtherAppDragDrop = True Then
            cDrawPicture.MakeAlbumThumbNailFromOtherApp(NStart, NKosu)
            pThumbNail.Dispose()
            Return
        End If

        ' From here on any failing statement is skipped and execution continues with the next one,
        ' so a single bad picture does not stop the loop.
        On Error Resume Next

        cAlbumLayout.m_FlagDraw = True

        ' The progress window is shown only when at least one picture is requested; NKosu of 0
        ' skips both the window and the loop.
        If NKosu >= 1 Then
            flagPreview = True
        Else
            flagPreview = False
        End If

        m_FlagBreak = False
        If flagPreview Then
            cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MakeAlbumThumbnail
            With frmProgressBar
                frmProgressBar.Show(m_AlbumForm)
                .Refresh()
                'ÉvÉçÉOÉåÉXÉoÅ[ÇÃê›íË
                .ProgressBar1.Maximum = NKosu
                .ProgressBar1.Value = 0
                .Label1.Text = CStr(1) & "/" & NKosu.ToString '2001/01/13
                .lblPercent.Text = "(0%)" '2001/01/13
                .btnAbort.Visible = False
            End With
        End If

        bmi.Initialize() '2012/06/04
        ' Every thumbnail is a 24-bit uncompressed DIB of ThumbNailWidth by ThumbNailHeight; the
        ' positive height makes it a bottom-up bitmap.
        bmi.bmiHeader.biSize = Marshal.SizeOf(bmi.bmiHeader)
        bmi.bmiHeader.biBitCount = 24 ' Åo 10/26/2001
        bmi.bmiHeader.biHeight = ThumbNailHeight
        bmi.bmiHeader.biWidth = ThumbNailWidth
        bmi.bmiHeader.biPlanes = 1
        bmi.bmiHeader.biCompression = 0

        hDestDC = CInt(pThumbNail.GetHdc)
        'Å¶Ç±ÇÃDCÇç≈å„ÇÃÇ†Ç‹ÇËâïÇÕÇ≥Ç»ÇØÇÍÇŒÇ»ÇÁÇ»Ç¢
        'ì¡ÇƯÇ…Reg RestoreÇ©ÇÁìÆÇ´æOÇ….DisposeÇ¬Ç©Ç¡ÇƒÇ—Ç›Ç‹ÇÊÇ§

        bUseExifPic = m_FlagUseExifPic

        For i = 0 To NKosu - 1
            ' PicNumStorage is read from index 1 and its value is offset by one more to index
            ' strMyFile, so loop index 0 uses PicNumStorage(1).
            strFileName = mstrPath & strMyFile(PicNumStorage(i + 1) + 1)

            intRetVal = cDrawPicture.DrawPic(strFileName, hMethodBitmap, ThumbNailWidth, _
                                ThumbNailHeight, bUseExifPic, intSrcWidth, intSrcHeight, intSrcParam, False, False)

            ' A nonzero hMethodBitmap means DrawPic produced a picture bitmap; otherwise the
            ' file's icon is drawn into a blank DIB instead.
            If hMethodBitmap Then
                hMemDC = cAPIFunctions.CreateCompatibleDC(hDestDC)
                hOldBitmap = cAPIFunctions.SelectObject(hMemDC, hMethodBitmap)
                '   hMethodBitmapÇÕÇ†ÇÁÇ©ÇΩÇ‹Ç¡ÇƒÇ¢ÇÈ

                cAPIFunctions.GetBitmapObject(hMethodBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), stImageToThumbnail)
                intWidth = stImageToThumbnail.bmWidth
                intHeight = stImageToThumbnail.bmHeight

                ' The rectangle placed in DestX, DestY, DestWidth and DestHeight is where the
                ' picture lands inside the thumbnail; the area outside it keeps the gray fill
                ' drawn below.
                Thumbnail.PicRect(DestX, DestWidth, DestY, DestHeight, intWidth, intHeight, _
                            ThumbNailHeight, ThumbNailWidth)

                'with !(XÇ…∑ÇÈÇ±Ç∆Ç≈çÏê¨)
                hBitmap = cAPIFunctions.CreateDIBSection(New IntPtr(hDestDC), bmi, 0, _
                                                         ppvBits, 0, 0)

                If hBitmap Then ' Åo 82
                    'Åôä÷êSBÅö
                    hMemDC2 = cAPIFunctions.CreateCompatibleDC(hDestDC)
                    hOldBitmap2 = cAPIFunctions.SelectObject(hMemDC2, hBitmap)

                    'GÇ≈âﬂìrí èufar
                    cAPIFunctions.SetRect(rcDest, 0, 0, ThumbNailWidth, ThumbNailHeight)
                    ' The light gray fill covers the whole thumbnail first, so any margin left by
                    ' the picture's aspect ratio shows as gray.
                    hBrushForm = cAPIFunctions.CreateSolidBrush(RGB(224, 224, 224)) '----- ê^í« -----
                    hBrushFormOLD = cAPIFunctions.SelectObject(hMemDC2, hBrushForm)
                    cAPIFunctions.FillRect(New IntPtr(hMemDC2), rcDest, hBrushForm)
                    cAPIFunctions.SelectObject(hMemDC2, hBrushFormOLD)
                    cAPIFunctions.DeleteObject(hBrushForm)
                    'GÇ≈âﬂìrèI

                    OldStretchBltMode = cAPIFunctions.SetStretchBltMode(hMemDC2, 4)
                    cAPIFunctions.SetBrushOrgEx(hMemDC2, 0, 0, 0)
                    ' SRCCOPY makes the scaled picture replace the gray fill inside the
                    ' destination rectangle.
                    intRetVal = cAPIFunctions.StretchBlt(hMemDC2, DestX, DestY, DestWidth, _
                                                         DestHeight, hMemDC, 0, 0, intWidth, _
                                                         intHeight, cAPIFunctions.SRCCOPY)

                    cAPIFunctions.SetStretchBltMode(hMemDC2, OldStretchBltMode)
                    ' The DIB is selected out before its DC is deleted so that the handle stored
                    ' in the array is no longer bound to a DC.
                    cAPIFunctions.SelectObject(hMemDC2, hOldBitmap2)
                    cAPIFunctions.DeleteDC(hMemDC2)

                    m_AlbumThumbBitmap(NStart + i).hBitmap = hBitmap
                Else
                    m_AlbumThumbBitmap(NStart + i).hBitmap = 0
                    ' When the first DIB cannot be created, one more attempt is made and, if it
                    ' works, the file icon is drawn into it in place of the picture.
                    hBitmap = cAPIFunctions.CreateDIBSection(New IntPtr(hDestDC), bmi, 0, _
                                                             ppvBits, 0, 0)
                    If hBitmap Then
                        Thumbnail.DrawFileIcon(strFileName, hBitmap, hDestDC)
                        m_AlbumThumbBitmap(NStart + i).hBitmap = hBitmap
                    End If
                End If
                cAPIFunctions.SelectObject(hMemDC, hOldBitmap)
                cAPIFunctions.DeleteDC(hMemDC)
                ' The picture bitmap from DrawPic is only a source for the copy and is freed here;
                ' only the new DIB is kept in the array.
                cAPIFunctions.DeleteObject(hMethodBitmap)

            Else
                hBitmap = cAPIFunctions.CreateDIBSection(New IntPtr(hDestDC), bmi, 0, _
                                                         ppvBits, 0, 0)

                If hBitmap Then
                    Thumbnail.DrawFileIcon(strFileName, hBitmap, hDestDC)
                    m_AlbumThumbBitmap(NStart + i).hBitmap = hBitmap
                End If
            End If
            '--3.50--
            m_AlbumThumbBitmap(NStart + i).strFileName = PicArray(NStart + i)
            ' Letting pending window messages run keeps the progress window painted and lets other
            ' handlers set m_FlagBreak before it is checked.
            Application.DoEvents()
            If flagPreview Then
                With frmProgressBar
                    .ProgressBar1.Value = .ProgressBar1.Value + 1
                    .Label1.Text = (i + 1).ToString & "/" & NKosu.ToString  '2001/01/13
                    ' For example, i = 3 and NKosu = 10 shows "(40%)".
                    .lblPercent.Text = "(" & CInt((i + 1) / NKosu * 100).ToString & "%)"
                    ' On a break the thumbnails made so far stay in the array and the rest are
                    ' left as they were; the DC, progress window and draw flag are all released
                    ' before returning.
                    If m_FlagBreak = True Then
                        pThumbNail.ReleaseHdc(hDestDC)
                        pThumbNail.Dispose()
                        .btnAbort.Visible = True
                        .Hide() : .Close()
                        cAlbumLayout.m_FlagDraw = False
                        Return
                    End If
                End With
            End If
        Next i

        pThumbNail.ReleaseHdc(hDestDC)
        pThumbNail.Dispose()

        ' The progress window is closed only if it is open, since it was never shown when NKosu
        ' was below 1.
        If IsFormShown("frmProgressBar") Then
            frmProgressBar.btnAbort.Visible = True
            frmProgressBar.Hide() : frmProgressBar.Close()
        End If
        cAlbumLayout.m_FlagDraw = False
    End Sub


    Public Sub DeleteAllAlbumThumbBitmap()
        Dim tempIndex As Integer

        ' The current tab's data is restored first, and then every tab's thumbnail bitmaps are
        ' freed.
        AlbumMultiShowRestoreData(m_AlbumTabIndex, True)

        For tempIndex = 0 To m_AlbumTabNum - 1
            DeleteAlbumThumbBitmap(tempIndex)
        Next tempIndex
    End Sub


    Public Sub ResetHeaderFooterLogo()
        ' Each logo folder is created if needed and then emptied before the logo bitmaps are freed
        ' and the files are copied back from the registered folder.
        MakeSubFolder(m_AlbumTempDataParentFolderPath, HeaderLogoFolder)
        Thumbnail.DeleteFolderPicFile(m_AlbumTempDataParentFolderPath & HeaderLogoFolder)
        MakeSubFolder(m_AlbumTempDataParentFolderPath, FooterLogoFolder)
        Thumbnail.DeleteFolderPicFile(m_AlbumTempDataParentFolderPath & FooterLogoFolder)
        DeleteHeaderFooterLogohBitmap(m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap)
        DeleteHeaderFooterLogohBitmap(m_HeaderFooterLogoInfo.FooterLogoInfo.hBitmap)
        HeaderFooterRefresh()

        HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextHeader)
        HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextFooter)

        m_RegHeaderLogoKind = EnumRegLogoKind.MM_OwnRegLogo
        m_RegFooterLogoKind = EnumRegLogoKind.MM_OwnRegLogo
    End Sub

    Public Sub DeleteAlbumThumbBitmap(ByVal Index As Integer)
        Dim i As Integer

        ' Runs from entry 0, unlike the emptiness check, and zeroes each handle after freeing it
        ' so a repeated call does not free it twice. Any error, such as an index with no array, is
        ' swallowed.
        Try
            For i = 0 To GetUbound(tempAlbumThumbBitmap(Index), 0)
                If tempAlbumThumbBitmap(Index)(i).hBitmap <> 0 Then
                    cAPIFunctions.DeleteObject(tempAlbumThumbBitmap(Index)(i).hBitmap)
                    tempAlbumThumbBitmap(Index)(i).hBitmap = 0
                End If
                tempAlbumThumbBitmap(Index)(i).strFileName = String.Empty
            Next i
        Catch
        End Try
    End Sub

    Public Sub DeleteExPichBitmap()
        Dim i As Integer

        For i = 0 To GetUbound(ExPichBitmap, 0)
            ' Every handle ends up zero whether or not it was valid, so the array can be refilled
            ' without stale values.
            If IsExPichBitmapValid(ExPichBitmap(i).Handle) Then
                cAPIFunctions.DeleteObject(ExPichBitmap(i).Handle)
                ExPichBitmap(i).Handle = 0
            Else
                ExPichBitmap(i).Handle = 0
            End If
        Next i
    End Sub


    '----------------------------------------------------------------
    '    êÊì™ÉyÅ[ÉWÇ©ÇÁÇPÉyÅ[ÉWÇãÅÇﬂÇÈ
    '----------------------------------------------------------------
    Public Sub SetExPichBitmapArray()
        ' Sizes ExPichBitmap to hold one entry per picture on the current page, or on both facing
        ' pages when the layout is not single-page.
        Dim intKosu1 As Integer

        ' Bitmaps are freed before ReDim discards the old array, or their handles would be lost.
        DeleteExPichBitmap()

        intKosu1 = GetKosu(m_PageNumL)

        If LayoutType = LayoutPage.SinglePage Then
            ReDim ExPichBitmap(intKosu1 - 1)
        Else
            Dim intKosu2 As Integer = GetKosu(m_PageNumL + 1)
            ' For example 4 pictures on the left page and 6 on the right give an upper bound of 9,
            ' ten entries; a count of 0 on a single page gives an empty array.
            ReDim ExPichBitmap(intKosu1 + intKosu2 - 1)
        End If

        DeleteExPichBitmap()
    End Sub

    ''' <summary>
    ''' frm is late-bound, so it must expose every member used below or the call fails at run time.
    ''' </summary>
    Public Sub AllAlbumControlDispose(ByVal frm As Object)
        Dim i As Integer

        With frm
            ' Each indexed control group is disposed entry by entry, and the single controls after
            ' the loops are disposed once each.
            For i = 0 To GetUbound(.ExPic, 0)
                .DisposeExPic(i)
            Next i

            For i = 0 To GetUbound(.ExMamezu, 0)
                .DisposeExMamezu(i)
            Next i

            For i = 0 To GetUbound(.ExComment, 0)
                .DisposeComment(i)
            Next i

            For i = 0 To GetUbound(.ExTitle, 0)
                .DisposeTitle(i)
            Next i

            For i = 0 To GetUbound(.TextHeader, 0)
                .DisposeHeader(i)
            Next i

            For i = 0 To GetUbound(.TextFooter, 0)
                .DisposeFooter(i)
            Next i

            For i = 0 To GetUbound(.PagePanel, 0)
                .DisposePagePanel(i)
            Next i

            For i = 0 To GetUbound(.PageStripe, 0)
                .DisposePageStripe(i)
            Next i

            .DisposeSplitterBar()
            .DisposePageSlideBar()
            .DisposeTextPageNum()
            .DisposeLabelPageNum()
        End With
    End Sub

    Public Sub ScrollDoRefresh()

        ' A single-page layout has only panel 0 to refresh; other layouts also refresh panel 1.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            cAlbum1.PagePanelIntersectRefresh(0)
        Else
            cAlbum1.PagePanelIntersectRefresh(0)
            cAlbum1.PagePanelIntersectRefresh(1)
        End If

    End Sub


End Module
End Namespace
