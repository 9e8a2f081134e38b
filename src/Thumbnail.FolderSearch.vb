' Rebuilds the thumbnail view of the current folder at a new size. enLargement resets the display
' state and saves the file part of the order array Q. It then re-enumerates subfolders through
' FolderSearch or RecycleBinFolderSearch, puts the saved file order after the new folder entries,
' reopens the thumbnail catalog for writing and regenerates file thumbnails. FolderSearch walks
' the parent's child folders through the shell COM interfaces, building icon bitmaps in thumbnail
' mode or icon handles in list mode, and writes the folder display order into Q or L, optionally
' sorted through the hidden ListView2. The fields ap and aq hold the item IDs being processed and
' are freed and zeroed after use, and FolderSearch frees any still set on entry. Shared flags such
' as FlagThumbNailShowCompleted, cPublicVar.m_FlagBreak and cAlbumLayout.m_FlagDraw coordinate
' these routines with the message loop that runs during enumeration.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Collections

Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.IO
Imports Microsoft.WindowsAPICodePack.Shell
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Relative item ID returned by each enumeration step, and the output slot of TrimPidl; freed
    ''' with FreeCoTaskMem and set back to zero once consumed, so a non-zero value means memory
    ''' still to be freed.
    ''' </summary>
    Private ap As IntPtr
    ''' <summary>
    ''' Absolute item ID built by joining the parent's ID with ap; it follows the same free-and-zero
    ''' rule as ap.
    ''' </summary>
    Private aq As IntPtr
#Region " FreePhotoPro V3.0.4.0 BETA 3"
    ''' <summary>
    ''' Redraws the current folder's thumbnails at the size given by tempValue, which is passed to
    ''' SetThumbNailSize. Folder entries are rebuilt from scratch, while the existing order of file
    ''' entries in Q is carried over. The catalog is reopened for writing so regenerated thumbnails
    ''' can be stored. Any exception is caught, and the handler only closes the catalog and clears
    ''' the busy flags.
    ''' </summary>
    Private Sub enLargement(ByVal tempValue As Integer)
        Dim strAlbumDir, sTmpPath, strCatalogTableListPath As String
        Dim CatalogFileNum As Integer
        Dim EntryNum As Integer
        Dim ct As Integer
        Dim intMyW As Integer
        Dim intMyH As Integer
        Dim TmpFileNum As Integer
        Dim FileKen2 As Integer
        Dim Ken As Integer
        Dim FolderKen2 As Integer
        Dim FileKen1 As String = Nothing
        Dim FileKen0 As String = Nothing
        ' Local copy, so the catalog can be switched off for this run (device paths below) without
        ' changing the global setting.
        Dim FlagUseCatalog As Boolean = cPublicVar.m_FlagUseCatalog
        Try
            SetbtnBreakText(TriState.True)
            btnBreak.Visible = True
            btnBreak.Refresh()
            ' Paths that mWPD.IsWPD accepts skip catalog caching, and every file thumbnail is
            ' requested at once regardless of step-by-step mode.
            Dim tmmisMTP As Boolean = mWPD.IsWPD(DirectCast(Me.Tv1.SelectedNode.Tag, cShItem).Path)
            If tmmisMTP Then
                FlagUseCatalog = False
            End If
            ThumbNailPictFolderDeselect()
            ' Marks a redraw in progress. Each exit path below clears these flags again and sets
            ' FlagThumbNailShowCompleted, which FolderSearch tests after DoEvents to abandon its
            ' loop.
            cAlbumLayout.m_FlagDraw = True
            FlagPaint = True
            FlagThumbNailShowCompleted = False
            ' Old bitmaps and collected item IDs are released before the arrays are resized, so
            ' nothing drawn at the previous size is reused.
            DeleteThumbBitmap()
            PicPanelClear()
            m_PicRow = 0
            CollectionPIDLFree()
            strAlbumDir = GetCatalogThumbFolderPath()
            ' The catalog is closed before resizing and reopened further down for the new size.
            If FlagUseCatalog Then CloseCatalogFile()
            If Not cPublicVar.m_FlagThumbNailShowStepByStep Then
                If Not FlagFolderMinimized Then
                    SetBtnThumbNailVisible(False)
                End If
            End If


            ' The new size is applied before any folder icons are drawn, since FolderSearch builds
            ' its DIBs from MyW and MyH.
            SetThumbNailSize(tempValue, False)

            ' Saves the file part of Q, which follows the folder entries. Example: 3 folders and 5
            ' files give QEx(0..4) = Q(3..7).
            If Me.intTotalKen > Me.intFolderKen Then
                Me.QEx = New Integer(intTotalKen - intFolderKen - 1) {}
                For ct = Me.intFolderKen To Me.intTotalKen - 1
                    QEx(ct - intFolderKen) = Q(ct)
                Next
            End If
            ' Q and FolderInitQ are emptied because FolderSearch rewrites the folder entries.
            ReDim Q(0)
            ReDim FolderInitQ(0)
            FolderKen2 = 0

            ' When folders are hidden, FolderKen2 stays 0 and only file entries end up in Q.
            If cPublicVar.m_FlagShowFolder Then
                If Not cPublicVar.m_FlagRecycleBin Then
                    ' A False result means enumeration was abandoned or broken off, so the redraw
                    ' ends here with the busy flags cleared.
                    If Not FolderSearch(FolderKen2, m_Csh1.PIDL, m_Csh1.relPIDL, True) Then
                        cAlbumLayout.m_FlagDraw = False
                        FlagPaint = False
                        FlagThumbNailShowCompleted = True
                        Exit Sub
                    End If
                Else
                    If Not RecycleBinFolderSearch(FolderKen2, m_Csh1.PIDL, m_Csh1.relPIDL, True) Then
                        cAlbumLayout.m_FlagDraw = False
                        FlagPaint = False
                        FlagThumbNailShowCompleted = True
                        Exit Sub
                    End If
                End If
            End If
            ' Counts are rebuilt from the fresh folder count plus the unchanged file count
            ' intFileKen.
            Me.intFolderKen = FolderKen2
            FileKen2 = intFileKen
            Me.intTotalKen = FolderKen2 + FileKen2
            Ken = Me.intTotalKen
            ' Option Strict Off lets the Integer act as a condition. Any non-zero file count
            ' resizes the per-item arrays to the new total and keeps their existing contents.
            If FileKen2 Then
                ReDim Preserve ThumbBitmap(Ken - 1)
                ReDim Preserve ThumbFileName(Ken - 1)
                ReDim Preserve ThumbDateTime(Ken - 1)
                ReDim Preserve ThumbPicDateTime(Ken - 1)
                ReDim Preserve ThumbBitCount(Ken - 1)
                ReDim Preserve ThumbPicSize(Ken - 1)
            End If
            ' With folders present, Preserve keeps the folder order FolderSearch just wrote into
            ' Q; otherwise Q is created empty at full size.
            If FolderKen2 Then
                ReDim Preserve Q(Ken - 1)
            Else
                ReDim Q(Ken - 1)
            End If
            ' Puts the saved file order after the new folder entries. Continuing the example with
            ' 2 folders now, Ken is 7 and Q(2..6) = QEx(0..4).
            If Ken > FolderKen2 Then
                For ct = FolderKen2 To Ken - 1
                    Q(ct) = QEx(ct - FolderKen2)
                Next
                QEx = Nothing
            End If
            If Not cPublicVar.m_FlagThumbNailShowStepByStep Then
                If Not FlagFolderMinimized Then
                    ProgressBar1.Visible = True
                    ProgressBar1.Refresh()
                End If
                ' The bar spans all items and starts at the folder count, because the folder
                ' entries are already done.
                With ProgressBar1
                    .Minimum = 0
                    .Maximum = Ken
                    .Value = FolderKen2
                    .Visible = True
                End With
            End If


            ArrangePanel(True, 0)
            FlagPaint = False
            ' Folder thumbnails are painted now, before any file thumbnails are generated.
            If FolderKen2 >= 1 Then
                ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
            End If
            strCatalogTableListPath = GetThumbCatalogTableListFilePath(strAlbumDir)

            ' Catalog caching runs only outside the recycle bin and when enabled; otherwise
            ' emFlagCatalogOpen stays False.
            If Not cPublicVar.m_FlagRecycleBin Then
                If FlagUseCatalog Then
                    intMyW = MyW
                    intMyH = MyH
                    If cAlbum1.DirectoryExists(strAlbumDir) = False Then
                        System.IO.Directory.CreateDirectory(strAlbumDir)
                    End If
                    EntryNum = 0
                    ' An existing table list is checked first. A count of zero or less discards
                    ' the album folder's catalog files through DeleteAllCatalogFile.
                    If System.IO.File.Exists(strCatalogTableListPath) Then
                        EntryNum = CatalogTableCheck(strCatalogTableListPath)
                        If EntryNum <= 0 Then
                            DeleteAllCatalogFile(strAlbumDir)
                        End If
                    End If

                    ' Existence is tested again because the deletion above may have changed it.
                    If System.IO.File.Exists(strCatalogTableListPath) Then
                        ' Looks up the catalog number recorded for the current path; zero or less
                        ' means the path has no entry yet.
                        CatalogFileNum = GetCatalogFileNum(strCatalogTableListPath, cDrawPicture.mstrPath)
                        If CatalogFileNum <= 0 Then
                            ' A new entry takes the number from GetEntryNum, or EntryNum + 1 when
                            ' that returns 0. The entry is appended to the list before the file is
                            ' opened for writing with the current file count and thumbnail size.
                            CatalogFileNum = GetEntryNum(strCatalogTableListPath)
                            If CatalogFileNum = 0 Then CatalogFileNum = EntryNum + 1
                            Me.emCatalogFilePath = GetCatalogFilePath(strAlbumDir, CatalogFileNum)
                            AppendCatalogTable(strCatalogTableListPath, cDrawPicture.mstrPath, CatalogFileNum)
                            emFlagCatalogOpen = cDrawPicture.WriteOpenCatalogFile(emCatalogFilePath, cDrawPicture.mstrPath, _
                                                                FileKen2, intMyW, intMyH, emFileHandle) <> 0

                        Else
                            ' The path already has a catalog number, so that file is reopened for
                            ' writing.
                            Me.emCatalogFilePath = GetCatalogFilePath(strAlbumDir, CatalogFileNum)
                            emFlagCatalogOpen = cDrawPicture.WriteOpenCatalogFile(emCatalogFilePath, cDrawPicture.mstrPath, _
                            FileKen2, intMyW, intMyH, emFileHandle) <> 0

                        End If
                    Else
                        ' No table list exists, so the catalog files are cleared and a new list is
                        ' started for the current path, using number EntryNum + 1.
                        DeleteAllCatalogFile(strAlbumDir)
                        Me.emCatalogFilePath = GetCatalogFilePath(strAlbumDir, EntryNum + 1)

                        OpenCatalogTable(strCatalogTableListPath, cDrawPicture.mstrPath)

                        ' emFlagCatalogOpen is True exactly when WriteOpenCatalogFile returns
                        ' non-zero.
                        emFlagCatalogOpen = cDrawPicture.WriteOpenCatalogFile(emCatalogFilePath, cDrawPicture.mstrPath, _
                                    FileKen2, intMyW, intMyH, emFileHandle) <> 0
                    End If
                Else
                    Me.emFlagCatalogOpen = False
                End If
            Else
                Me.emFlagCatalogOpen = False
            End If
            PicPanel.Select()
            ' File names are assigned in Q order before thumbnails are built.
            SetThumbFileName(Q)
            ' In step-by-step mode on ordinary paths, only intThumbKen file thumbnails are
            ' generated now. Otherwise the range runs from FolderKen2 through FolderKen2 +
            ' intFileKen - 1; for example, 2 folders and 5 files give indices 2 to 6.
            If Not tmmisMTP Then
                If cPublicVar.m_FlagThumbNailShowStepByStep Then
                    If Not SetThumbNailhBitmap(FolderKen2, FolderKen2 + intThumbKen - 1, True, False, tmmisMTP, True) Then
                        CloseCatalogFile()
                        Exit Sub
                    End If
                Else
                    If Not SetThumbNailhBitmap(FolderKen2, FolderKen2 + intFileKen - 1, True, False, tmmisMTP, True) Then
                        CloseCatalogFile()
                        Exit Sub
                    End If
                End If
            Else
                If Not SetThumbNailhBitmap(FolderKen2, FolderKen2 + intFileKen - 1, True, False, tmmisMTP, True) Then
                    CloseCatalogFile()
                    Exit Sub
                End If

            End If

            ' The catalog is closed after generation, and its path is remembered as the current
            ' one.
            CloseCatalogFile()
            PresentCatalogFilePath = emCatalogFilePath

            If Not FlagFolderMinimized Then
                Me.SetBtnThumbNailVisible(True)
            End If

            ProgressBar1.Visible = False
            FlagThumbNailShowCompleted = True
            cAlbumLayout.m_FlagDraw = False
            FlagPaint = False

        Catch ex As Exception
            ' A failure ends with the catalog closed, the progress bar hidden and the busy flags
            ' cleared, the same end state as a completed run apart from the buttons and the stored
            ' catalog path.
            CloseCatalogFile()
            ProgressBar1.Visible = False
            FlagThumbNailShowCompleted = True
            cAlbumLayout.m_FlagDraw = False
            FlagPaint = False
        End Try
    End Sub
    ''' <summary>
    ''' Frees each absolute item ID collected by FolderSearch and drops the list. It does nothing
    ''' when no list exists, so repeated calls are harmless.
    ''' </summary>
    Private Sub CollectionPIDLFree()
        Dim Pidl As IntPtr
        If cDrawPicture.m_colPidlFQ Is Nothing Then
            Exit Sub
        End If
        For Each Pidl In cDrawPicture.m_colPidlFQ
            cDrawPicture.FreePIDL(Pidl)
        Next
        cDrawPicture.m_colPidlFQ = Nothing
    End Sub
    ''' <summary>
    ''' Enumerates the child folders of pidlfqParent and sets tmpintFolderKen to the number kept. It
    ''' fills the folder parts of the thumbnail arrays, writes the folder order into Q (thumbnail
    ''' mode) or L (list mode), then hands off to AddAlbumFile. It returns False if
    ''' FlagThumbNailShowCompleted turns True during DoEvents or a break or form close is seen, and
    ''' True otherwise.
    ''' </summary>
    Private Function FolderSearch(ByRef tmpintFolderKen As Integer, _
                                  ByVal pidlfqParent As IntPtr, _
                                  ByVal pidlrelParent As IntPtr, _
                                  ByVal FlagDoEvents As Boolean) As Boolean
        Dim BitmapBits As Integer
        Dim DibBits As Integer
        Dim FillArea As cAPIFunctions.RECTEx

        Dim GrphDC, MemDC, ptrBitmap, ptrBrush, ptrPen, lngRtn, LngColor As Integer
        Dim lngX, lngY As Integer


        Dim CreationInfo As cPublicVar.BITMAPINFO
        Dim FlagSortExplorerLikeFolder, FlagCompressedFolder As Boolean
        Dim CollectionIconImage, CollectionIconIndex, CollectionhIconIndex, CollectionhIcon As ArrayList
        Dim InternalG As System.Drawing.Graphics
        Dim SystemIconIndex As Integer
        Dim cID, rect1 As Integer
        Dim iEnumIDList As ShellDll.IEnumIDList

        Dim Rt() As IntPtr
        Dim MyPIDL As ShellDll.IShellFolder
        Dim ShellFlag As Integer
        Dim FileInfo As ShellDll.SHFILEINFO

        Dim W As Integer
        Dim tmpIDesktopFolder As ShellDll.IShellFolder
        Dim tmpIDesktopFolder2 As ShellDll.IShellFolder
        Dim int1 As Integer
        Dim int2 As Integer
        Dim int3 As Integer
        tmpIDesktopFolder = Nothing
        tmpIDesktopFolder2 = Nothing
        iEnumIDList = Nothing
        int1 = Nothing
        int2 = Nothing
        int3 = Nothing
        Dim item As ListViewItem
        Dim iCounter As Integer


        Dim Attr As ShellDll.SFGAO

        Dim TmpIdx As Integer

        Dim m_DisplayName As String
        Dim tmpExt As String
        Dim arrItems As Integer()
        FileInfo = New ShellDll.SHFILEINFO()
        MyPIDL = Nothing
        item = Nothing
        CreationInfo = New cPublicVar.BITMAPINFO
        InternalG = Me.PicPanel.CreateGraphics
        arrItems = Nothing
        Dim colPI As New ArrayList
        Dim ColAddFileName As New ArrayList
        Dim ColAddDate As New ArrayList
        CollectionIconIndex = New ArrayList
        CollectionIconImage = New ArrayList
        CollectionhIconIndex = New ArrayList
        CollectionhIcon = New ArrayList

        ' From here a failing statement is skipped and execution continues with the next one, so a
        ' failed bind or lookup leaves its variable at the earlier value.
        On Error Resume Next
        ' The desktop, matched by display name ignoring case, is sorted the explorer way; other
        ' folders follow the user setting.
        Dim itmTmp As String = cDrawPicture.GetPIDLNames(pidlfqParent)
        If itmTmp.ToLower = cDrawPicture.m_DeskTopFolderName.ToLower Then
            FlagSortExplorerLikeFolder = True
        Else
            FlagSortExplorerLikeFolder = cPublicVar.m_FlagDoExploreLikeSort
        End If

        ' State from the previous enumeration is released first: the helper list's IDs, the
        ' collected absolute IDs, and any ap or aq still set.
        If mListViewCompare.m_colPidlRels IsNot Nothing Then mListViewCompare.ClearListView(ListView2)
        If cDrawPicture.m_colPidlFQ IsNot Nothing Then CollectionPIDLFree()
        If aq <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(aq)
            aq = IntPtr.Zero
        End If
        If Me.ap <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(Me.ap)
            Me.ap = IntPtr.Zero
        End If
        mListViewCompare.m_colPidlRels = New System.Collections.ArrayList
        cDrawPicture.m_colPidlFQ = New System.Collections.ArrayList

        ' The DIB description is needed only in thumbnail mode: 24-bit, uncompressed, MyW by MyH,
        ' with a negative height so rows run top-down.
        If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
            CreationInfo.Initialize()
            CreationInfo.bmiHeader.biSize = Marshal.SizeOf(CreationInfo.bmiHeader)
            CreationInfo.bmiHeader.biBitCount = 24
            CreationInfo.bmiHeader.biHeight = -MyH
            CreationInfo.bmiHeader.biWidth = MyW
            CreationInfo.bmiHeader.biPlanes = 1
            CreationInfo.bmiHeader.biCompression = 0 ' BI_RGB
        End If
        ' Device context of the picture panel. It serves as the reference for CreateDIBSection and
        ' CreateCompatibleDC and is released on each of the three return paths.
        GrphDC = CInt(InternalG.GetHdc())

        ' ListView2 serves as a sorting aid. It gets one row per folder with the enumeration
        ' counter in the second column, and it is cleared again once the order is read.
        With ListView2
            W = .Width
            .Columns.Clear()
            .Columns.Add("ファイル名", CInt(4 * W / 5), HorizontalAlignment.Left)
            .Columns.Add("番号", CInt(W / 5), HorizontalAlignment.Left)
            .View = View.Details
            .Items.Clear()
        End With
        ' int2 and int3 place the drawn icon at half the difference between the thumbnail size and
        ' these two metrics. Example: MyW 96 and lngX 32 give int2 = 32.
        lngY = cAPIFunctions.GetSystemMetrics(12)
        lngX = cAPIFunctions.GetSystemMetrics(11)
        int2 = CInt((MyW - lngX) / 2)
        int3 = CInt((MyH - lngY) / 2)


        ' The parent folder is bound from the desktop; if binding yields nothing, the desktop
        ' folder itself is used.
        rect1 = ShellDll.SHGetDesktopFolder(tmpIDesktopFolder)

        rect1 = tmpIDesktopFolder.BindToObject(pidlfqParent, IntPtr.Zero, ShellDll.IID_IShellFolder, tmpIDesktopFolder2)
        If tmpIDesktopFolder2 Is Nothing Then tmpIDesktopFolder2 = tmpIDesktopFolder
        ' The previous parent folder object is released before the new one replaces it.
        ' m_isfParentFolder keeps this reference after the function returns.
        If Not mListViewCompare.m_isfParentFolder Is Nothing Then
            'メモリ解放するのかも
            Marshal.ReleaseComObject(mListViewCompare.m_isfParentFolder)
        End If
        mListViewCompare.m_isfParentFolder = tmpIDesktopFolder2
        ' Attributes start with both flags set, so when TrimPidl yields 0 the folder is still
        ' enumerated.
        Attr = ShellDll.SFGAO.SHARE Or ShellDll.SFGAO.HASSUBFOLDER
        ' When TrimPidl returns a non-zero ID, it is bound, asked for the attributes of
        ' pidlrelParent, and then freed. The value TrimPidl leaves in ap is freed at once.
        int1 = CInt(cShItem.TrimPidl(pidlfqParent, Me.ap))
        If Me.ap <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(Me.ap)
            Me.ap = IntPtr.Zero
        End If
        If int1 Then
            rect1 = tmpIDesktopFolder.BindToObject(New IntPtr(int1), IntPtr.Zero, ShellDll.IID_IShellFolder, MyPIDL)
            If MyPIDL Is Nothing Then MyPIDL = tmpIDesktopFolder
            Rt = New IntPtr(0) {}
            Rt(0) = pidlrelParent
            Call MyPIDL.GetAttributesOf(1, Rt, Attr)
            Marshal.FreeCoTaskMem(New IntPtr(int1))
            System.Runtime.InteropServices.Marshal.ReleaseComObject(MyPIDL)
        End If

        iCounter = 0
        tmpintFolderKen = 0


        Dim handle As System.IntPtr = Tv1.Handle
        Dim hFormHandle As Integer = cAlbum1.GetTopLevelParent(handle.ToInt32)
        ' Only folders reporting subfolders are enumerated; otherwise tmpintFolderKen stays 0 and
        ' the function still goes on to AddAlbumFile.
        If CBool(Attr And ShellDll.SFGAO.HASSUBFOLDER) Then
            ' Enumeration lists folders, hidden ones included, with the form's top-level window as
            ' owner.
            If mListViewCompare.SUCCEEDED(tmpIDesktopFolder2.EnumObjects(hFormHandle, ShellDll.SHCONTF.FOLDERS Or ShellDll.SHCONTF.INCLUDEHIDDEN, iEnumIDList)) Then

                With ListView2
                    If Not iEnumIDList Is Nothing Then
                        .BeginUpdate()
                        ' Each step yields one relative ID in ap, which is freed at the end of the
                        ' iteration whether or not the item was used.
                        Do While iEnumIDList.GetNext(1, ap, 0) = 0
                            'Shift to actual folder PIDL.
                            Me.aq = cShItem.concatPidls(pidlfqParent, Me.ap)
                            ' aq is the absolute ID for this child, needed by SHGetFileInfo and
                            ' for the clone kept in m_colPidlFQ.
                            If Me.aq <> IntPtr.Zero Then
                                ShellFlag = 17928
                                ' The first lookup supplies the system icon index and display
                                ' name; an item whose lookup fails is skipped and not counted.
                                If ShellDll.SHGetFileInfo(Me.aq, 0, FileInfo, Marshal.SizeOf(FileInfo), ShellFlag) <> IntPtr.Zero Then
                                    SystemIconIndex = FileInfo.iIcon
                                    ' DoEvents lets the user interface run, which is how the flags
                                    ' tested next can change during enumeration.
                                    If FlagDoEvents = True Then Application.DoEvents()
                                    ' If FlagThumbNailShowCompleted was set meanwhile, list
                                    ' updates end, the enumerator, desktop folder and DC are
                                    ' released, and False is returned without touching the arrays.
                                    If FlagThumbNailShowCompleted Then
                                        .EndUpdate()
                                        If Not IsNothing(iEnumIDList) Then Marshal.ReleaseComObject(iEnumIDList)
                                        If tmpIDesktopFolder IsNot tmpIDesktopFolder2 Then System.Runtime.InteropServices.Marshal.ReleaseComObject(tmpIDesktopFolder)
                                        InternalG.ReleaseHdc(New IntPtr(GrphDC))
                                        InternalG.Dispose()
                                        cAlbumLayout.m_FlagDraw = False
                                        Return False
                                    End If
                                    ' On break or form close, the partial collections are copied
                                    ' into the arrays before DeleteThumbBitmap and
                                    ' DeleteFolderhIcon run. The view is then collapsed, the
                                    ' controls disabled, every ID released and all counts reset to
                                    ' zero.
                                    If cPublicVar.m_FlagBreak = True Or Me.FlagFormClosed = True Then
                                        ArrayListToArray(Me.ThumbBitmap, colPI)
                                        ArrayListToArray(Me.ThumbFileName, ColAddFileName)
                                        ArrayListToArray(Me.ThumbDateTime, ColAddDate)

                                        ArrayListToArray(Me.FolderBitmapImage, CollectionIconImage)
                                        ArrayListToArray(Me.FolderBitmapIndex, CollectionIconIndex)

                                        ArrayListToArray(Me.FolderhIconIndex, CollectionhIconIndex)
                                        ArrayListToArray(Me.FolderhIcon, CollectionhIcon)

                                        Me.FlagFolderThumbNailShown = False

                                        DeleteThumbBitmap()
                                        DeleteFolderhIcon()
                                        Me.PicPanel.SetBounds(0, 0, Me.Split2.Panel2.ClientRectangle.Width, Me.Split2.Panel2.ClientRectangle.Height)
                                        VScroll1.Visible = False
                                        HScroll1.Visible = False

                                        btnBreak.Visible = False
                                        SetBtnThumbNailVisible(False)
                                        btnAllSelect.Enabled = False
                                        btnAllReset.Enabled = False
                                        btnGPSSelect.Enabled = False

                                        btnSmaller.Enabled = False
                                        mnuSmaller.Enabled = False

                                        btnBigger.Enabled = False
                                        mnuBigger.Enabled = False


                                        ' The break request is consumed here so it does not stop
                                        ' the next run.
                                        cPublicVar.m_FlagBreak = False

                                        .EndUpdate()
                                        If Not IsNothing(iEnumIDList) Then Marshal.ReleaseComObject(iEnumIDList)
                                        If tmpIDesktopFolder IsNot tmpIDesktopFolder2 Then System.Runtime.InteropServices.Marshal.ReleaseComObject(tmpIDesktopFolder)
                                        InternalG.ReleaseHdc(New IntPtr(GrphDC))
                                        InternalG.Dispose()
                                        If mListViewCompare.m_colPidlRels IsNot Nothing Then mListViewCompare.ClearListView(ListView2)
                                        If aq <> IntPtr.Zero Then
                                            Marshal.FreeCoTaskMem(aq)
                                            aq = IntPtr.Zero
                                        End If
                                        If Me.ap <> IntPtr.Zero Then
                                            Marshal.FreeCoTaskMem(Me.ap)
                                            Me.ap = IntPtr.Zero
                                        End If
                                        Call CollectionPIDLFree()
                                        Me.Q = New Integer(0) {}
                                        Me.L = New Integer(0) {}

                                        Me.intFolderKen = 0
                                        Me.intFileKen = 0
                                        Me.intTotalKen = 0

                                        cAlbumLayout.m_FlagDraw = False
                                        Return False
                                    End If

                                    ' Network drive names are shortened. Folders whose extension
                                    ' IsFolderCompressed accepts are skipped entirely and not
                                    ' counted.
                                    m_DisplayName = cDrawPicture.GetStrFromBufferA(FileInfo.szDisplayName)
                                    m_DisplayName = GetNetWorkShortDriveName(m_DisplayName)
                                    tmpExt = System.IO.Path.GetExtension(m_DisplayName)
                                    FlagCompressedFolder = cAlbum1.IsFolderCompressed(tmpExt)
                                    If FlagCompressedFolder = False Then
                                        If FlagSortExplorerLikeFolder Then

                                            ' In sorting mode each folder also gets a ListView
                                            ' row: its text is the display name, its second column
                                            ' the enumeration index, and its lParam a clone of the
                                            ' relative ID. That clone is held in m_colPidlRels
                                            ' until ClearListView.
                                            item = New ListViewItem

                                            item.Text = m_DisplayName
                                            item.SubItems.Add(iCounter.ToString)
                                            .Items.Add(item)
                                            Dim Pidl As IntPtr = cShItem.PIDLClone(Me.ap)
                                            mListViewCompare.m_colPidlRels.Add(Pidl)
                                            iCounter += 1

                                            Dim item1 As mListViewCompare.LVITEM
                                            ' iItem is iCounter - 1 because the counter was
                                            ' already advanced for this row.
                                            item1.iItem = iCounter - 1
                                            item1.iSubItem = 0
                                            item1.mask = 4
                                            item1.lParam = Pidl.ToInt32()

                                            mListViewCompare.ListView_SetItem(.Handle.ToInt32(), item1)

                                        End If


                                        ' Counted for every folder that passes the filters,
                                        ' whether or not sorting is on; intTotalKen tracks the
                                        ' running total.
                                        tmpintFolderKen += 1
                                        Me.intTotalKen = tmpintFolderKen

                                        ' The path is needed for the date lookup. A clone of the
                                        ' absolute ID is kept because aq itself is freed at the
                                        ' end of the iteration.
                                        Dim strPath As String = cDrawPicture.GetPathFromPIDL(Me.aq.ToInt32())
                                        cDrawPicture.m_colPidlFQ.Add(cShItem.PIDLClone(Me.aq))
                                        If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                                            Me.intTotalKen = tmpintFolderKen
                                            ' A new image is created only when IsIconExists
                                            ' reports no entry for this system icon index. TmpIdx
                                            ' is still recorded for every folder, so several
                                            ' folders can refer to one image.
                                            If IsIconExists(SystemIconIndex, TmpIdx, arrItems) = False Then
                                                ' The second lookup fetches an icon handle for
                                                ' drawing; that handle is destroyed after use.
                                                ShellFlag = 264

                                                ShellDll.SHGetFileInfo(Me.aq, 0, FileInfo, Marshal.SizeOf(FileInfo), ShellFlag)

                                                ' A MyW by MyH DIB is filled light grey and the icon
                                                ' drawn at (int2, int3). The original selection is
                                                ' restored before the memory DC is deleted, and only
                                                ' the DIB handle is kept.
                                                BitmapBits = cAPIFunctions.CreateDIBSection(New IntPtr(GrphDC), CreationInfo, 0, _
                                                                                              DibBits, 0, 0)
                                                If BitmapBits Then 'Successful
                                                    MemDC = cAPIFunctions.CreateCompatibleDC(GrphDC)
                                                    ptrBitmap = cAPIFunctions.SelectObject(MemDC, BitmapBits) 'Select bitmap to the memory DC

                                                    'Draw Face

                                                    LngColor = RGB(224, 224, 224)
                                                    cAPIFunctions.SetRect(FillArea, 0, 0, MyW, MyH)
                                                    ptrBrush = cAPIFunctions.CreateSolidBrush(LngColor)
                                                    ' ptrPen receives the object previously selected,
                                                    ' which is restored two lines later before the brush
                                                    ' is deleted.
                                                    ptrPen = cAPIFunctions.SelectObject(MemDC, ptrBrush)
                                                    lngRtn = cAPIFunctions.FillRect(New IntPtr(MemDC), FillArea, ptrBrush)
                                                    lngRtn = cAPIFunctions.SelectObject(MemDC, ptrPen)
                                                    LngColor = cAPIFunctions.DeleteObject(ptrBrush)

                                                    'Draw Icon
                                                    If FileInfo.hIcon <> IntPtr.Zero Then
                                                        lngRtn = cAPIFunctions.DrawIcon(MemDC, int2, int3, FileInfo.hIcon.ToInt32())
                                                    End If

                                                    lngRtn = cAPIFunctions.SelectObject(MemDC, ptrBitmap)
                                                    lngRtn = cAPIFunctions.DeleteDC(MemDC)
                                                    CollectionIconImage.Add(BitmapBits)
                                                End If

                                                If FileInfo.hIcon <> IntPtr.Zero Then
                                                    cAPIFunctions.DestroyIcon(FileInfo.hIcon.ToInt32())
                                                End If
                                            End If
                                            CollectionIconIndex.Add(TmpIdx)
                                            ' Folders take a 0 placeholder in the bitmap list and
                                            ' their display name in the name list; a date is added
                                            ' only when FlagDate is set.
                                            colPI.Add(0)
                                            ColAddFileName.Add(m_DisplayName)
                                            If Me.FlagDate Then
                                                ColAddDate.Add(CStr(Directory.GetLastWriteTime(strPath)))
                                            End If

                                        Else
                                            ' In list mode icon handles are kept instead of
                                            ' bitmaps, and this handle is not destroyed here
                                            ' because FolderhIcon holds it.
                                            Me.intTotalKen = tmpintFolderKen
                                            ColAddFileName.Add(m_DisplayName)
                                            If IsIconExists(SystemIconIndex, TmpIdx, arrItems) = False Then
                                                ShellFlag = 265
                                                ShellDll.SHGetFileInfo(Me.aq, 0, FileInfo, Marshal.SizeOf(FileInfo), ShellFlag)
                                                CollectionhIcon.Add(FileInfo.hIcon.ToInt32())
                                            End If


                                            CollectionhIconIndex.Add(TmpIdx)

                                        End If

                                    End If

                                End If

                                ' aq is freed even for skipped items; its clone in m_colPidlFQ
                                ' remains.
                                Marshal.FreeCoTaskMem(Me.aq)
                                Me.aq = IntPtr.Zero
                            End If
                            Marshal.FreeCoTaskMem(Me.ap)
                            Me.ap = IntPtr.Zero
                        Loop
                        .EndUpdate()
                    End If
                End With


                ' Existing bitmaps or icon handles are deleted before the collected ones replace
                ' them in the arrays, but only when something was collected.
                If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                    If cDrawPicture.GetUboundArrayList(colPI) >= 0 Then
                        DeleteThumbBitmap()
                    End If
                    ArrayListToArray(Me.ThumbFileName, ColAddFileName)
                    ArrayListToArray(Me.ThumbBitmap, colPI)
                    ArrayListToArray(Me.ThumbDateTime, ColAddDate)

                    ArrayListToArray(Me.FolderBitmapImage, CollectionIconImage)
                    ArrayListToArray(Me.FolderBitmapIndex, CollectionIconIndex)
                Else
                    If cDrawPicture.GetUboundArrayList(CollectionhIcon) >= 0 Then
                        DeleteFolderhIcon()
                    End If
                    ArrayListToArray(Me.ThumbFileName, ColAddFileName)
                    ArrayListToArray(Me.FolderhIconIndex, CollectionhIconIndex)
                    ArrayListToArray(Me.FolderhIcon, CollectionhIcon)
                End If

                ' Order setup runs only when at least one folder was kept.
                If tmpintFolderKen > 0 Then
                    If FlagSortExplorerLikeFolder = True Then
                        '------Paste2_Start
                        With ListView2
                            ' The delegate is stored in a field so it stays reachable while native
                            ' code calls it during the sort.
                            mListViewCompare.newProcAddrListView = New mListViewCompare.ListViewCompareProcDelegate(AddressOf mListViewCompare.ListViewCompareProc)
                            .BeginUpdate()
                            mListViewCompare.ListView_SortItems(.Handle.ToInt32(), mListViewCompare.newProcAddrListView, 0)
                            .EndUpdate()
                            .Refresh()
                            If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                                ' For each sorted row i, Q(i) takes the value ListView_GetListItem
                                ' returns for that row, and FolderInitQ(i) keeps a copy of it as
                                ' the initial order.
                                ReDim Me.Q(.Items.Count - 1)
                                ReDim Me.FolderInitQ(cDrawPicture.GetUbound(Me.Q, 0))
                                For cID = 0 To .Items.Count - 1
                                    Me.Q(cID) = CInt(mListViewCompare.ListView_GetListItem(cID, .Handle.ToInt32()))
                                    Me.FolderInitQ(cID) = Me.Q(cID)
                                Next
                            Else
                                ' In list mode the same order goes into L instead of Q.
                                ReDim Me.L(.Items.Count - 1)
                                ReDim Me.FolderInitQ(cDrawPicture.GetUbound(Me.L, 0))
                                For cID = 0 To .Items.Count - 1
                                    Me.L(cID) = CInt(mListViewCompare.ListView_GetListItem(cID, .Handle.ToInt32()))
                                    Me.FolderInitQ(cID) = Me.L(cID)
                                Next
                            End If
                        End With

                        '-----Paste2_End
                    Else
                        ' Without explorer-like sorting the order is the enumeration order.
                        ' Example: 3 folders give Q = 0, 1, 2 and the same in FolderInitQ.
                        If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                            ReDim Me.Q(tmpintFolderKen - 1)
                            ReDim Me.FolderInitQ(cDrawPicture.GetUbound(Me.Q, 0))
                            For cID = 0 To tmpintFolderKen - 1
                                Me.Q(cID) = (cID)
                                Me.FolderInitQ(cID) = Me.Q(cID)
                            Next
                        Else
                            ReDim Me.L(tmpintFolderKen - 1)
                            ReDim Me.FolderInitQ(cDrawPicture.GetUbound(Me.L, 0))
                            For cID = 0 To tmpintFolderKen - 1
                                Me.L(cID) = cID
                                Me.FolderInitQ(cID) = Me.L(cID)
                            Next
                        End If
                    End If
                End If
                ' The helper list is cleared once its order has been read.
                Call mListViewCompare.ClearListView(ListView2)


            End If
        End If

        If Not IsNothing(iEnumIDList) Then Marshal.ReleaseComObject(iEnumIDList)

        ' tmpIDesktopFolder2 stays held by m_isfParentFolder and is released when that is replaced.
        If tmpIDesktopFolder IsNot tmpIDesktopFolder2 Then System.Runtime.InteropServices.Marshal.ReleaseComObject(tmpIDesktopFolder)

        ' AddAlbumFile receives the folder count, the panel DC, the DIB description and the icon
        ' offsets before the DC is released.
        AddAlbumFile(tmpintFolderKen, GrphDC, CreationInfo, int2, int3)
        InternalG.ReleaseHdc(GrphDC)
        InternalG.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Shortens a display name that has the doubled separator right after "(" to the text before
    ''' that "(". Example, with "\" as separator: "data (\\srv)" has the doubled separator at index
    ''' 6 and "(" at 5, so "data " is returned. Names without the doubled separator, or with another
    ''' character before it, come back unchanged.
    ''' </summary>
    Private Function GetNetWorkShortDriveName(ByVal strFolderName As String) As String
        Dim intIdx As Integer
        Dim strTmp As String
        intIdx = strFolderName.IndexOf(cPublicVar.m_strPathSeparatorChar & cPublicVar.m_strPathSeparatorChar)
        If intIdx = -1 Then
            Return strFolderName
        End If
        strTmp = strFolderName.Substring(intIdx - 1, 1)
        If strTmp = "(" Then
            ' intIdx - 2 + 1 is the length up to but not including the "("; when that length is 0,
            ' the name is returned unchanged.
            If intIdx - 2 + 1 > 0 Then
                Return strFolderName.Substring(0, intIdx - 2 + 1)
            Else
                Return strFolderName
            End If
        Else
            Return strFolderName
        End If
    End Function
    ''' <summary>
    ''' Reports whether the folder directly holds a file with the album extension. On a match it
    ''' returns True with the first path Directory.GetFiles gives; otherwise it returns False and
    ''' leaves tmpAlbumFilePath unchanged.
    ''' </summary>
    Private Function TargetAlbumFileExist(ByVal strFolderPath As String, ByRef tmpAlbumFilePath As String) As Boolean
        Dim AlbumPath() As String
        Dim strAlbumExt As String
        ' A trailing separator is added when missing, before the search.
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFolderPath &= cPublicVar.m_strPathSeparatorChar
        End If
        strAlbumExt = mFileOpenNew.GetAlbumExt()
        AlbumPath = Directory.GetFiles(strFolderPath, "*" & strAlbumExt, System.IO.SearchOption.TopDirectoryOnly)
        If cDrawPicture.GetUbound(AlbumPath, 0) = -1 Then
            Return False
        End If
        tmpAlbumFilePath = AlbumPath(0)
        Return True
    End Function

#End Region

#Region " FreePhotoPro V3.0.4.1 BETA 0"


#End Region


End Class
End Namespace
