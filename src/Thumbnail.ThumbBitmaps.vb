' Builds and keeps the per-slot thumbnail bitmaps of the Thumbnail form. AddThumbNailPic appends
' one file by growing the parallel slot arrays, mapping its display index to a slot through Q (and
' L in list mode), and then redrawing and selecting it. SetThumb makes one slot's bitmap in one of
' two ways: it takes the stored catalog thumbnail, or it decodes the file with DrawPic and scales
' it into a MyW by MyH 24-bit DIB on a light gray ground, falling back to the file icon.
' SetOneThumbNailhBitmap and SetThumbNailhBitmap prepare the catalog state, the BITMAPINFO and a
' font on a device context before calling SetThumb, and afterwards close the catalog, select the
' old font back and delete the font they made. Display indices below intFolderKen are folders, and
' display index i maps to file entry i + 1 - intFolderKen.
#Region "Imports"
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
#End Region

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "Declare variables"

#End Region

    ''' <summary>
    ''' Appends strFileName as the last display entry and makes it the only selection. The old
    ''' intTotalKen becomes the new entry's display index and the incremented intFileKen its file
    ''' index. For example, with intFolderKen 2, intFileKen 3 and intTotalKen 5, the file goes to
    ''' display index 5 and strMyFile(4), and the selection records file position 3, shown at 3 + 2
    ''' = 5.
    ''' </summary>
    Public Sub AddThumbNailPic(ByVal strFileName As String)
        Dim TotalFileNum As Integer
        Dim FileNum As Integer
        Dim OldFolderKen As Integer
        Dim OriginalTotalKen As Integer
        Dim newindex As Integer
        Dim target As Integer

        ' Counts are copied before the increments below, so every growth test compares against the
        ' count without the new file.
        OldFolderKen = intFolderKen
        OriginalTotalKen = intTotalKen
        TotalFileNum = intTotalKen
        If GetUbound(Q, 0) >= 0 Then
            ' The slot comes from GetTargetIndex(Q) before any array grows, and Q(TotalFileNum) is
            ' set to it further down; when Q is empty nothing grows here and target stays 0.
            target = GetTargetIndex(Q)
            ' Q is full when its upper bound is at most OriginalTotalKen - 1; then Q and each
            ' per-slot Thumb array grow by one together, so a slot index stays valid in all of
            ' them.
            If OriginalTotalKen - 1 >= GetUbound(Q, 0) Then
                ReDim Preserve ThumbBitmap(GetUbound(ThumbBitmap, 0) + 1)
                ReDim Preserve ThumbDateTime(GetUbound(ThumbDateTime, 0) + 1)
                ReDim Preserve ThumbPicDateTime(GetUbound(ThumbPicDateTime, 0) + 1)
                ReDim Preserve ThumbBitCount(GetUbound(ThumbBitCount, 0) + 1)
                ReDim Preserve ThumbPicSize(GetUbound(ThumbPicSize, 0) + 1)
                ReDim Preserve Q(GetUbound(Q, 0) + 1)
            End If
        End If
        ' ThumbFileName and ThumbAdded are grown by their own bounds, since they are tested apart
        ' from Q.
        If GetUbound(ThumbFileName, 0) >= 0 Then
            If OriginalTotalKen - 1 >= GetUbound(ThumbFileName, 0) Then
                ReDim Preserve ThumbFileName(GetUbound(ThumbFileName, 0) + 1)
            End If
        End If
        If GetUbound(ThumbAdded, 0) >= 0 Then
            If OriginalTotalKen - 1 >= GetUbound(ThumbAdded, 0) Then
                ReDim Preserve ThumbAdded(GetUbound(ThumbAdded, 0) + 1)
            End If
        End If

        ' Both counters advance together; strMyFile grows only when the new file index passes its
        ' bound, keeping existing entries.
        intFileKen = intFileKen + 1
        intTotalKen = intTotalKen + 1
        If intFileKen > GetUbound(strMyFile, 0) Then
            ReDim Preserve strMyFile(intFileKen)
        End If
        FileNum = intFileKen
        ' The mapping and the slot's name are written only when Q reaches the new display index.
        If GetUbound(Q, 0) >= TotalFileNum Then
            Q(TotalFileNum) = target
            ThumbFileName(Q(TotalFileNum)) = strFileName
        End If
        strMyFile(FileNum) = strFileName

        ' PicNumStorage is resized to the new file count with Preserve; only its entry 1 is
        ' written below.
        ReDim Preserve PicNumStorage(intFileKen)

        ' The timestamp is the file's last write time under mstrPath, stored in the slot Q maps
        ' the new index to.
        If FlagDate = True Then
            If GetUbound(ThumbDateTime, 0) >= Q(TotalFileNum) Then
                ThumbDateTime(Q(TotalFileNum)) = System.IO.File.GetLastWriteTime(mstrPath & strFileName)
            End If
        End If
        ' List mode keeps a second map L with its own list arrays, grown by the same full-array
        ' rule as Q, and writes the name again through L's slot.
        If m_ThumbNailMode = EnumThumbNailMode.MM_ListMode Then
            target = GetTargetIndex(L)
            If OriginalTotalKen - 1 >= GetUbound(L, 0) Then
                ReDim Preserve ListThumbPicDate(GetUbound(ListThumbPicDate, 0) + 1)
                ReDim Preserve ListThumbPicSize(GetUbound(ListThumbPicSize, 0) + 1)
                ReDim Preserve ListThumbFileSize(GetUbound(ListThumbFileSize, 0) + 1)
                ReDim Preserve L(GetUbound(L, 0) + 1)
            End If
            L(TotalFileNum) = target
            If GetUbound(ThumbFileName, 0) >= L(TotalFileNum) Then
                Me.ThumbFileName(L(TotalFileNum)) = strFileName
            End If
        End If
        ' After redraw and rearrangement, PicNumStorage(1) and m_LastSelectedNum hold the
        ' zero-based file position FileNum - 1; adding intFolderKen turns it back into the display
        ' index to scroll to.
        OneThumbNailRefresh(TotalFileNum, FileNum)
        ArrangePanel(True, 0)
        m_SelectedTotalNum = 1
        PicNumStorage(1) = FileNum - 1
        m_LastSelectedNum = FileNum - 1
        FlagThumbnailSelected = True
        ThumbnailPicEnsureVisibleEx(PicNumStorage(1) + intFolderKen)
    End Sub
    ''' <summary>
    ''' Returns the current user's Accessibility TextScaleFactor as a percentage, or 100 when the
    ''' key or value is missing, reading throws, the value lies outside 100 to 300, or
    ''' m_FlagEnlargeText is off.
    ''' </summary>
    Private Function GetTextScaleFactor() As Single

        Dim TextScaleFactorKey As RegistryKey
        Dim TextScaleFactorValue As Single = 100

        TextScaleFactorKey = Registry.CurrentUser
        Try
            TextScaleFactorKey = TextScaleFactorKey.OpenSubKey("Software\Microsoft\Accessibility", False)

            If Not (TextScaleFactorKey Is Nothing) Then

                ' CSng converts whatever type the value was stored as; a value that cannot convert
                ' throws and lands in the Catch, giving 100.
                TextScaleFactorValue = CSng(TextScaleFactorKey.GetValue("TextScaleFactor", 100.0#))

                TextScaleFactorKey.Close()

            End If
        Catch
            TextScaleFactorValue = 100
        End Try

        ' Out-of-range values fall back to 100 rather than being clamped: 350 gives 100, not 300.
        If TextScaleFactorValue < 100 Or TextScaleFactorValue > 300 Then
            TextScaleFactorValue = 100
        End If

        ' The option switch is tested last, so with it off the result is 100 whatever the registry
        ' holds.
        If m_FlagEnlargeText = False Then
            TextScaleFactorValue = 100
        End If

        Return TextScaleFactorValue
    End Function
    ''' <summary>
    ''' Scales a 9-point base by the percentage: 150 gives 13.5 and 125 gives 11.25. Callers pass
    ''' the result through CInt, which rounds halves to even, so these become 14 and 11.
    ''' </summary>
    Private Function GetThumbNailFontSize() As Single
        Dim TextScaleFactorValue As Single

        TextScaleFactorValue = GetTextScaleFactor() / 100
        Return 9 * TextScaleFactorValue
    End Function

    ''' <summary>
    ''' Refills ThumbFileName for every file display index, using D (a display-to-slot map such as Q
    ''' or L) to find each entry's slot. Names come from strRecycleBinFile in recycle bin mode and
    ''' from strMyFile otherwise, both at FileNum + 1 - intFolderKen. The loop stops at the first
    ''' display index beyond D, and slots past ThumbFileName or ThumbDateTime are skipped.
    ''' </summary>
    Private Sub SetThumbFileName(ByVal D() As Integer)
        Dim i As Integer
        Dim targetFF As String
        Dim FileNum As Integer
        Dim NowIndex As Integer

        NowIndex = intFolderKen

        For FileNum = NowIndex To intTotalKen - 1
            If FileNum >= intFolderKen Then
                If FileNum > GetUbound(D, 0) Then
                    Exit For
                End If
                i = D(FileNum)

                If m_FlagRecycleBin = False Then
                    targetFF = strMyFile(FileNum + 1 - intFolderKen)
                Else
                    targetFF = strRecycleBinFile(FileNum + 1 - intFolderKen)
                End If
                If i <= GetUbound(ThumbFileName, 0) Then
                    ThumbFileName(i) = targetFF
                End If
                ' The date line (撮影日の表示) of the file, as mnuDate_Click fills it.
                If FlagDate AndAlso i <= GetUbound(ThumbDateTime, 0) Then
                    ' The time is always read from the strMyFile entry joined to mstrPath, in
                    ' either mode.
                    ThumbDateTime(i) = System.IO.File.GetLastWriteTime(mstrPath & strMyFile(FileNum + 1 - intFolderKen))
                End If
            End If
        Next FileNum
    End Sub
    ''' <summary>
    ''' Builds the bitmap for display index i into slot Q(i). It returns False only when i is a
    ''' folder index or lies past Q; every other path returns True, even when nothing was drawn.
    ''' With a catalog it uses the stored thumbnail, and decodes and appends to the catalog only
    ''' when the lookup gives -1. Without a catalog it decodes with DrawPic and, when
    ''' emFlagCatalogOpen is set, writes through emFileHandle. A decode that fails or yields no
    ''' bitmap puts the file icon in the slot.
    ''' </summary>
    Private Function SetThumb(ByVal i As Integer, ByVal FlagWPD As Boolean, ByVal bmpInfo As BITMAPINFO, ByVal pHDC As Integer, ByVal IsCatalogExist As Boolean, ByVal FlagUseExifPic As Boolean) As Boolean
        Dim RetCode As Integer
        Dim SourcebhBitmap As Integer
        Dim NowTargetMemoryDC As Integer
        Dim nowhBitmap As Integer
        Dim bm As BitmapEx
        Dim PicWidth As Integer
        Dim PicHeight As Integer
        Dim NowOldBitmap As Integer
        Dim NowTargetOldBitmap As Integer
        Dim NowTargetMemoryDC2 As Integer
        Dim NowOldBitmap2 As Integer
        Dim NowNewBitmap2 As Integer
        Dim ptr2 As Integer
        Dim DestinationPictureWidth As Integer
        Dim DestinationPictureHeight As Integer
        Dim TargetDistinationPictureHeight As Integer
        Dim TargetDistinationPictureWidth As Integer
        Dim BitCount As Integer
        Dim ThumbHeight As Integer
        Dim ThumbWidth As Integer
        Dim xSrcPoint As Integer
        Dim ySrcPoint As Integer
        Dim IsHeic As Boolean

        Dim TargetFileName As String = vbNullChar
        Dim TargetFilePathName As String

        Dim FlagUseCatalog As Boolean = m_FlagUseCatalog

        If i < intFolderKen Then
            Return (False)
        End If
        If i > GetUbound(Q, 0) Then
            Return (False)
        End If

        Dim FlagCatalogRead As Integer
        Dim RetCode1 As Integer

        Dim TargetIndex As Integer = Q(i)


        ' In normal mode strMyFile holds names joined to mstrPath. In recycle bin mode strMyFile
        ' gives the path, while strRecycleBinFile gives the name used for the HEIC test and
        ' catalog keys.
        If m_FlagRecycleBin = False Then
            TargetFileName = strMyFile(i + 1 - intFolderKen)
            TargetFilePathName = mstrPath & TargetFileName
        Else
            TargetFilePathName = strMyFile(i + 1 - intFolderKen)
            TargetFileName = strRecycleBinFile(i + 1 - intFolderKen)
        End If

        ' The HEIC test runs only with FlagWPD. A HEIC slot's old bitmap is deleted and zeroed so
        ' it is rebuilt, and HEIC files bypass catalog reads and writes.
        If FlagWPD = True Then
            If cAlbum1.IsHeic(TargetFileName) = True Then
                IsHeic = True
                If ThumbBitmap(TargetIndex) <> 0 Then
                    DeleteObject(ThumbBitmap(TargetIndex))
                    ThumbBitmap(TargetIndex) = 0
                End If
            Else
                IsHeic = False
            End If
        Else
            IsHeic = False
        End If

        ' A lookup that throws gets one retry: the mapping is dropped, the catalog reopened and
        ' the lookup repeated. If the reopen gives 0, FlagCatalogRead stays 0 and this call draws
        ' nothing.
        If IsCatalogExist = True And IsHeic = False Then
            Try
                FlagCatalogRead = GetCatalogThumbNail(TargetFileName, SourcebhBitmap, PicWidth, PicHeight, BitCount)
            Catch
                CatalogFileUnMap()
                FlagCatalogRead = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                If FlagCatalogRead <> 0 Then
                    IsCatalogExist = True
                    FlagCatalogRead = GetCatalogThumbNail(TargetFileName, SourcebhBitmap, PicWidth, PicHeight, BitCount)
                Else
                    IsCatalogExist = False
                End If
            End Try
            ' On result 1 with a handle, the catalog bitmap itself becomes the slot's bitmap, and
            ' the size string uses the width and height the catalog returned.
            If FlagCatalogRead = 1 And SourcebhBitmap <> 0 Then
                ThumbBitmap(TargetIndex) = SourcebhBitmap
                ThumbBitCount(TargetIndex) = BitCount
                ThumbPicSize(TargetIndex) = PicWidth.ToString & "×" & PicHeight.ToString
            Else
                ' For -1 the mapping is dropped before decoding, because the catalog is appended
                ' to and reopened afterwards. Results other than 1 and -1 leave the slot
                ' untouched.
                If FlagCatalogRead = -1 Then
                    CatalogFileUnMap()
                    RetCode1 = DrawPic(TargetFilePathName, SourcebhBitmap, MyW, MyH, FlagUseExifPic, _
                                      ThumbWidth, ThumbHeight, BitCount, True, False)
                    If RetCode1 = 0 Then
                        If SourcebhBitmap <> 0 Then
                            ThumbBitCount(TargetIndex) = BitCount
                            ThumbPicSize(TargetIndex) = _
                            ThumbWidth.ToString & "×" & ThumbHeight.ToString
                            ' The decoded bitmap is selected into its own memory DC so StretchBlt
                            ' can read it. Its real size comes from GetBitmapObject, while
                            ' ThumbPicSize keeps the sizes DrawPic reported.
                            NowTargetMemoryDC = CreateCompatibleDC(pHDC)
                            NowTargetOldBitmap = SelectObject(NowTargetMemoryDC, SourcebhBitmap)
                            GetBitmapObject(SourcebhBitmap, Marshal.SizeOf(GetType(BitmapEx)), bm)
                            PicWidth = bm.bmWidth
                            PicHeight = bm.bmHeight

                            ' PicRect yields the destination origin and size inside MyW by MyH for
                            ' a PicWidth by PicHeight source; the rest of the DIB keeps the gray
                            ' fill.
                            PicRect(xSrcPoint, DestinationPictureWidth, ySrcPoint, DestinationPictureHeight, _
                                    PicWidth, PicHeight, MyH, MyW)

                            ' The new DIB takes its MyW by MyH, 24-bit layout from bmpInfo; a
                            ' nonzero handle means it was created.
                            nowhBitmap = CreateDIBSection(pHDC, bmpInfo, 0, ptr2, 0, 0)
                            If nowhBitmap Then
                                NowTargetMemoryDC2 = CreateCompatibleDC(pHDC)
                                NowOldBitmap2 = SelectObject(NowTargetMemoryDC2, nowhBitmap)
                                Dim ThumbRc As RECTEx
                                Dim hBrush As Integer
                                Dim hPrevBrush As Integer

                                SetRect(ThumbRc, 0, 0, MyW, MyH)
                                ' RGB E0 is a light gray (224 per channel). The brush is selected
                                ' back out before DeleteObject, because GDI objects should not be
                                ' deleted while selected.
                                hBrush = CreateSolidBrush(RGB(&HE0, &HE0, &HE0))
                                hPrevBrush = SelectObject(NowTargetMemoryDC2, hBrush)
                                FillRect(NowTargetMemoryDC2, ThumbRc, hBrush)
                                SelectObject(NowTargetMemoryDC2, hPrevBrush)
                                DeleteObject(hBrush)
                                ' When PicQuality is HALFTONE, GDI requires the brush origin to be
                                ' set after choosing the stretch mode, which is why SetBrushOrgEx
                                ' follows.
                                SetStretchBltMode(NowTargetMemoryDC2, PicQuality)
                                SetBrushOrgEx(NowTargetMemoryDC2, 0, 0, 0)
                                ' SRCCOPY makes the scaled picture replace the gray
                                ' fill inside the destination rectangle.
                                RetCode = _
                                    StretchBlt(NowTargetMemoryDC2, xSrcPoint, ySrcPoint, DestinationPictureWidth, DestinationPictureHeight, _
                                               NowTargetMemoryDC, 0, 0, PicWidth, PicHeight, cAPIFunctions.SRCCOPY)
                                ' The DIB is deselected before its DC is deleted, so the handle
                                ' stays alive for ThumbBitmap and can be selected into other DCs
                                ' later.
                                SelectObject(NowTargetMemoryDC2, NowOldBitmap2)
                                DeleteDC(NowTargetMemoryDC2)
                                ThumbBitmap(TargetIndex) = nowhBitmap
                            End If
                            SelectObject(NowTargetMemoryDC, NowTargetOldBitmap)
                            DeleteDC(NowTargetMemoryDC)
                            ' The decoded source is deleted only after 281 has deselected it from
                            ' its DC.
                            DeleteObject(SourcebhBitmap)
                            ' After appending the new thumbnail by path, the catalog is reopened
                            ' so that later lookups in the same run find the entry.
                            RetCode1 = SaveForAppendCatalogThumbnail(emCatalogFilePath, mstrPath, TargetFileName, pHDC, _
                                                                        nowhBitmap, MyW, MyH, BitCount, ThumbWidth, ThumbHeight)
                            RetCode1 = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                            If RetCode1 <> 0 Then
                                IsCatalogExist = True
                            Else
                                IsCatalogExist = False
                            End If

                        Else
                            ' DrawPic succeeded but returned no bitmap, so the file icon is drawn
                            ' into a fresh DIB and appended in its place.
                            nowhBitmap = CreateDIBSection(pHDC, bmpInfo, 0, ptr2, 0, 0)
                            If nowhBitmap Then
                                DrawFileIcon(mstrPath & TargetFileName, nowhBitmap, pHDC)
                                ThumbBitmap(TargetIndex) = nowhBitmap
                            End If
                            RetCode1 = SaveForAppendCatalogThumbnail(emCatalogFilePath, mstrPath, TargetFileName, pHDC, _
                                                                        nowhBitmap, MyW, MyH, BitCount, ThumbWidth, ThumbHeight)
                            RetCode1 = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                            If RetCode1 <> 0 Then
                                IsCatalogExist = True
                            Else
                                IsCatalogExist = False
                            End If
                        End If
                    Else
                        nowhBitmap = CreateDIBSection(pHDC, bmpInfo, 0, ptr2, 0, 0)
                        If nowhBitmap Then
                            DrawFileIcon(mstrPath & TargetFileName, nowhBitmap, pHDC)
                            ThumbBitmap(TargetIndex) = nowhBitmap
                        End If
                        RetCode1 = SaveForAppendCatalogThumbnail(emCatalogFilePath, mstrPath, TargetFileName, pHDC, _
                                                                    nowhBitmap, MyW, MyH, BitCount, ThumbWidth, ThumbHeight)
                        RetCode1 = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                        If RetCode1 <> 0 Then
                            IsCatalogExist = True
                        Else
                            IsCatalogExist = False
                        End If
                    End If
                End If
            End If
            ' Every catalog path ends here with True, whether or not a bitmap was stored.
            Return (True)
        End If
        ' Reached without a catalog or for HEIC files; the decode and scaling steps match the
        ' catalog branch above.
        RetCode1 = DrawPic(TargetFilePathName, SourcebhBitmap, MyW, MyH, FlagUseExifPic, _
                          ThumbWidth, ThumbHeight, BitCount, True, False)
        If RetCode1 = 0 Then
            If SourcebhBitmap <> 0 Then
                ThumbBitCount(TargetIndex) = BitCount
                ThumbPicSize(TargetIndex) = _
                ThumbWidth.ToString & "×" & ThumbHeight.ToString
                NowTargetMemoryDC = CreateCompatibleDC(pHDC)
                NowTargetOldBitmap = SelectObject(NowTargetMemoryDC, SourcebhBitmap)
                GetBitmapObject(SourcebhBitmap, Marshal.SizeOf(GetType(BitmapEx)), bm)
                PicWidth = bm.bmWidth
                PicHeight = bm.bmHeight

                PicRect(xSrcPoint, DestinationPictureWidth, ySrcPoint, DestinationPictureHeight, _
                        PicWidth, PicHeight, MyH, MyW)

                nowhBitmap = CreateDIBSection(pHDC, bmpInfo, 0, ptr2, 0, 0)
                If nowhBitmap Then
                    NowTargetMemoryDC2 = CreateCompatibleDC(pHDC)
                    NowOldBitmap2 = SelectObject(NowTargetMemoryDC2, nowhBitmap)
                    Dim ThumbRc As RECTEx
                    Dim hBrush As Integer
                    Dim hPrevBrush As Integer

                    SetRect(ThumbRc, 0, 0, MyW, MyH)
                    hBrush = CreateSolidBrush(RGB(&HE0, &HE0, &HE0))
                    hPrevBrush = SelectObject(NowTargetMemoryDC2, hBrush)
                    FillRect(NowTargetMemoryDC2, ThumbRc, hBrush)
                    SelectObject(NowTargetMemoryDC2, hPrevBrush)
                    DeleteObject(hBrush)

                    SetStretchBltMode(NowTargetMemoryDC2, PicQuality)
                    SetBrushOrgEx(NowTargetMemoryDC2, 0, 0, 0)
                    RetCode = _
                        StretchBlt(NowTargetMemoryDC2, xSrcPoint, ySrcPoint, DestinationPictureWidth, DestinationPictureHeight, _
                        NowTargetMemoryDC, 0, 0, PicWidth, PicHeight, cAPIFunctions.SRCCOPY)
                    SelectObject(NowTargetMemoryDC2, NowOldBitmap2)
                    DeleteDC(NowTargetMemoryDC2)
                    ThumbBitmap(TargetIndex) = nowhBitmap
                End If
                SelectObject(NowTargetMemoryDC, NowTargetOldBitmap)
                DeleteDC(NowTargetMemoryDC)
                DeleteObject(SourcebhBitmap)
                ' SaveCatalogThumbnail writes through the already open emFileHandle rather than
                ' appending by path, and is skipped for HEIC files and when no catalog is open.
                If IsHeic = False Then
                    If Me.emFlagCatalogOpen = True Then
                        RetCode1 = SaveCatalogThumbnail(TargetFileName, pHDC, nowhBitmap, MyW, MyH, _
                        BitCount, ThumbWidth, ThumbHeight, Me.emFileHandle)
                    End If
                End If
            Else
                nowhBitmap = CreateDIBSection(pHDC, bmpInfo, 0, ptr2, 0, 0)
                If nowhBitmap Then
                    DrawFileIcon(TargetFilePathName, nowhBitmap, pHDC)
                    ThumbBitmap(TargetIndex) = nowhBitmap
                End If
                If IsHeic = False Then
                    If Me.emFlagCatalogOpen = True Then
                        RetCode1 = SaveCatalogThumbnail(TargetFileName, pHDC, nowhBitmap, MyW, MyH, _
                        BitCount, ThumbWidth, ThumbHeight, Me.emFileHandle)
                    End If
                End If
            End If
        Else
            ' A nonzero DrawPic result is treated as failure and the file icon is used.
            nowhBitmap = CreateDIBSection(pHDC, bmpInfo, 0, ptr2, 0, 0)
            If nowhBitmap Then
                DrawFileIcon(TargetFilePathName, nowhBitmap, pHDC)
                ThumbBitmap(TargetIndex) = nowhBitmap
            End If
            If IsHeic = False Then
                If Me.emFlagCatalogOpen = True Then
                    RetCode1 = SaveCatalogThumbnail(TargetFileName, pHDC, nowhBitmap, MyW, MyH, _
                    BitCount, ThumbWidth, ThumbHeight, Me.emFileHandle)
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds a single display index on the caller's device context. It opens the catalog only
    ''' when the catalog is enabled outside recycle bin mode, and sets up the same 24-bit BITMAPINFO
    ''' and thumbnail font as the batch routine. SetThumb is called with FlagWPD off, so its HEIC
    ''' branch is not taken here, and its result is ignored. Afterwards the catalog is closed and
    ''' the DC's font restored.
    ''' </summary>
    Private Sub SetOneThumbNailhBitmap(ByVal pHDC As Integer, ByVal i As Integer)
        Dim bmpInfo As New BITMAPINFO
        Dim FontName As String
        Dim FontSize As Integer
        Dim FontWeight As Integer
        Dim FlagWPD As Boolean
        Dim hFont As Integer
        Dim OldhFont As Integer
        Dim FlagUseExifPic As Boolean
        Dim IsCatalogExist As Boolean
        Dim RetCode As Integer

        If m_FlagRecycleBin = False Then
            If m_FlagUseCatalog = False Then
                IsCatalogExist = False
            Else
                RetCode = ReadOpenCatalogFile(Me.emCatalogFilePath, mstrPath)
                If RetCode <> 0 Then
                    IsCatalogExist = True
                Else
                    IsCatalogExist = False
                End If
            End If
        Else
            IsCatalogExist = False
        End If

        FlagUseExifPic = m_FlagUseExifPic

        bmpInfo.Initialize()
        ' biSize is the marshalled header size. A positive biHeight makes a bottom-up DIB, and
        ' biCompression 0 is BI_RGB.
        bmpInfo.bmiHeader.biSize = Marshal.SizeOf(bmpInfo.bmiHeader)
        bmpInfo.bmiHeader.biBitCount = 24
        bmpInfo.bmiHeader.biHeight = Me.MyH
        bmpInfo.bmiHeader.biWidth = Me.MyW
        bmpInfo.bmiHeader.biPlanes = 1
        bmpInfo.bmiHeader.biCompression = 0
        FontName = "MS UI Gothic"
        ' The point size is rounded to a whole number before CPointToPixelY converts it into the
        ' pixel height passed to CreateFont.
        FontSize = CInt(GetThumbNailFontSize())
        FontWeight = ToolTipWidth
        Dim Tmp As Single
        Tmp = FontSize * CPointToPixelY
        ' Charset argument 1 is DEFAULT_CHARSET, and the weight is taken from ToolTipWidth as it
        ' stands.
        hFont = CreateFont(CInt(Tmp), _
        0, 0, 0, FontWeight, 0, 0, 0, 1, 0, 0, 0, 0, FontName)
        ' The previous font is kept so it can be selected back before hFont is deleted.
        OldhFont = SelectObject(pHDC, hFont)

        FlagWPD = False

        SetThumb(i, FlagWPD, bmpInfo, pHDC, IsCatalogExist, FlagUseExifPic)
        CloseCatalogFile()
        SelectObject(pHDC, OldhFont)
        DeleteObject(hFont)
    End Sub

    ''' <summary>
    ''' Builds and draws thumbnails for display indices StartThumbIndex through EndThumbIndex on
    ''' PicPanel, returning True only when the loop runs to the end. With FlagInitialize False it
    ''' decides the catalog state itself, clears the panel, redraws visible folders and finally
    ''' draws the selection line. With FlagInitialize True it uses the caller's IsCatalogExist.
    ''' DoEvents runs after each item, so the UI can stop the run through
    ''' FlagThumbNailShowCompleted, m_FlagBreak or FlagFormClosed.
    ''' </summary>
    Private Function SetThumbNailhBitmap(ByVal StartThumbIndex As Integer, ByVal EndThumbIndex As Integer, _
                ByVal FlagInitialize As Boolean, ByVal IsCatalogExist As Boolean, _
                    ByVal FlagWPD As Boolean, Optional ByVal FlagDeleteThumbBitmap As Boolean = True) As Boolean

        Dim FontName As String
        Dim FontSize As Integer
        Dim FontWeight As Integer
        Dim hFont As Integer
        Dim OLdhFont As Integer
        Dim bmpInfo As New BITMAPINFO
        Dim pHDC As Integer
        Dim i As Integer
        Dim g As Graphics = Nothing
        Dim FlagUseExifPic As Boolean
        Dim RetCode As Integer
        Dim FlagCatalogRead As Integer
        Dim iii As Integer
        Dim Tmp As Single
        Dim NowVisibleRow As Integer
        Dim NowOffset As Integer
        Dim ThumbIndex As Integer
        ' The catalog setting read on entry is written back on both early returns, undoing any
        ' change made while DoEvents ran.
        Dim FlagUseCatalog As Boolean = m_FlagUseCatalog

        g = PicPanel.CreateGraphics()
        ' File bitmaps from intFolderKen upward are freed and zeroed so the loop rebuilds them;
        ' folder slots are kept, and nothing is freed in recycle bin mode.
        If FlagDeleteThumbBitmap = True Then
            If m_FlagRecycleBin = False Then
                For ThumbIndex = intFolderKen To GetUbound(ThumbBitmap, 0)
                    If ThumbBitmap(ThumbIndex) Then
                        DeleteObject(ThumbBitmap(ThumbIndex))
                        ThumbBitmap(ThumbIndex) = 0
                    End If
                Next
            End If
        End If

        PicPanel.Refresh()
        If FlagInitialize = False Then
            If m_FlagRecycleBin = False Then
                If m_FlagUseCatalog = False Then
                    IsCatalogExist = False
                Else
                    FlagCatalogRead = 0
                    ' ReadOpenCatalogFile is called only when the catalog file exists; otherwise
                    ' the catalog counts as absent.
                    If My.Computer.FileSystem.FileExists(emCatalogFilePath) = True Then
                        FlagCatalogRead = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                    End If
                    If FlagCatalogRead <> 0 Then
                        IsCatalogExist = True
                    Else
                        IsCatalogExist = False
                    End If
                End If
                g.Clear(PicPanel.BackColor)
            Else
                IsCatalogExist = False
            End If
            FlagThumbNailShowCompleted = False
            PicPanel.Refresh()
        End If

        FlagUseExifPic = m_FlagUseExifPic

        bmpInfo.Initialize()
        bmpInfo.bmiHeader.biSize = Marshal.SizeOf(bmpInfo.bmiHeader)
        bmpInfo.bmiHeader.biBitCount = 24
        bmpInfo.bmiHeader.biHeight = Me.MyH
        bmpInfo.bmiHeader.biWidth = Me.MyW
        bmpInfo.bmiHeader.biPlanes = 1
        bmpInfo.bmiHeader.biCompression = 0

        ' GetHdc holds g until ReleaseHdc, so each exit releases the handle before g.Dispose.
        pHDC = CInt(g.GetHdc())

        FontName = "MS UI Gothic"
        FontSize = CInt(GetThumbNailFontSize())
        FontWeight = ToolTipWidth
        Tmp = FontSize * CPointToPixelY
        hFont = CreateFont(CInt(Tmp), _
        0, 0, 0, FontWeight, 0, 0, 0, 1, 0, 0, 0, 0, FontName)
        OLdhFont = SelectObject(pHDC, hFont)

        If FlagInitialize = False Then
            ' An index is visible when index minus m_PicRow * m_colConst falls in 0 to intThumbKen
            ' - 1. With m_PicRow 2, m_colConst 4 and intThumbKen 12, indices 8 to 19 are drawn at
            ' offsets 0 to 11.
            For iii = 0 To intFolderKen - 1
                If iii - (m_PicRow * m_colConst) >= 0 And iii - (m_PicRow * m_colConst) <= intThumbKen - 1 Then
                    NowOffset = iii - (m_PicRow * m_colConst)
                    DrawDetail(pHDC, NowOffset, Q(iii), iii)
                End If
            Next
        End If
        NowVisibleRow = m_colConst * RetThumbNailVisibleRow()
        If IsCatalogExist = False Then
            NowVisibleRow = 0
        End If
        For i = StartThumbIndex To EndThumbIndex
            If i <= GetUbound(Q, 0) Then
                ' Setting ProgressBar Value outside Minimum to Maximum throws, so Maximum must
                ' reach EndThumbIndex + 1.
                If m_FlagThumbNailShowStepByStep = False Then
                    ProgressBar1.Value = i + 1
                End If
                ' Only empty slots are rebuilt. A False from SetThumb, for a folder index or one
                ' past Q, skips drawing.
                If ThumbBitmap(Q(i)) = 0 Then
                    If SetThumb(i, FlagWPD, bmpInfo, pHDC, IsCatalogExist, FlagUseExifPic) = False Then
                        Continue For
                    End If
                End If
                If i - (m_PicRow * m_colConst) >= 0 And i - (m_PicRow * m_colConst) <= intThumbKen - 1 Then
                    NowOffset = i - (m_PicRow * m_colConst)
                    DrawDetail(pHDC, NowOffset, Q(i), i)
                End If

                ' Pending input is processed here, and event handlers may set the flags tested
                ' next; this is the only point where a run can stop.
                System.Windows.Forms.Application.DoEvents()
                ' An abandoned run keeps the bitmaps built so far, only unmaps the catalog,
                ' restores the font, releases the HDC and returns False, leaving the progress bar
                ' as it is.
                If Me.FlagThumbNailShowCompleted = True Then
                    CatalogFileUnMap()
                    If hFont <> 0 Then
                        SelectObject(pHDC, OLdhFont)
                        DeleteObject(hFont)
                        hFont = 0
                    End If
                    If pHDC <> 0 Then
                        g.ReleaseHdc(pHDC)
                        pHDC = 0
                        g.Dispose()
                    End If
                    m_FlagDraw = False
                    Me.FlagPaint = False
                    m_FlagUseCatalog = FlagUseCatalog
                    Return False
                ElseIf m_FlagBreak = True Or Me.FlagFormClosed = True Then
                    ProgressBar1.Visible = False
                    ProgressBar1.Refresh()
                    If m_FlagBreak = False Then
                        DeleteThumbBitmap()
                    End If
                    CloseCatalogFile()
                    m_FlagBreak = False
                    Me.FlagPaint = False
                    If hFont <> 0 Then
                        SelectObject(pHDC, OLdhFont)
                        DeleteObject(hFont)
                        hFont = 0
                    End If
                    If pHDC <> 0 Then
                        g.ReleaseHdc(pHDC)
                        pHDC = 0
                        g.Dispose()
                    End If
                    m_FlagDraw = False
                    Me.FlagThumbNailShowCompleted = True
                    PicPanel.Refresh()
                    SetbtnBreakText(TriState.False)
                    If Me.FlagFolderMinimized = False Then
                        SetBtnThumbNailVisible(True)
                    End If
                    m_FlagUseCatalog = FlagUseCatalog
                    Return (False)
                End If
            End If
        Next
        ' On the normal end the catalog is closed, the old font restored before the HDC is
        ' released, and the catalog path recorded in PresentCatalogFilePath.
        CloseCatalogFile()
        SelectObject(pHDC, OLdhFont)
        DeleteObject(hFont)
        PresentCatalogFilePath = emCatalogFilePath
        If FlagInitialize = False Then
            DrawThumbNailSelectedLine(pHDC)
        End If
        If pHDC <> 0 Then
            g.ReleaseHdc(pHDC)
            pHDC = 0
            g.Dispose()
        End If
        ProgressBar1.Visible = False
        ProgressBar1.Refresh()
        btnBreak.Visible = False
        btnBreak.Refresh()
        ' Completion is flagged last, after the progress bar and break button are hidden.
        Me.FlagThumbNailShowCompleted = True
        Return True
    End Function


End Class
End Namespace
