' Shows the recycle bin's folders and files in the thumbnail panel, keeps the catalog table files,
' and handles the panel's scrolling and splitter events. RecycleBinShow resets the form's shared
' arrays and counters, records the location in the back/forward history and hands off to list or
' thumbnail drawing. A catalog table is a text file of line pairs, a key number and then a catalog
' file name or folder path. OpenCatalogTable, AppendCatalogTable, GetEntryNum, CatalogTableCheck,
' GetCatalogFileNum and CatalogTableReWrite all read or write that layout. Scroll changes go
' through PicPanelScroll, which works out the first visible row and either loads bitmaps for that
' range or repaints from the off-screen image.
Option Strict Off
Option Explicit On
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fills the panel with the recycle bin given by its fully qualified and relative PIDLs.
    ''' Entries are indexed with folders first, 0 to FolderNumber-1, then files up to the total
    ''' count. m_FlagDraw and FlagPaint stay True while it works, and every exit path visible here
    ''' sets them back to False.
    ''' </summary>
    Public Sub RecycleBinShow(ByVal pidlfqParent As IntPtr, ByVal pidlrelParent As IntPtr)

        Try
        Dim FlagSortMode As Boolean
        Dim Flagfp As Boolean
        Dim strFolderPath As String
        Dim intTotalKen2 As Integer
        Dim intFileKen2 As Integer
        Dim FolderNumber As Integer

            ' Nothing is drawn during print preview or while the thumbnail pane is minimized, so
            ' the history and arrays keep their current state.
            If m_FlagPrePrint Then
                Exit Sub
            End If
            If FlagThumbNailMinimized Then
                Exit Sub
            End If

            Call SetbtnBreakText(True)
            m_FlagDraw = True
            FlagPaint = True
            btnPicResize.Enabled = False
            btnMakePanorama.Enabled = False
            btnThumbAdded.Enabled = False 'D&D追加
            btnThumbNailAutoLevel.Enabled = False
            btnThumbNailPicEdit.Enabled = False
            btnAddPasteLastPage.Enabled = False

            ' A favorite's selection is kept only when the favorites button itself started this
            ' call. Otherwise it is cleared so the list does not seem to point at the recycle bin.
            If Not FlagFavoriteButtonPress Then
                With ListFavorite
                    If .FocusedItem IsNot Nothing Then
                        If .SelectedItems.Count > 0 Then
                            .SelectedItems.Clear()
                        End If
                    End If
                End With
            End If

            FlagThumbNailShowCompleted = False
            m_PicRow = 0
            FlagThumbnailSelected = False
            FlagFolderLabelNameSelected = False
            m_SelectedTotalNum = 0

            If Not FlagDoUnDoFunction Then
                'リストをDoUnDoデータに追加
                Dim MM As Integer
                Dim Curindex As Integer
                ' Back/forward history: the new entry goes one slot past the current point. For
                ' example, VirtualFolderPoint = -1 gives Curindex = 0, the first entry, so Back
                ' stays disabled.
                Curindex = VirtualFolderPoint
                Curindex += 1
                If Curindex = 0 Then
                    戻るButton1.Enabled = False
                Else
                    戻るButton1.Enabled = True
                End If
                進むButton1.Enabled = False
                ' Any forward entries from Curindex upward are dropped. Their PIDLs are freed
                ' before the arrays are cut back, so none of them leak.
                For MM = Curindex To GetUbound(ThumbNailpidlFQ, 0)
                    Call FreePIDL(ThumbNailpidlFQ(MM)) 'メモリー開放
                Next
                ReDim Preserve ThumbNailpidlFQ(Curindex)
                ReDim Preserve ThumbNailFormerIndex(Curindex)
                ' A clone is stored because the history owns its PIDLs and frees them itself. The
                ' caller's pidlfqParent is left alone.
                ThumbNailpidlFQ(Curindex) = PIDLClone(pidlfqParent)
                ThumbNailFormerIndex(Curindex) = -1
                VirtualFolderPoint = Curindex
            End If

            FlagSortMode = True
            If m_FlagUseCatalog Then
                CloseCatalogFile()
            End If

            ' The list-data folder path is read before that file is closed. It is passed on to
            ' ThumbNailFileListShow in list mode.
            strFolderPath = GetCatalogListDataFolderPath()
            CloseCatalogListDataFile()

            mnuThumbnailPrint.Enabled = False
            サムネイル一覧印刷ToolStripButton1.Enabled = False
            If Not FlagFolderMinimized Then
                Call SetBtnThumbNailVisible(False)
            End If

            PresentCatalogFilePath = String.Empty

            intTotalKen2 = intTotalKen
            intFileKen2 = 0
            FolderNumber = 0
            ReDim strMyFile(0)

            ' Cached PIDLs, bitmaps and folder icons are freed only when the virtual path changed,
            ' so redisplaying the same location reuses them.
            If m_Tree1LastVirtualPath <> m_OldTree1LastVirtualPath Then
                Call CollectionPIDLFree()
                Call DeleteThumbBitmap()
                Call DeleteFolderhIcon()
            End If

            ' List mode resets the L index array and turns off sorting and zooming. The other
            ' modes reset Q and clear the picture panel.
            If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                lblMessage1.BackColor = System.Drawing.SystemColors.ButtonFace
                PanelMessage1.BackColor = System.Drawing.SystemColors.ButtonFace
                mnuSorting.Enabled = True
                mnuSortMethod.Enabled = True
                mnuDate.Enabled = True
                ReDim Q(0)
                ReDim FolderInitQ(0)
                ReDim ThumbFileName(0)
                ComboSortItem.Enabled = True
                ComboSortOrder.Enabled = True
                PicPanelClear()
            Else
                lblMessage1.BackColor = System.Drawing.Color.White
                PanelMessage1.BackColor = System.Drawing.Color.White
                mnuSorting.Enabled = False
                mnuSortMethod.Enabled = False
                mnuDate.Enabled = False
                ReDim L(0)
                ReDim FolderInitQ(0)
                ReDim ThumbFileName(0)
                btnSmaller.Enabled = False
                mnuSmaller.Enabled = False
                btnBigger.Enabled = False
                mnuBigger.Enabled = False
                ComboSortItem.Enabled = False
                ComboSortOrder.Enabled = False
            End If

            m_strRecycleBinFile = Nothing

            PanelMessage1.Visible = False
            PanelMessage1.Refresh()
            Call ControlSortEnableChange(False)
            btnAllSelect.Enabled = False
            btnAllReset.Enabled = False
            btnGPSSelect.Enabled = False 'GPS
            mnuAllSelect.Enabled = False
            Call cAlbum1.写真追加EnabledChange(False)

            mstrPath = String.Empty
            If m_FlagShowFolder Then
                ' Folder entries are collected only when folders are shown, and FolderNumber is
                ' then used as their count. A False result abandons the display with the draw
                ' flags cleared.
                Flagfp = RecycleBinFolderSearch(FolderNumber, pidlfqParent, pidlrelParent, FlagSortMode)
                If Not Flagfp Then
                    m_FlagDraw = False
                    FlagPaint = False
                    Exit Sub
                End If
            Else
                FolderNumber = 0
            End If

            intFileKen2 = RecycleBinFileSearch(pidlfqParent, pidlrelParent)

            ' For example, 3 folders and 10 files give a total of 13, with files at indices 3 to
            ' 12.
            intTotalKen2 = intFileKen2 + FolderNumber
            intFileKen = intFileKen2
            intFolderKen = FolderNumber
            intTotalKen = intTotalKen2

            ' With no files, the per-file detail arrays for the current mode are released.
            If intFileKen2 = 0 Then
                PicNumStorage = Nothing
                If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                    ThumbPicDateTime = Nothing
                    ThumbBitCount = Nothing
                    ThumbPicSize = Nothing
                Else
                    ListThumbPicDate = Nothing
                    ListThumbPicSize = Nothing
                    ListThumbFileSize = Nothing
                End If
            End If

            If intTotalKen2 > 0 Then
                btnBreak.Visible = FlagSortMode
                mnuThumbnail.Enabled = True
                ' The zoom buttons follow UDValue's range 0 to StepUDValue*MaxStep. At 0 only
                ' Bigger is enabled, at the top only Smaller, and in between both.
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
            Else
                ' An empty recycle bin shows the message panel, hides the scrollbar and Break
                ' button, drops the bitmap and name arrays, and ends here.
                mnuThumbnail.Enabled = False
                PanelMessage1.Visible = True
                PanelMessage1.BringToFront()
                PanelMessage1.Refresh()
                Call StatusStripRefresh(StatusStrip1)
                If Not FlagFolderMinimized Then
                    Call SetBtnThumbNailVisible(True)
                End If
                VScroll1.Visible = False
                btnBreak.Visible = False
                btnBreak.Refresh()
                btnAllSelect.Enabled = False
                btnAllReset.Enabled = False
                btnGPSSelect.Enabled = False 'GPS
                btnSmaller.Enabled = False
                btnBigger.Enabled = False
                ThumbBitmap = Nothing
                ThumbFileName = Nothing
                ThumbDateTime = Nothing
                m_FlagDraw = False
                FlagPaint = False
                Exit Sub
            End If

            Call StatusStripRefresh(StatusStrip1)

            ' List mode draws through ThumbNailFileListShow and returns. The sizing, progress bar
            ' and bitmap loading below apply only to the thumbnail and catalog modes.
            If m_ThumbNailMode = EnumThumbNailMode.MM_ListMode Then

                btnSmaller.Enabled = False
                mnuSmaller.Enabled = False
                btnBigger.Enabled = False
                mnuBigger.Enabled = False
                Call ControlSortEnableChange(False)
                Call ArrangePanel(True, 0)

                PicPanel.Visible = True
                FlagPaint = False

                If FolderNumber >= 1 Then

                    Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
                End If

                Call ThumbNailFileListShow(intFileKen2, FolderNumber, intTotalKen2, FlagSortMode, strFolderPath, True)

                Exit Sub
            Else
                '初期化
                If intFileKen2 > 0 Then
                    ' ReDim Preserve keeps the folder entries already at the front of the bitmap,
                    ' name and date arrays. The picture detail arrays start fresh.
                    ReDim PicNumStorage(intFileKen2)
                    ReDim Preserve ThumbBitmap(intTotalKen2 - 1)
                    ReDim Preserve ThumbFileName(intTotalKen2 - 1)
                    ReDim Preserve ThumbDateTime(intTotalKen2 - 1)
                    ReDim ThumbPicDateTime(intTotalKen2 - 1)
                    ReDim ThumbBitCount(intTotalKen2 - 1)
                    ReDim ThumbPicSize(intTotalKen2 - 1)

                End If

                ' Q keeps its folder slots only when folders exist. The file slots then get an
                ' identity order; with FolderNumber 3 and total 13, Q(3..12) = 3..12.
                If FolderNumber <> 0 Then
                    ReDim Preserve Q(intTotalKen2 - 1)
                Else
                    ReDim Q(intTotalKen2 - 1)
                End If
                Dim i As Integer
                For i = FolderNumber To intTotalKen2 - 1
                    Q(i) = i
                Next i
            End If

            Call ArrangePanel(True, 0)

            PicPanel.Visible = True
            FlagPaint = False

            '初期値の設定
            With ProgressBar1
                ' Progress starts at FolderNumber because folder entries are already counted. It
                ' is shown only when FlagSortMode is set, which is always True in this method.
                .Minimum = 0
                .Maximum = intTotalKen2
                .Value = FolderNumber
                .Visible = FlagSortMode
                '描画
                .Refresh()
            End With

            If FolderNumber >= 1 Then
                Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
            End If

            m_FlagThumbNailShowStepByStep = False

            Call SetThumbFileName(Q)
            ' Bitmaps are built only for the file range, FolderNumber to
            ' FolderNumber+intFileKen-1. A False result ends the display here.
            Flagfp = SetThumbNailhBitmap(FolderNumber, FolderNumber + intFileKen - 1, True, False, False, True)

            If Flagfp = False Then
                Exit Sub
            End If

            ProgressBar1.Visible = False
            ProgressBar1.Refresh()

            btnBreak.Visible = False
            btnBreak.Refresh()
            If Not FlagFolderMinimized Then
                Call SetBtnThumbNailVisible(True)
            End If

            If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                FlagFolderThumbNailShown = True
            End If

            FlagThumbNailShowCompleted = True

            m_FlagDraw = False
            FlagPaint = False


        Catch ex As Exception
            ' エラーが発生した時
            ProgressBar1.Visible = False
            ' On any exception the progress bar is hidden, the draw flags are cleared, and the
            ' display is marked complete so other code does not wait on it.
            ProgressBar1.Refresh()
            FlagThumbNailShowCompleted = True
            m_FlagDraw = False
            FlagPaint = False
        End Try

    End Sub
    ''' <summary>
    ''' Removes one key/name pair from the table and rewrites the file. With CP set, the pair is
    ''' found by folder path on an odd line; otherwise it is found by key number on an even line.
    ''' When more than one line matches, the last match is the one removed.
    ''' </summary>
    Public Sub CatalogTableReWrite(ByVal tmFilePath As String, ByVal CP As Boolean, Optional ByVal strFolderPath As String = vbNullChar, Optional ByVal strKeyNum As String = vbNullChar)
        'カタログテーブルに登録する
        '     tmFilePath カタログテーブルファイルのパス
        '     strFolderPath カタログファイルを収める場所のパス

        Dim pr As Integer
        Dim i As Integer
        Dim intRow As Integer
        Dim stTableRead As System.IO.StreamReader
        Dim stTableFile As System.IO.StreamWriter
        Dim strTableData() As String
        Dim FoundLine As Integer

        On Error GoTo file_lock_handl

        stTableRead = New System.IO.StreamReader(tmFilePath, GetPhotomasEncoding(tmFilePath, EnumFileReadOrSave.MM_FileRead))

        pr = 0
        intRow = 0
        FoundLine = -1
        ' The whole file is loaded into strTableData. Line pr is a key when pr is even and a name
        ' or path when pr is odd, so each kind of match checks only its own parity.
        Do While stTableRead.Peek > -1
            ReDim Preserve strTableData(pr)
            strTableData(pr) = stTableRead.ReadLine
            If CP Then
                '登録がフォルダーパスの場合
                If pr Mod 2 = 1 Then
                    If strTableData(pr) = strFolderPath Then
                        FoundLine = pr
                    End If
                End If
            Else
                '登録がカタログファイル名のキー番号の場合
                If pr Mod 2 = 0 Then
                    If strTableData(pr) = strKeyNum Then
                        FoundLine = pr
                    End If
                End If
            End If
            pr = pr + 1
        Loop

        stTableRead.Close()

        On Error GoTo file_lock_handl_Writed
        ' intRow is the last line index. The pairs after the match are moved up two lines, and the
        ' file is then rewritten with two lines fewer.
        intRow = pr
        intRow = intRow - 1

        If CP Then

            ' A path is matched only on odd lines, so -1 means no match and the table is left as it
            ' was.
            If FoundLine < 0 Then
                Exit Sub
            End If

            For i = FoundLine - 1 To intRow - 2 Step 2
                strTableData(i) = strTableData(i + 2)
                strTableData(i + 1) = strTableData(i + 3)
            Next i
        Else
            If FoundLine < 0 Then
                Exit Sub
            End If
            ' When the last pair matches, this loop does not run, and the write below simply
            ' leaves that pair off. With a single pair, nothing is written and the file ends up
            ' empty.
            For i = FoundLine To intRow - 2 Step 2
                strTableData(i) = strTableData(i + 2)
                strTableData(i + 1) = strTableData(i + 3)
            Next i
        End If

        On Error GoTo file_lock_handl_Write

        stTableFile = New System.IO.StreamWriter(tmFilePath, False, GetPhotomasEncoding(tmFilePath, EnumFileReadOrSave.MM_FileSave))

        ' The StreamWriter is opened with append False, so the shortened table replaces the old
        ' contents.
        For i = 0 To intRow - 2
            stTableFile.WriteLine(strTableData(i))
        Next i

        stTableFile.Close()

        Exit Sub

file_lock_handl:

        If Not stTableRead Is Nothing Then stTableRead.Close()

        Exit Sub

' An error while shifting entries ends the method before the file is reopened, so the table on
' disk is unchanged.
file_lock_handl_Writed:

        Exit Sub

file_lock_handl_Write:

        If Not stTableFile Is Nothing Then stTableFile.Close()

        Exit Sub

    End Sub
    ''' <summary>
    ''' Deletes every .phm file in the folder, then the thumbnail catalog table list file if it
    ''' exists. CatalogFolderPath is joined directly to the wildcard, so it must end with a path
    ''' separator. Result codes are not checked.
    ''' </summary>
    Private Sub DeleteAllCatalogFile(ByVal CatalogFolderPath As String)
        Dim flgOper As Integer
        Dim ret As Integer
        Dim SHFILESTRUCT As cAPIFunctions.SHFILEOPSTRUCT

        SHFILESTRUCT = New cAPIFunctions.SHFILEOPSTRUCT
        ' 1044 is FOF_SILENT, FOF_NOCONFIRMATION and FOF_NOERRORUI together, and wFunc 3 is
        ' FO_DELETE. FOF_ALLOWUNDO is not set, so the files are deleted rather than moved to the
        ' recycle bin.
        flgOper = 1044
        SHFILESTRUCT.hwnd = Me.Handle.ToInt32
        SHFILESTRUCT.wFunc = 3
        SHFILESTRUCT.fFlags = flgOper
        ' SHFileOperation expects pFrom to be a list ended by a double null, so two null
        ' characters are appended.
        SHFILESTRUCT.pFrom = CatalogFolderPath & "*.phm" & vbNullChar & vbNullChar

        ret = cAPIFunctions.SHFileOperation(SHFILESTRUCT)
        'ファイルの消去
        If System.IO.File.Exists(GetThumbCatalogTableListFilePath(CatalogFolderPath)) Then
            ' The same structure is reused for the table file, with only pFrom changed.
            SHFILESTRUCT.pFrom = GetThumbCatalogTableListFilePath(CatalogFolderPath) & vbNullChar & vbNullChar
            ret = cAPIFunctions.SHFileOperation(SHFILESTRUCT)
        End If

    End Sub
    ''' <summary>
    ''' Deletes the list-mode catalog files the same way: every .dat file in the folder, then the
    ''' list table file if it exists.
    ''' </summary>
    Private Sub DeleteAllCatalogListFile(ByVal CatalogListFolderPath As String)
        Dim flgOper As Integer
        Dim ret As Integer
        Dim SHFILESTRUCT As cAPIFunctions.SHFILEOPSTRUCT

        SHFILESTRUCT = New cAPIFunctions.SHFILEOPSTRUCT
        flgOper = 1044
        SHFILESTRUCT.hwnd = Me.Handle.ToInt32
        SHFILESTRUCT.wFunc = 3
        SHFILESTRUCT.fFlags = flgOper
        SHFILESTRUCT.pFrom = CatalogListFolderPath & "*.dat" & vbNullChar & vbNullChar

        ret = cAPIFunctions.SHFileOperation(SHFILESTRUCT)

        'ファイルの消去
        If System.IO.File.Exists(GetListCatalogTableListFilePath(CatalogListFolderPath)) Then
            SHFILESTRUCT.pFrom = GetListCatalogTableListFilePath(CatalogListFolderPath) & vbNullChar & vbNullChar
            ret = cAPIFunctions.SHFileOperation(SHFILESTRUCT)
        End If

    End Sub
    ''' <summary>
    ''' Draws the shell icon for strFilePath, centered on a light gray background, into the caller's
    ''' bitmap. A temporary memory DC is used, and the old bitmap is selected back before the DC is
    ''' deleted, so the bitmap stays with the caller.
    ''' </summary>
    Public Sub DrawFileIcon(ByVal strFilePath As String, ByVal hBitmapDest As Integer, ByVal pHDC As Integer)


        Dim FileInfo As ShellDll.SHFILEINFO
        Dim NULDC As Integer
        Dim NewNullBitmap As Integer
        Dim NullRectX As cAPIFunctions.RECTEx
        Dim OldObject As Integer
        Dim Newobject As Integer
        Dim cxSmIcon As Integer
        Dim cySmIcon As Integer
        Dim ret As Integer

        FileInfo = New ShellDll.SHFILEINFO

        NULDC = cAPIFunctions.CreateCompatibleDC(pHDC)
        NewNullBitmap = cAPIFunctions.SelectObject(NULDC, hBitmapDest)

        ' The fill covers MyW by MyH, so hBitmapDest is expected to be at least that size.
        Call cAPIFunctions.SetRect(NullRectX, 0, 0, MyW, MyH)
        ' ビットマップを背景色で塗りつぶす
        Newobject = cAPIFunctions.CreateSolidBrush(RGB(224, 224, 224))
        OldObject = cAPIFunctions.SelectObject(NULDC, Newobject)
        Call cAPIFunctions.FillRect(NULDC, NullRectX, Newobject)
        cAPIFunctions.SelectObject(NULDC, OldObject)
        cAPIFunctions.DeleteObject(Newobject)

        ' アイコンサイズを取得
        cxSmIcon = cAPIFunctions.GetSystemMetrics(11)
        cySmIcon = cAPIFunctions.GetSystemMetrics(12)
        Dim NewX As Integer = 0
        Dim NewY As Integer = 0


        ' Metrics 11 and 12 are SM_CXICON and SM_CYICON. Centering with MyW = 96 and a 32-pixel
        ' icon gives NewX = 32; an odd remainder such as 32.5 is rounded to an even integer on
        ' assignment.
        NewX = (MyW - cxSmIcon) / 2
        NewY = (MyH - cySmIcon) / 2

        ' Flag 256 is SHGFI_ICON, which makes SHGetFileInfo return an icon handle in
        ' FileInfo.hIcon. That handle must be destroyed after drawing.
        ret = ShellDll.SHGetFileInfo(strFilePath, 0, FileInfo, Runtime.InteropServices.Marshal.SizeOf(FileInfo), 256)

        ' アイコン描画
        ret = cAPIFunctions.DrawIcon(NULDC, NewX, NewY, FileInfo.hIcon)

        ' アイコン破棄 （フォルダーアイコン　要注意）
        cAPIFunctions.DestroyIcon(FileInfo.hIcon)
        ' The original bitmap goes back into the DC before DeleteDC, so deleting the DC does not
        ' take hBitmapDest with it.
        cAPIFunctions.SelectObject(NULDC, NewNullBitmap)
        cAPIFunctions.DeleteDC(NULDC)

    End Sub

    ''' <summary>
    ''' Returns the largest key number in the table. It returns 0 when any key line reads as 0 or
    ''' less (Val gives 0 for non-numeric text), when the file is empty, or when opening or reading
    ''' fails, since the error path falls through to End Function.
    ''' </summary>
    Private Function CatalogTableCheck(ByVal tmFilePath As String) As Integer

        Dim i As Integer
        Dim stTableRead As System.IO.StreamReader
        Dim strTableData As String
        Dim intKey As Integer
        Dim maxKey As Integer

        On Error GoTo file_lock_handl

        stTableRead = New System.IO.StreamReader(tmFilePath, GetPhotomasEncoding(tmFilePath, EnumFileReadOrSave.MM_FileRead))

        Do While stTableRead.Peek > -1
            strTableData = stTableRead.ReadLine

            'キー番号を調べる
            If i Mod 2 = 0 Then
                ' i starts at 0, so even lines are keys and odd lines are names.
                intKey = Val(strTableData)
                If intKey <= 0 Then
                    stTableRead.Close()
                    Return 0
                End If
                'マックスキー番号を保持
                If intKey > maxKey Then
                    maxKey = intKey
                End If
            End If

            i = i + 1
        Loop

        stTableRead.Close()

        Return maxKey

