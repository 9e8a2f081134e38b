' Copies or moves dropped files into the folder shown as thumbnails, then adds them to the
' thumbnail and list views without reloading the folder. AppDragDropPictureShow builds a 1-based
' list of the dropped paths and flags names already held in strMyFile. It asks about overwrites
' through frmPicOverWrite, then copies or moves the files and drops the entries the user declined.
' It then grows the parallel per-file arrays, appends the new names and extends the Q display
' order. Finally it renders a bitmap into either a new slot or the file's existing Q slot, and
' calls SubAppDragDropListShow to do the same for the L order when the list view is shown. The
' remaining methods rename, select or refresh a single thumbnail through the same Q, L and
' PicNumStorage indexing, and open album data from the current folder.
Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    '(m_PicRow +1,m_PicRow+2,m_PicRow+3,・・・・・,intThumbKen-1-m_PicRow)  = Q(M)


    Private Sub AppDragDropPictureShow(ByVal filePath() As String, ByVal Effect As DragDropEffects)

        ' FD records whether this drop is large enough to show the progress form.
        Dim FD As Boolean
        Dim strFile As String

        Dim pWidthGlass As Integer
        Dim pHeightGlass As Integer
        Dim MyRect As RECTEx

        Dim pWidth As Integer
        Dim pHeight As Integer
        Dim tHDC As Integer
        Dim bPointer As Integer
        Dim bm As BITMAPINFO
        bm = New BITMAPINFO
        Dim bE As BitmapEx
        Dim newW As Integer
        Dim bmpW As Integer
        Dim bmpH As Integer
        Dim retW As Integer
        Dim retH As Integer
        Dim tmpHDC As Integer
        Dim srcDC As Integer
        Dim srcOldBitmap As Integer
        Dim GdiNewBitmap As Integer
        Dim tmpHsv0 As Integer
        Dim GdiOldBitmap As Integer
        Dim brush As Integer
        Dim brushPrev As Integer
        Dim SigmaHDC As Integer
        Dim SigmaHsv0 As Integer
        Dim tmpMaxSheetIndex As Integer
        Dim i As Integer
        Dim j As Integer
        Dim s As Integer
        Dim Destination3 As Integer
        Dim strResultFolder As String
        Dim blnSrc() As Boolean '同じ名前のファイルが現フォルダーに存在する場合は0 OK
        Dim bln2() As Boolean  '同じ名前のファイルが現フォルダーに存在する場合は0 OK
        ' intDest1 keeps the zero-based strMyFile position of an already listed name, which is
        ' later added to intFolderKen to find that file's Q slot.
        Dim intDest1() As Integer
        Dim NewDestinationCount As Integer
        Dim anum1 As Integer
        Dim successValue As Integer
        Dim oldNum As Integer

        Dim ArrSagasimo() As String
        Dim gr2 As Graphics
        ' The HDC taken from gr2 further down must be released through gr2 on both the normal path
        ' and in the Catch.
        gr2 = PicPanel.CreateGraphics

        ' Re-entrancy guard: while m_FlagThumbNailPicDragDrop is set, a drop does nothing.
        If m_FlagThumbNailPicDragDrop Then
            Exit Sub
        End If

        Try
            strResultFolder = mstrPath

            ' Removes one trailing separator so the drive checks get a plain folder path and later
            ' joins add exactly one separator, e.g. "D:\Pics\" becomes "D:\Pics".
            If strResultFolder.Substring(strResultFolder.Length - 1) = m_strPathSeparatorChar Then
                strResultFolder = strResultFolder.Substring(0, strResultFolder.Length - 1)
            End If

            ' Drops onto CD drives are refused before any file is touched.
            If GetDriveType(strResultFolder) = System.IO.DriveType.CDRom Then
                MessageBox.Show("このドライブには書き込みできません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If IsDriveReady(strResultFolder) = False Then
                MessageBox.Show("ドライブの準備ができていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The paths are shifted up by one so indices 1..s hold the dropped files and slot 0
            ' stays unused; for three dropped paths the new upper bound, and so s, is 3.
            ReDim ArrSagasimo(GetUbound(filePath, 0) + 1)
            For i = 0 To GetUbound(filePath, 0)
                ArrSagasimo(i + 1) = filePath(i)
            Next

            s = GetUbound(ArrSagasimo, 0)

            ThumbNailPictFolderDeselect()

            Me.Cursor = Cursors.WaitCursor

            ' The three flag arrays are sized s+1 to match the 1-based list: blnSrc starts False
            ' (name not listed yet), bln2 starts True (file to be written), and intDest1 starts at
            ' 0.
            ReDim blnSrc(s)
            For i = 0 To s
                blnSrc(i) = False
            Next

            ReDim bln2(s)
            For i = 0 To s
                bln2(i) = True
            Next

            ReDim intDest1(s)
            For i = 0 To s
                intDest1(i) = 0
            Next

            ' NewDestinationCount starts at the drop count and loses one per match, so it ends as
            ' the number of new slots to append.
            NewDestinationCount = s

            For i = 1 To s
                strFile = System.IO.Path.GetFileName(ArrSagasimo(i))

                ' Names are compared case-insensitively against strMyFile(1..intFileKen), the
                ' 1-based list of current files.
                For j = 1 To intFileKen
                    If String.Equals(strFile.ToLower(), strMyFile(j).ToLower(), StringComparison.CurrentCultureIgnoreCase) Then

                        blnSrc(i) = True
                        intDest1(i) = j - 1

                        NewDestinationCount = NewDestinationCount - 1
                    End If
                Next
            Next

            ' The progress form is only used when the drop has at least MaxStep files.
            If s >= MaxStep Then
                FD = True
            Else
                FD = False
            End If

            If FD = True Then
                empicStatusFrom = picStatusFrom.MM_ThumbnailPicCopy
                frmPicStatus.Show(Me)
                frmPicStatus.Refresh()
            End If
            ' Resetting the answer to MM_OverWrite makes the first duplicate always open the
            ' dialog. Later duplicates ask again only while the last answer was MM_No or
            ' MM_OverWrite; any other answer, such as MM_AllNo, is reused without asking.
            emFileFolderOverWrite = EnumFileFolderOverWrite.MM_File
            m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OverWrite
            For i = 1 To s
                '同じ名前のファイルが現フォルダーに存在する場合Trueが来る
                strFile = System.IO.Path.GetFileName(ArrSagasimo(i))
                If blnSrc(i) = True Then
                    ' Both paths are stored in shared fields before the overwrite dialog opens.
                    emSrcFileFolderPath = ArrSagasimo(i)
                    emDestFileFolderPath = strResultFolder & m_strPathSeparatorChar & strFile
                    If m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_No Or m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OverWrite Then
                        frmPicOverWrite.ShowDialog(Me)
                        Application.DoEvents()
                    End If
                    ' A declined duplicate is marked in bln2 and skipped here; its entry is
                    ' removed from the arrays after this loop.
                    If m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_No Or m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_AllNo Then
                        bln2(i) = False
                        Continue For
                    End If
                End If
                Try
                    ' The drag effect chooses between copy and move. Overwriting is forced because
                    ' the decision for listed names was already made above.
                    If Effect = DragDropEffects.Copy Then
                        My.Computer.FileSystem.CopyFile(ArrSagasimo(i), strResultFolder & m_strPathSeparatorChar & strFile, overwrite:=True)
                    Else
                        My.Computer.FileSystem.MoveFile(ArrSagasimo(i), strResultFolder & m_strPathSeparatorChar & strFile, overwrite:=True)
                    End If
                Catch ex As Exception
                    If IsFormShown("frmPicStatus") Then
                        frmPicStatus.Close()
                    End If
                    MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ThumbNailShow(m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
                    Exit Sub
                End Try
                Application.DoEvents()
                If (FD = True) Then
                    Application.DoEvents()
                    ' Progress is the fraction done, e.g. file 5 of 20 gives 0.25.
                    UpdateStatus(frmPicStatus.PicStatus, CSng(i) / CSng(s))
                End If
            Next

            If IsFormShown("frmPicStatus") Then
                frmPicStatus.Close()
            End If

            oldNum = 0

            ' Declined duplicates are removed by shifting every later entry down one. Walking from
            ' the end keeps the shifts from skipping entries not yet checked. For example, with
            ' s=4 and entry 2 declined, entries 3 and 4 move to 2 and 3 and s becomes 3.
            For i = s To 1 Step -1
                If blnSrc(i) = True And bln2(i) = False Then
                    For j = i To s - 1
                        ArrSagasimo(j) = ArrSagasimo(j + 1)
                        blnSrc(j) = blnSrc(j + 1)
                        bln2(j) = bln2(j + 1)
                        intDest1(j) = intDest1(j + 1)
                    Next
                    oldNum = oldNum + 1
                End If
            Next


            s = s - oldNum

            ' newW becomes the largest Q value among the current items, or -1 when there are none;
            ' new items are numbered after it.
            newW = -1
            For i = 0 To intTotalKen - 1
                If newW < Q(i) Then
                    newW = Q(i)
                End If
            Next

            ' From here on only bare names are kept, because later code rebuilds full paths as
            ' mstrPath & name.
            For i = 1 To s
                ArrSagasimo(i) = System.IO.Path.GetFileName(ArrSagasimo(i))
            Next

            ' SigmaHsv0 briefly holds the old upper bound for the per-file arrays. It is reused
            ' later as a memory DC handle.
            SigmaHsv0 = GetUbound(ThumbFileName, 0)

            ReDim Preserve strMyFile(GetUbound(strMyFile, 0) + NewDestinationCount)
            ReDim Preserve ThumbBitmap(GetUbound(ThumbBitmap, 0) + NewDestinationCount)
            ReDim Preserve ThumbFileName(GetUbound(ThumbFileName, 0) + NewDestinationCount)
            ReDim Preserve ThumbBitCount(SigmaHsv0 + NewDestinationCount)
            ReDim Preserve ThumbPicSize(SigmaHsv0 + NewDestinationCount)
            ReDim Preserve ThumbPicDateTime(SigmaHsv0 + NewDestinationCount)
            ReDim Preserve ThumbDateTime(SigmaHsv0 + NewDestinationCount)

            ' ThumbGPS grows only under the same two flags that guard writing to it in the render
            ' loop.
            If FlagGPSTempMarker = True And FlagGPSSearchingCompleted = True Then
                ReDim Preserve ThumbGPS(GetUbound(ThumbGPS, 0) + NewDestinationCount)
            End If

            ' New ThumbAdded entries are set explicitly to False.
            If GetUbound(ThumbAdded, 0) >= 0 Then
                SigmaHsv0 = GetUbound(ThumbAdded, 0)
                ReDim Preserve ThumbAdded(GetUbound(ThumbAdded, 0) + NewDestinationCount)
                For i = SigmaHsv0 + 1 To GetUbound(ThumbAdded, 0)
                    ThumbAdded(i) = False
                Next
            End If

            ' New names are appended in drop order after the existing ones, starting at
            ' strMyFile(intFileKen + 1).
            anum1 = 1
            For i = 1 To s
                If blnSrc(i) = False Then
                    strMyFile(intFileKen + anum1) = ArrSagasimo(i)
                    anum1 = anum1 + 1
                End If
            Next

            ReDim Preserve PicNumStorage(intFileKen + NewDestinationCount)

            ' The new Q entries continue the numbering past newW. For example, with intTotalKen
            ' 10, newW 9 and two new files, Q(10)=10 and Q(11)=11.
            ReDim Preserve Q(GetUbound(Q, 0) + NewDestinationCount)
            For i = 1 To NewDestinationCount
                Q(intTotalKen + i - 1) = newW + i
            Next

            ' This runs before intTotalKen and intFileKen grow, because SubAppDragDropListShow
            ' scans L over the old intTotalKen.
            If FlagListThumbNailShown = True Then
                SubAppDragDropListShow(s, ArrSagasimo, NewDestinationCount, blnSrc, bln2, intDest1)
            End If


            intFileKen = intFileKen + NewDestinationCount
            intTotalKen = intTotalKen + NewDestinationCount

            SetintThumbKen()

            PanelMessage1.Visible = False
            PanelMessage1.Refresh()
            btnBreak.Visible = False
            btnBreak.Refresh()
            mnuThumbnail.Enabled = True


            ' Printing is offered only when the folder holds at least one file.
            If intFileKen = 0 Then
                mnuThumbnailPrint.Enabled = False
                サムネイル一覧印刷ToolStripButton1.Enabled = False
            Else
                mnuThumbnailPrint.Enabled = True
                サムネイル一覧印刷ToolStripButton1.Enabled = True
            End If

            ControlSortEnableChange(True)
            ' In the temporary folder the selection commands stay disabled whatever the file count
            ' is.
            If m_FlagTempFolder = True Then
                btnAllSelect.Enabled = False
                btnGPSSelect.Enabled = False
                btnAllReset.Enabled = False
                mnuAllSelect.Enabled = False

            Else
                If intFileKen <> 0 Then
                    btnAllSelect.Enabled = True
                    btnGPSSelect.Enabled = True
                    btnAllReset.Enabled = True
                    mnuAllSelect.Enabled = True
                Else
                    btnAllSelect.Enabled = False
                    btnGPSSelect.Enabled = False
                    btnAllReset.Enabled = False
                    mnuAllSelect.Enabled = False
                End If
            End If
            ' The zoom buttons follow UDValue: at 0 only enlarging is allowed, at
            ' StepUDValue*MaxStep only shrinking, and between those both.
            If UDValue = 0 Then
                btnSmaller.Enabled = False
                btnBigger.Enabled = True
            End If
            If UDValue > 0 And UDValue < StepUDValue * MaxStep Then
                btnSmaller.Enabled = True
                btnBigger.Enabled = True
            End If
            If UDValue = StepUDValue * MaxStep Then
                btnSmaller.Enabled = True
                btnBigger.Enabled = False
            End If
            StatusStripRefresh(StatusStrip1)

            ' Describes a 24-bit, uncompressed MyW×MyH DIB. The negative height makes its rows run
            ' top-down.
            bm.Initialize()
            bm.bmiHeader.biSize = System.Runtime.InteropServices.Marshal.SizeOf(bm.bmiHeader)
            bm.bmiHeader.biBitCount = 24
            bm.bmiHeader.biHeight = -MyH
            bm.bmiHeader.biWidth = MyW
            bm.bmiHeader.biPlanes = 1
            bm.bmiHeader.biCompression = 0

            ' The panel HDC is the reference for every compatible DC and DIB section made below.
            tHDC = CInt(gr2.GetHdc)

            ' Q slots for files start after the folder entries, so an existing file at zero-based
            ' position intDest1 sits at Q(intFolderKen + intDest1).
            tmpMaxSheetIndex = intFolderKen

            j = 0

            ' i runs from 0 while the list is 1-based, hence the i + 1 indexing. DrawPic supplies
            ' the picture bitmap in tmpHDC, its size in retW/retH and its bit count in bPointer.
            For i = 0 To s - 1
                strFile = ArrSagasimo(i + 1)
                '指定されたサイズに変形
                tmpHsv0 = DrawPic(mstrPath & strFile, tmpHDC, MyW, MyH, True, retW, retH, bPointer, False, False)
                ' New files take slots newW+1, newW+2 and onward, in the same order the Q
                ' extension used. Existing files reuse their current slot, so their old thumbnail
                ' data is replaced.
                If blnSrc(i + 1) = False Then
                    '既存でないものは後ろに付加
                    Destination3 = newW + j + 1
                    j = j + 1
                Else '既存のものは新しい場所に移動する
                    Destination3 = Q(tmpMaxSheetIndex + intDest1(i + 1))
                End If
                If FlagGPSTempMarker = True And FlagGPSSearchingCompleted = True Then
                    ' The bound check keeps GPS writes inside ThumbGPS.
                    If GetUbound(ThumbGPS, 0) >= Destination3 Then
                        If (HasIDOKEIDOInfo(mstrPath & strFile) = True) Then
                            ThumbGPS(Destination3) = True
                        Else
                            ThumbGPS(Destination3) = False
                        End If
                    End If
                End If

                ThumbFileName(Destination3) = strFile 'Dragdrop 
                ThumbBitCount(Destination3) = bPointer
                ThumbPicSize(Destination3) = retW.ToString & "×" & retH.ToString
                ' There are three outcomes. A loaded bitmap is scaled onto a gray canvas. A load
                ' with no bitmap, or a failed load, gets the file icon drawn into a fresh DIB.
                If tmpHsv0 = 0 Then '読み込み成功
                    If tmpHDC <> 0 Then
                        srcDC = CreateCompatibleDC(tHDC)
                        srcOldBitmap = SelectObject(srcDC, tmpHDC)
                        GetBitmapObject(tmpHDC, Marshal.SizeOf(GetType(BitmapEx)), bE)
                        bmpW = bE.bmWidth
                        bmpH = bE.bmHeight

                        ' PicRect yields the offset and size that StretchBlt uses to place the
                        ' picture inside the MyW×MyH cell.
                        PicRect(pWidthGlass, pWidth, pHeightGlass, pHeight, bmpW, bmpH, MyH, MyW)
                        GdiNewBitmap = CreateDIBSection(CType(tHDC, IntPtr), bm, 0, SigmaHDC, 0, 0)
                        If GdiNewBitmap <> 0 Then
                            SigmaHsv0 = CreateCompatibleDC(tHDC)
                            GdiOldBitmap = SelectObject(SigmaHsv0, GdiNewBitmap)
                            SetRect(MyRect, 0, 0, MyW, MyH)
                            ' Filling the whole cell first gives light gray borders wherever the
                            ' scaled picture does not cover it.
                            brush = CreateSolidBrush(RGB(224, 224, 224))
                            brushPrev = SelectObject(SigmaHsv0, brush)
                            FillRect(CType(SigmaHsv0, IntPtr), MyRect, brush)
                            SelectObject(SigmaHsv0, brushPrev)
                            DeleteObject(brush)
                            ' Mode 4 is HALFTONE, after which GDI expects the brush origin to be
                            ' set again.
                            SetStretchBltMode(SigmaHsv0, 4)
                            SetBrushOrgEx(SigmaHsv0, 0, 0, 0)
                            successValue = StretchBlt(SigmaHsv0, pWidthGlass, pHeightGlass, pWidth, pHeight, srcDC, 0, 0, bmpW, bmpH, SRCCOPY)
                            ' The old bitmap is selected back before the DC is deleted, so the DIB
                            ' survives to be kept in ThumbBitmap. The source bitmap is deleted
                            ' only after it is deselected from srcDC.
                            SelectObject(SigmaHsv0, GdiOldBitmap)
                            DeleteDC(SigmaHsv0)
                            ThumbBitmap(Destination3) = GdiNewBitmap
                        End If
                        SelectObject(srcDC, srcOldBitmap)
                        DeleteDC(srcDC)
                        DeleteObject(tmpHDC)
                    Else
                        GdiNewBitmap = CreateDIBSection(CType(tHDC, IntPtr), bm, 0, SigmaHDC, 0, 0)
                        If GdiNewBitmap <> 0 Then
                            DrawFileIcon(mstrPath & strFile, GdiNewBitmap, tHDC)
                            ThumbBitmap(Destination3) = GdiNewBitmap
                        End If
                    End If
                Else
                    '読み込み失敗

                    GdiNewBitmap = CreateDIBSection(CType(tHDC, IntPtr), bm, 0, SigmaHDC, 0, 0)
                    If GdiNewBitmap <> 0 Then
                        DrawFileIcon(mstrPath & strFile, GdiNewBitmap, tHDC)
                        ThumbBitmap(Destination3) = GdiNewBitmap
                    End If
                End If
            Next
            ' The HDC is released before the panel is cleared, rearranged and repainted from the
            ' off-screen buffer.
            gr2.ReleaseHdc(tHDC)
            PicPanelClear()
            ArrangePanel(False, m_PicRow)
            ThumbNailRefreshFromOffScreen(gr2)
            SetPicFileNumInFolder(m_Tree1NodePath, Tv1.SelectedNode)
            ' Clearing both view flags after the redraw ends the list-view update state.
            FlagFolderThumbNailShown = False
            FlagListThumbNailShown = False
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ' On any other error the whole folder view is reloaded with ThumbNailShow.
            gr2.ReleaseHdc(tHDC)
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ThumbNailShow(m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the slot choice of AppDragDropPictureShow for the list view. New files are numbered
    ''' after the largest L value, and existing files reuse L(intFolderKen + preDest). The method
    ''' fills the date, picture size and file size for each file and draws the rows that are
    ''' currently visible.
    ''' </summary>
    Private Sub SubAppDragDropListShow(ByVal FileCount As Integer, ByVal tmpMyFile() As String, ByVal newFileCount As Integer,
                                       ByVal sameFileblnSrc() As Boolean, ByVal OverWriteblnSrc() As Boolean, ByVal preDest() As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim s As Integer
        Dim e As Integer
        Dim str As String
        Dim Graph1 As Graphics
        Dim hFolderDC As Integer
        Dim lCnt As Integer
        Dim myNo As Integer
        Dim lIndex As Integer
        Dim Destination6 As Integer
        Dim fileName As String
        Dim MySheetIndex As Integer

        Dim strTime As String
        Try

            ' e becomes the largest L value over the items counted before the drop, or -1 if there
            ' are none.
            e = -1

            For i = 0 To intTotalKen - 1
                If e < L(i) Then
                    e = L(i)
                End If
            Next

            ' s is the upper bound of ThumbFileName, which the caller has already grown; the list
            ' arrays are sized from it.
            s = GetUbound(ThumbFileName, 0)

            ReDim Preserve L(GetUbound(L, 0) + newFileCount)
            ReDim Preserve ListThumbPicDate(s + newFileCount)
            ReDim Preserve ListThumbPicSize(s + newFileCount)
            ReDim Preserve ListThumbFileSize(s + newFileCount)

            strTime = String.Empty

            Graph1 = PicPanel.CreateGraphics
            hFolderDC = CInt(Graph1.GetHdc())

            j = 0
            MySheetIndex = intFolderKen

            For i = 0 To FileCount - 1
                str = tmpMyFile(i + 1)
                fileName = mstrPath & str
                If sameFileblnSrc(i + 1) = False Then
                    Destination6 = e + j + 1
                    j = j + 1
                Else
                    Destination6 = L(MySheetIndex + preDest(i + 1))
                End If

                SubSetPicInfo(fileName, lCnt, myNo, strTime)

                If strTime <> String.Empty Then
                    ' The list arrays exclude folder entries, so they are indexed by Destination6
                    ' - MySheetIndex; with 3 folders, slot 12 writes index 9. A single space
                    ' stands in for a missing date or size.
                    ListThumbPicDate(Destination6 - MySheetIndex) = strTime
                Else
                    ListThumbPicDate(Destination6 - MySheetIndex) = Space(1)
                End If
                If lCnt <> 0 And myNo <> 0 Then
                    ListThumbPicSize(Destination6 - MySheetIndex) = lCnt.ToString & "×" & myNo.ToString
                Else
                    ListThumbPicSize(Destination6 - MySheetIndex) = Space(1)
                End If

                ListThumbFileSize(Destination6 - MySheetIndex) = GetFileSizeEx(fileName)

                ' A file's L entry holds its own slot number.
                L(Destination6) = Destination6

                ' Only rows between m_PicRow and m_PicRow+intThumbKen-1 are drawn. For example,
                ' with m_PicRow 20 and intThumbKen 15, slot 30 draws at row 10 and slot 40 is
                ' skipped.
                If Destination6 - m_PicRow >= 0 And Destination6 - m_PicRow <= intThumbKen - 1 Then
                    lIndex = Destination6 - m_PicRow
                    DrawDetail(hFolderDC, lIndex, L(Destination6), Destination6)
                End If
            Next

            Graph1.ReleaseHdc(hFolderDC)
            Graph1.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' PicNumStorage(1) is the zero-based index of the first selected file, and strMyFile is
    ''' 1-based, hence the +1.
    ''' </summary>
    Public Sub ThumbnailFileNameChange()

        Dim str As String

        str = strMyFile(PicNumStorage(1) + 1)

        ' The new name is written through Q or L depending on which view started the edit; both
        ' are offset by intFolderKen.
        If FlagThumbNailEditFrom = ThumbNailEditFrom.FromThumbNail Then
            ThumbFileName(Q(PicNumStorage(1) + intFolderKen)) = str
        ElseIf FlagThumbNailEditFrom = ThumbNailEditFrom.FromListThumbNail Then
            ThumbFileName(L(PicNumStorage(1) + intFolderKen)) = str
        End If

        ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
    End Sub
    ''' <summary>
    ''' Finds the file by case-insensitive name. A match at index i gives the zero-based index i-1,
    ''' and when there is no match tmpIndex stays -1 and nothing changes.
    ''' </summary>
    Public Sub ThumbnailRefreshFromMakePanorama(ByVal strFileName As String)
        Dim tmpIndex As Integer
        Dim i As Integer
        tmpIndex = -1
        For i = 0 To GetUbound(strMyFile, 0)
            If strFileName.ToLower = strMyFile(i).ToLower Then
                tmpIndex = i - 1
                Exit For
            End If
        Next
        ' The found file becomes the single selection and the press point for later mouse
        ' handling.
        If tmpIndex >= 0 Then
            m_SelectedTotalNum = 1
            PicNumStorage(m_SelectedTotalNum) = tmpIndex
            FlagThumbnailSelected = True
            ThumbViewMouseDownIndex = tmpIndex
            'Q(tmpIndex + intFolderKen)はソート後必ずしもm_SelectedTotalNum-intFolderKen と一致しないため
            If m_SelectedTotalNum > 0 Then
                写真追加EnabledChange(True)
            End If
            If intFileKen >= 1 Then
                StatusStripRefresh(StatusStrip1)
            End If
            ' An open ImageView is brought forward and reloads the newly selected file.
            If IsFormShown("ImageView") Then
                With ImageView
                    .BringToFront()
                    .PicNumIndex = PicNumStorage(1)
                    .ReadFile(strMyFile(PicNumStorage(1) + 1))
                    .StatusStripRefresh()
                End With
            End If
            ' Ensure-visible works in slot terms, so the folder count is added to the file index.
            ThumbnailPicEnsureVisibleEx(tmpIndex + intFolderKen)
            ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
        End If
    End Sub
    Public Sub ThumbnailRefresh(ByVal tmpIndex As Integer, Optional ByVal FlagImageViewRefresh As Boolean = True)

        ' Marks one selection without touching PicNumStorage, scrolls to the file and repaints the
        ' panel.
        m_SelectedTotalNum = 1
        FlagThumbnailSelected = True
        'Q(tmpIndex + intFolderKen)はソート後必ずしもm_SelectedTotalNum-intFolderKen と一致しないため
        ThumbnailPicEnsureVisibleEx(tmpIndex + intFolderKen)
        ThumbViewMouseDownIndex = tmpIndex
        PicPanel.Refresh()
        StatusStripRefresh(StatusStrip1)
        If m_SelectedTotalNum > 0 Then
            写真追加EnabledChange(True)
        End If
        ' ImageView is refreshed only when the caller asks for it and the form is open.
        If FlagImageViewRefresh Then
            If IsFormShown("ImageView") Then
                ImageView.RefreshFileName(tmpIndex)
            End If
        End If
        ' Any open frmMakePanorama is closed after the refresh.
        If IsFormShown("frmMakePanorama") Then
            frmMakePanorama.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns False while an album save or open is busy or when the file is missing; otherwise it
    ''' returns ReadAlbumFile's result. For example, "X:\Trip\book" yields the folder path
    ''' "X:\Trip\" and the folder name "Trip".
    ''' </summary>
    Public Function ShowAlbumData(ByVal tmpAlbumPath As String) As Boolean
        Dim firstAlbumDirName As String
        Dim firstFolderName As String
        Dim objDirInfo As System.IO.DirectoryInfo
        If m_FlagAlbumSaveOrOpenBusy = True Then
            Return False
        End If
        If My.Computer.FileSystem.FileExists(tmpAlbumPath) = False Then
            Return False
        End If

        '１) アルバムフォルダの絶対パス
        firstAlbumDirName = System.IO.Path.GetDirectoryName(tmpAlbumPath)
        ' A trailing separator is ensured on the folder path before it is passed on, and
        ' DirectoryInfo still reports only the last folder name.
        If firstAlbumDirName.Substring(firstAlbumDirName.Length - 1, 1) <> m_strPathSeparatorChar Then
            firstAlbumDirName += m_strPathSeparatorChar
        End If
        objDirInfo = New System.IO.DirectoryInfo(firstAlbumDirName)
        '２) アルバムフォルダ名
        firstFolderName = objDirInfo.Name

        Return ReadAlbumFile(tmpAlbumPath, firstAlbumDirName, firstFolderName)
    End Function

    ''' <summary>
    ''' Ignored while any album save, read, layout draw or pre-print flag is set.
    ''' </summary>
    Private Sub アルバムデータを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバムデータを開くToolStripMenuItem.Click
        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If
        If mFileOpenNew.m_FlagReadAlbumDataBusy = True Then
            Exit Sub
        End If
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If
        Application.DoEvents()
        ' Opens album data only when the current folder is marked as an album folder and the first
        ' entry's extension matches the uppercased album extension. On success the second tree
        ' adopts the current paths, and it is refreshed when FlagNewTab1 is set.
        If m_Csh1.FlagAlbumDataFolder = True Then
            If GetKAKUTYOSI(ThumbFileName(0)) = mFileOpenNew.GetAlbumExt().ToUpper() Then
                If ShowAlbumData(m_Tree1NodePath & ThumbFileName(0)) = True Then
                    m_Tree2HomeNodePath = m_Tree1NodePath
                    m_Tree2LastVirtualPath = m_Tree1LastVirtualPath
                    If FlagNewTab1 Then
                        btnRefresh2.PerformClick()
                    End If
                End If
            End If
        End If
    End Sub
End Class
End Namespace