file_lock_handl:

        If Not stTableRead Is Nothing Then stTableRead.Close()

    End Function
    ''' <summary>
    ''' Creates a new table, overwriting any existing one, whose first entry is key 1 with the given
    ''' catalog file name.
    ''' </summary>
    Private Sub OpenCatalogTable(ByVal tmFilePath As String, ByVal CatalogFileName As String)

        Dim stTableFile As System.IO.StreamWriter

        stTableFile = New System.IO.StreamWriter(tmFilePath, False, GetPhotomasEncoding(tmFilePath, EnumFileReadOrSave.MM_FileSave))

        stTableFile.WriteLine("1")
        stTableFile.WriteLine(CatalogFileName)

        stTableFile.Close()

    End Sub
    ''' <summary>
    ''' Adds one key/name pair at the end of an existing table, keeping the two-line layout the
    ''' readers depend on.
    ''' </summary>
    Private Sub AppendCatalogTable(ByVal tmFilePath As String, ByVal CatalogFileName As String, ByVal EntryNum As Integer)

        Dim stTableFile As System.IO.StreamWriter

        stTableFile = New System.IO.StreamWriter(tmFilePath, True, GetPhotomasEncoding(tmFilePath, EnumFileReadOrSave.MM_FileSave))

        stTableFile.WriteLine(EntryNum.ToString)
        stTableFile.WriteLine(CatalogFileName)

        stTableFile.Close()

    End Sub
    ''' <summary>
    ''' Returns the smallest unused key number of 1 or more. The keys are collected from the even
    ''' lines and sorted, and the first gap is found. Keys 1,2,4 give 3; keys 2,3 give 1; keys 1,2,3
    ''' give 4; an empty table gives 1. A read error returns 0.
    ''' </summary>
    Private Function GetEntryNum(ByVal tmFilePath As String) As Integer
        Dim i As Integer
        Dim ColumnNum As Integer
        Dim OrderNum As Integer
        Dim swap As Integer
        Dim j As Integer
        Dim intKey() As Integer
        Dim stTableRead As System.IO.StreamReader
        Dim intArrayRow As Integer
        Dim i2 As Integer
        Dim strTableData As String

        On Error GoTo file_lock_handl

        stTableRead = New System.IO.StreamReader(tmFilePath, GetPhotomasEncoding(tmFilePath, EnumFileReadOrSave.MM_FileRead))

        intArrayRow = 0
        i2 = 0
        Do While stTableRead.Peek > -1
            strTableData = stTableRead.ReadLine

            'キー番号をキー番号配列に格納
            If i2 Mod 2 = 0 Then
                ReDim Preserve intKey(intArrayRow)
                intKey(intArrayRow) = Val(strTableData)
                intArrayRow = intArrayRow + 1
            End If

            i2 = i2 + 1
        Loop

        stTableRead.Close()

        If intArrayRow = 0 Then
            Return 1
        End If

        'キー番号配列をソート
        OrderNum = 1
        ' Shell sort with gaps 1, 4, 13 and so on, the largest below a third of the count. For 10
        ' keys the gaps are 4 and then 1. Int(OrderNum/3) reaches 0 after gap 1, which ends the
        ' loop.
        Do While OrderNum < intArrayRow / 3
            OrderNum = 3 * OrderNum + 1
        Loop

        Do While OrderNum > 0
            For ColumnNum = OrderNum To intArrayRow - 1
                For j = ColumnNum - OrderNum To 0 Step -OrderNum
                    If intKey(j) <= intKey(j + OrderNum) Then
                        Exit For
                    End If
                    swap = intKey(j)
                    intKey(j) = intKey(j + OrderNum)
                    intKey(j + OrderNum) = swap
                Next j
            Next ColumnNum
            OrderNum = Int(OrderNum / 3)
        Loop

        '登録されていないキー番号を調べる
        If intKey(0) > 1 Then
            Return 1
        End If

        ' Duplicate keys do not create a gap; 1,1,2 gives 3.
        For i = 0 To intArrayRow - 2
            If intKey(i) + 1 < intKey(i + 1) Then
                Return intKey(i) + 1
            End If
        Next i
        Return intKey(intArrayRow - 1) + 1

file_lock_handl:

        If Not stTableRead Is Nothing Then stTableRead.Close()

    End Function
    ''' <summary>
    ''' Returns the key paired with the first name line equal to CatalogFileName, or 0 when there is
    ''' none or the file cannot be read.
    ''' </summary>
    Public Function GetCatalogFileNum(ByVal tmFilePath As String, ByVal CatalogFileName As String) As Integer

        Dim stTableRead As System.IO.StreamReader
        Dim strTableData As String
        Dim intKey As Integer
        Dim i As Integer

        On Error GoTo file_lock_handl

        stTableRead = New System.IO.StreamReader(tmFilePath, GetPhotomasEncoding(tmFilePath, EnumFileReadOrSave.MM_FileRead))

        intKey = 0

        ' i starts at 1 here, so odd i are key lines and even i are name lines. The key read just
        ' before a name is the one returned.
        i = 1
        Do While stTableRead.Peek > -1
            strTableData = stTableRead.ReadLine

            'キー番号を返す
            If i Mod 2 = 0 Then
                If strTableData = CatalogFileName Then
                    stTableRead.Close()
                    Return intKey
                End If
            End If

            'キー番号を保持
            If i Mod 2 = 1 Then
                intKey = Val(strTableData)
            End If

            i = i + 1
        Loop

        stTableRead.Close()
        Return 0

file_lock_handl:

        If Not stTableRead Is Nothing Then stTableRead.Close()

    End Function
    ''' <summary>
    ''' Fits a bW by bH bitmap into a PicW by PicH area and returns its left, top, width and height
    ''' through the ByRef arguments. bW and bH are read but not changed. pL is an Integer, so the
    ''' test pL &lt; 0.1 means pL is 0 or less.
    ''' </summary>
    Public Sub PicRect(ByRef pL As Integer, ByRef pW As Integer, ByRef pt As Integer, ByRef pH As Integer, _
                        ByRef bW As Integer, ByRef bH As Integer, ByVal PicH As Integer, ByVal PicW As Integer)

        If bH >= PicH Then
            pH = PicH
            pW = (bW * pH) / bH
            pL = (PicW - pW) / 2
            pt = 0
            ' Scaling to the area's height made it too wide, so it is scaled to width and centered
            ' vertically instead. For 800x200 into 200x150, height fitting gives width 600 and pL
            ' -200, so the result is 200x50 with pt 50.
            If pL < 0.1 Then
                pW = PicW
                pH = (bH * pW) / bW
                pL = 0
                pt = (PicH - pH) / 2
            End If
        Else
            ' A bitmap shorter than the area keeps its own size and is centered. If it is also
            ' wider than the area, it is scaled down to the area's width.
            pH = bH
            pW = bW
            pL = (PicW - pW) / 2
            pt = (PicH - pH) / 2
            If pL < 0.1 Then
                pW = PicW
                pH = (bH * pW) / bW
                pL = 0
                pt = (PicH - pH) / 2
            End If
        End If

    End Sub

    ''' <summary>
    ''' Redraws after a change. Outside step-by-step mode the panel is just refreshed. Otherwise the
    ''' visible rows are reloaded through PicPanelScroll, unless drawing is in progress or no
    ''' bitmaps exist.
    ''' </summary>
    Private Sub PicPanelReDraw()

        If Not m_FlagThumbNailShowStepByStep Then
            PicPanel.Refresh()
            Exit Sub
        End If

        If m_FlagDraw = True Then Exit Sub

        If GetUbound(ThumbBitmap, 0) = -1 Then
            Exit Sub
        End If

        Dim intVScroll1Value As Integer

        If VScroll1.Visible Then
            intVScroll1Value = VScroll1.Value
        End If

        ' A scroll value of 0 is replaced by the panel's client height, so the row calculation is
        ' based on the visible height rather than 0.
        If intVScroll1Value = 0 Then
            intVScroll1Value = PicPanel.ClientRectangle.Height
        End If

        Call PicPanelScroll(intVScroll1Value)

    End Sub

    ''' <summary>
    ''' Turns a scroll position into a row number and redraws only when that row changed.
    ''' RecycleBinShow resets m_PicRow to 0, so the next call always redraws.
    ''' </summary>
    Private Sub PicPanelScroll(ByVal tmpValue As Integer)

        If FlagScroll = True Then
            Exit Sub
        End If

        Dim FlagPreFromer As Boolean
        FlagPreFromer = False

        Dim PicPanelRowItemValue As Integer

        Select Case m_ThumbNailMode
            Case EnumThumbNailMode.MM_ThumbNailMode
                PicPanelRowItemValue = totalBT
            Case EnumThumbNailMode.MM_CatalogMode1
                PicPanelRowItemValue = CatalogModeRowHeight
            Case EnumThumbNailMode.MM_CatalogMode2
                PicPanelRowItemValue = CatalogModeRowHeight
            Case EnumThumbNailMode.MM_ListMode
                PicPanelRowItemValue = ListRowHeight
        End Select

        Dim PicPanelRow As Integer

        ' Example: position 250 with rows 100 pixels high gives Ceiling(2.5) = 3.
        PicPanelRow = Math.Ceiling(tmpValue / PicPanelRowItemValue)

        If PicPanelRow = m_PicRow Then
            Exit Sub
        End If

        m_PicRow = PicPanelRow

        Try
            ToolTip1.SetToolTip(Me.PicPanel, String.Empty)
        Catch
        End Try

        ' In step-by-step non-list mode, only the bitmaps for the visible slice are loaded, from
        ' index m_PicRow*m_colConst onward. The other cases repaint from the off-screen image.
        If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode And mstrPath <> String.Empty And Not FlagPreFromer And m_FlagThumbNailShowStepByStep Then
            Call SetintThumbKen()
            Dim PicpanelShowRow As Integer
            PicpanelShowRow = Me.RetThumbNailVisibleRow
            Dim PicPanelShowKen As Integer
            PicPanelShowKen = m_colConst * PicpanelShowRow
            Dim SpaceKen As Integer
            If intThumbKen < PicPanelShowKen Then
                SpaceKen = PicPanelShowKen - intThumbKen
            Else
                SpaceKen = 0
            End If
            Dim SpaceNum As Integer
            ' The end index is pulled back at the last page. With 4 columns, 3 visible rows,
            ' intThumbKen 12, intTotalKen 30 and row 5, SpaceNum is 10 and ScrollMinusValue is -2,
            ' so items 20 to 29 are loaded.
            SpaceNum = intTotalKen + SpaceKen - m_PicRow * m_colConst
            Dim ScrollMinusValue As Integer
            ScrollMinusValue = SpaceNum - PicPanelShowKen
            If ScrollMinusValue >= 0 Then ScrollMinusValue = 0
            Call SetThumbNailhBitmap(m_PicRow * m_colConst, intThumbKen - 1 + ScrollMinusValue + m_PicRow * m_colConst, False, True, FlagPreFromer, True)
        Else
            FlagPaint = True
            Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
            FlagPaint = False
        End If

    End Sub

    Private Sub VScroll1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

    End Sub

    ''' <summary>
    ''' Fires once after scrolling stops, loads the rows for the current position, and then disables
    ''' itself.
    ''' </summary>
    Private Sub Timer4_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer4.Tick

        PicPanelScroll(VScroll1.Value)

        Timer4.Enabled = False

    End Sub

    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not m_FlagThumbNailShowStepByStep Then

            PicPanelScroll(VScroll1.Value)
        Else
            ' In step-by-step mode each change restarts the 100 ms timer, so a drag causes one
            ' reload after the thumb stops rather than one per step.
            Timer4.Interval = 100
            Timer4.Enabled = False
            Timer4.Enabled = True
        End If

    End Sub

    Private Sub HScroll1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
    End Sub
    ''' <summary>
    ''' Records the horizontal offset in HScrollValue and repaints. Changes made while FlagScroll is
    ''' set are ignored.
    ''' </summary>
    Private Sub HScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged

        If FlagScroll = True Then

            Exit Sub
        Else
            Dim HScroll As HScrollBar = DirectCast(sender, HScrollBar)
            HScrollValue = HScroll.Value
            ToolTip1.SetToolTip(Me.PicPanel, String.Empty)
            PicPanel.Refresh()
        End If

    End Sub


    Private Sub Split1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        PanelColorVisibleFalse()


    End Sub

    Private Sub Split1_RegionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Split1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not FlagFormLoad Then
            Exit Sub
        End If
        If FlagSplitter Then
            Exit Sub
        End If
    End Sub
    Private Sub Split1_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs)
        DirectCast(sender, SplitContainer).Cursor = Cursors.VSplit
        PicPanel.Select()
    End Sub


    Private Sub Split1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)

        DirectCast(sender, SplitContainer).Cursor = Cursors.Default
        PicPanel.Select()
        If Not FlagFormLoad Then

            Exit Sub
        Else
            If FlagSplitter Then
                Exit Sub
            End If
        End If
        FlagPaint = True
        ' The splitter position is stored as a fraction of the client width, one slot per mode: 0
        ' standard, 1 thumbnail, 2 album, 3 folder up/down. For example, 300 of 1200 pixels stores
        ' 0.25. The layout is then rebuilt through ScreenChange with FlagResize set.
        BP0ratio = CSng(Split1.SplitterDistance) / CSng(ClientRectangle.Width)
        If BP0ratio > 0 Then
            Select Case m_FlagMode
                Case AlbumModeSelection.ThumbnailMode
                    psBP0(1) = BP0ratio
                Case AlbumModeSelection.StandardMode
                    psBP0(0) = BP0ratio
                Case AlbumModeSelection.AlbumMode
                    psBP0(2) = BP0ratio
                Case AlbumModeSelection.FolderThumbnailUpDownMode
                    psBP0(3) = BP0ratio
            End Select
        End If
        FlagResize = True
        ScreenChange(True)
        FlagResize = False
        FlagSplitter = False
        FlagPaint = False
    End Sub

    ''' <summary>
    ''' In folder up/down mode, pressing on the splitter bar hides the thumbnail panel, the sort
    ''' panel and the minimize button while the drag is in progress.
    ''' </summary>
    Private Sub Split2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim s As SplitContainer = DirectCast(sender, SplitContainer)
        If m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode Then
            If s.SplitterRectangle.Contains(e.X, e.Y) Then
                PanelThumbNail.Visible = False
                PanelComboSort.Visible = False
                btnThumbNailMinimize.Visible = False
                DirectCast(sender, SplitContainer).Refresh()
            End If
        End If

    End Sub

    Private Sub Split2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode Then
            If Not PanelThumbNail.Visible Then
                PanelThumbNail.Visible = True
                PanelComboSort.Visible = True
                btnThumbNailMinimize.Visible = True
                PanelThumbNail.Refresh()
                PanelComboSort.Refresh()
                btnThumbNailMinimize.Refresh()
                ' If the splitter moved, TimerSplit2 repaints the controls shortly after they are
                ' shown again.
                If Split2UpSideDownSplitterMoving Then
                    TimerSplit2.Interval = 50
                    TimerSplit2.Enabled = True
                End If
            End If
            PicPanel.Select()
        End If

    End Sub
    ''' <summary>
    ''' Runs at least two ticks. The first repaints and clears the moving flag, and a tick that
    ''' finds the flag already cleared stops the timer.
    ''' </summary>
    Private Sub TimerSplit2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSplit2.Tick

        If m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode Then
            If Split2UpSideDownSplitterMoving Then
                PanelThumbNail.Refresh()
                PanelComboSort.Refresh()
                btnThumbNailMinimize.Refresh()
                Split2.Refresh()
                Split2UpSideDownSplitterMoving = False
            Else
                DirectCast(sender, Timer).Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' While the splitter is moving, the bar is painted over in the control color. A vertical line
    ''' is drawn 5 pixels right of the thumbnail panel.
    ''' </summary>
    Private Sub Split2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        If m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode Then
            If Split2UpSideDownSplitterMoving Then
                Using SplitterMovingBackBrush As New SolidBrush(SystemColors.Control)
                    e.Graphics.FillRectangle(SplitterMovingBackBrush, DirectCast(sender, SplitContainer).SplitterRectangle)
                End Using

            End If
            If PanelThumbNail.Visible Then

                Dim XX As Integer
                XX = PanelThumbNail.Left + PanelThumbNail.Width + 5
                With e.Graphics
                    ' 左の線を描く
                    Using LinePen As New Pen(ToColor(RGB(100, 170, 255)), 1)
                        ' The panel's coordinates are offset by the split container's Top, which
                        ' places them in the container's own drawing space.
                        .DrawLine(LinePen, XX, PanelThumbNail.Top + 2 - DirectCast(sender, SplitContainer).Top, XX, PanelThumbNail.Top + PanelThumbNail.Height - 3 - DirectCast(sender, SplitContainer).Top)
                    End Using
                End With
            End If
        End If

    End Sub
    ''' <summary>
    ''' The cursor follows the splitter orientation. Setting Split2UpSideDownSplitterMoving here is
    ''' what lets MouseUp and Paint know a drag happened.
    ''' </summary>
    Private Sub Split2_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs)

        If DirectCast(sender, SplitContainer).Orientation = Orientation.Vertical Then


            DirectCast(sender, SplitContainer).Cursor = Cursors.VSplit
        Else
            DirectCast(sender, SplitContainer).Cursor = Cursors.HSplit
        End If
        If m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode Then Split2UpSideDownSplitterMoving = True
        PicPanel.Select()


    End Sub
End Class
End Namespace
