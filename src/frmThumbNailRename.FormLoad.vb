' Sets up the file rename form and keeps its per-folder name lists. The Load handler clears the
' state left from any earlier showing and reads the saved rename information only on the first
' load of the run. It then builds the six list columns and their sorter and restores the window
' bounds. The Shown handler calls ListViewRefresh to fill the list from mstrPath, selects rows by
' the chosen option, runs verification and records the picture names found in the folder.
' emOrgFileName, emOrgTimeStamp and emRenamedFileName are parallel arrays, one slot per file.
' SetListViewData builds them, ReviseRenamedFileName updates them from the pairs that
' SetUndoRedoFileName captured, and ReviseDeletedFileName removes slots from all three together.
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so it keeps its value across instances of this form for the whole run; the Load
    ''' handler reads the saved rename information only while it is False.
    ''' </summary>
    Private Shared FlagfrmThumbNailReNameOnceLoad As Boolean
    '   undoとredoのためのdata
    '   (0)------------- org file name
    '   (1)------------- original timestamp
    '   progress bar is displayed

    Private Const JPGExt3 As String = ".JPG"
    ''' <summary>
    ''' These are the keys the Select Case blocks compare with GetKAKUTYOSI's result in
    ''' ListViewRefresh and the Shown handler. ".JPG" and ".JPEG" both fall under the JPEG flag, and
    ''' ".TIF" and ".TIFF" under the TIFF flag.
    ''' </summary>
    Private Const JPGExt4 As String = ".JPEG"
    Private Const BMPExt2 As String = ".BMP"
    Private Const TIFFExt3 As String = ".TIF"
    Private Const TIFFExt4 As String = ".TIFF"
    Private Const PNGExt2 As String = ".PNG"
    Private Const GIFExt2 As String = ".GIF"


    ''' <summary>
    ''' Leaves the list empty; the Shown handler fills it after the form is on screen, so the column
    ''' layout, sorter and window bounds set here are in place before any row is added.
    ''' </summary>
    Private Sub frmThumbNailRename_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Opacity = 100
        Dim FlagProper00 As Boolean = True
        CheckFormSize()
        '   When this form is called from the thumbnail form, data the form was called 
        '   where is left top corner and size is set ,too small size.
        '   This is handled to form an appropriately sized.
        Dim SaveSize As Size
        ' When the form still has exactly the stored size, it is grown for a moment to MinimumSize
        ' plus 100 by 50 while the toolbar overflow is switched on, then put back. For example, a
        ' 600x400 minimum gives a temporary 700x450.
        If Me.Size = New Size(m_frmThumbNailReNameWidth, m_frmThumbNailReNameHeight) Then
            FlagProper00 = False
            SaveSize = Me.Size
            Me.Size = New Size(Me.MinimumSize.Width + 100, Me.MinimumSize.Height + 50)
        End If
        ToolStrip1.CanOverflow = True
        If Not FlagProper00 Then Me.Size = SaveSize

        ' Every per-session array is cleared here so the Shown handler and later verification
        ' start from nothing. Resetting emSATUEIBI also makes the next ListViewRefresh show the
        ' wait panel.
        FlagFormShown = False
        FlagNoInput = False
        FlagTab1 = False
        emFlagBusy = False
        Me.アンドウToolStripButton1.Enabled = False
        Me.アンドウToolStripMenuItem.Enabled = False
        Me.リドウToolStripButton1.Enabled = False
        Me.リドウToolStripMenuItem.Enabled = False
        Me.PanelMessage.Visible = False
        Me.lblMessage.Dock = DockStyle.Fill
        AlreadyExistsFileName = Nothing
        RenameFailFileName = Nothing
        emSelectedIndexArray = Nothing
        UndoRedoFileName = Nothing
        UndoRedoTimeStamp = Nothing
        emOrgFileName = Nothing
        emOrgTimeStamp = Nothing
        emRenamedFileName = Nothing
        emDeletedFileName = Nothing
        emInitFileName = Nothing
        emSATUEIBI = Nothing
        emFilter = "*.*"
        Me.txtFilter.Text = emFilter
        '   delete all line in ListView
        '   when this is called from Information form or other form previously loaded.
        Call ResetShortCutKeysCommand()
        With Me.ListView1
            .Items.Clear()
        End With
        ' Falls back to SetRegularOptionalData whenever ReadReNameInfoFile returns False. The flag
        ' is set afterwards, so a later reopen of the form keeps whatever the first load set up.
        If Not FlagfrmThumbNailReNameOnceLoad Then
            '   First time after form initializing only, form being disabled is set from file
            '   if originnamelist.dat file does not exist, this form is proceed by regular information set forcedly.
            If Not ReadReNameInfoFile(False) Then Call SetRegularOptionalData()
            FlagfrmThumbNailReNameOnceLoad = True  '   set in order to be skipped next.
            Call SetNow()
            ' This is set in order to information is set when change the next tab page from this page at the first time.
            TabControlLastSelectedIndex = 0
        End If
        ' Drops the last character of mstrPath for display, so "C:\Photos\" shows as "C:\Photos".
        ' An empty mstrPath would make Substring throw.
        Me.lblPath.Text = mstrPath.Substring(0, (mstrPath.Length - 1))
        My.Forms.Thumbnail.FlagThumbNailRenameDirty = False
        ' LabelEdit lets a name be edited in place, and MultiSelect is required because the rename
        ' options act on many rows at once.
        With Me.ListView1
            .SmallImageList = ImageList1
            .GridLines = True
            .HideSelection = False
            .FullRowSelect = True
            .View = System.Windows.Forms.View.Details
            .Dock = DockStyle.Fill
            .MultiSelect = True
            .LabelEdit = True
            .Columns.Clear()
            ' The column order is relied on elsewhere. Text is the current name, SubItems(1) is
            ' read by SetUndoRedoFileName as the new name, and SubItems(4) is read by
            ' SetListViewData as the timestamp. The comparer modes below match these six positions
            ' one to one.
            .Columns.Add("現在のファイル名", m_ReNameColumnWidth(0), HorizontalAlignment.Left)
            .Columns.Add("変更後ファイル名(確認用)", m_ReNameColumnWidth(1), HorizontalAlignment.Left)
            .Columns.Add("可否", m_ReNameColumnWidth(2), HorizontalAlignment.Center)
            .Columns.Add("容量", m_ReNameColumnWidth(3), HorizontalAlignment.Right)
            .Columns.Add("更新日時", m_ReNameColumnWidth(4), HorizontalAlignment.Left)
            .Columns.Add("撮影日", m_ReNameColumnWidth(5), HorizontalAlignment.Left)
            .Visible = True
            .Refresh()
        End With
        ' One sort direction per column, all starting ascending, so the first click on any header
        ' sorts it ascending.
        ReDim ColumnSortOrder(Me.ListView1.Columns.Count - 1)
        Dim SortCnt As Integer
        For SortCnt = 0 To GetUbound(ColumnSortOrder, 0)
            ColumnSortOrder(SortCnt) = Windows.Forms.SortOrder.Ascending
        Next
        ListViewItemSorter = New ListViewItemComparer()
        With ListViewItemSorter
            .ColumnModes = New ListViewItemComparer.ComparerMode() {ListViewItemComparer.ComparerMode.[String], _
                                                                    ListViewItemComparer.ComparerMode.[String], _
                                                                    ListViewItemComparer.ComparerMode.[String], _
                                                                    ListViewItemComparer.ComparerMode.FileSize, _
                                                                    ListViewItemComparer.ComparerMode.DateTime, _
                                                                    ListViewItemComparer.ComparerMode.DateTime}
        End With
        ListViewItemSorter.Column = 0
        ' The comparer is kept but not attached, so rows stay in the order ListViewRefresh adds
        ' them, sorted by name, until a sort is asked for.
        Me.ListView1.ListViewItemSorter = Nothing
        ' The tab control is hidden while SetControl adjusts it, so its pages are not drawn half
        ' set up.
        Me.TabControl1.Visible = False
        Call SetControl()
        Me.TabControl1.Visible = True
        If Not My.Forms.Thumbnail.IsLocationValid(m_frmThumbNailReNameLeft, _
                                      m_frmThumbNailReNameTop, _
                                      m_frmThumbNailReNameWidth, _
                                      m_frmThumbNailReNameHeight, _
                                      m_frmThumbNailReNameWindowState) Then
            Call SetfrmThumbNailReNameWindowPos()
        End If
        Dim PicBoxDPIRatio As Single = GetDPIAdjustRatio()

        ' Catches a window pushed almost entirely off the top or left edge. With Left = -900,
        ' Width = 800 and a minimum width of 600, the sum -100 is below 600, so the default
        ' position is used.
        If (m_frmThumbNailReNameLeft + m_frmThumbNailReNameWidth) < Me.MinimumSize.Width Or _
           (m_frmThumbNailReNameTop + m_frmThumbNailReNameHeight) < Me.MinimumSize.Height Then
            Call SetfrmThumbNailReNameWindowPos()
        End If
        ' A stored Minimized state reopens as Normal at the stored bounds. For Maximized, the
        ' bounds are set first so that restoring the window later returns to them. Any other
        ' stored state changes nothing here.
        If m_frmThumbNailReNameWindowState = System.Windows.Forms.FormWindowState.Normal Or _
           m_frmThumbNailReNameWindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Me.SetBounds(m_frmThumbNailReNameLeft, m_frmThumbNailReNameTop, m_frmThumbNailReNameWidth, m_frmThumbNailReNameHeight)
            Me.WindowState = FormWindowState.Normal
        ElseIf m_frmThumbNailReNameWindowState = System.Windows.Forms.FormWindowState.Maximized Then
            Me.SetBounds(m_frmThumbNailReNameLeft, m_frmThumbNailReNameTop, m_frmThumbNailReNameWidth, m_frmThumbNailReNameHeight)
            Me.WindowState = m_frmThumbNailReNameWindowState
        End If
        ' Shows the saved choice of which files to rename; the Shown handler reads
        ' m_ReNameFileSelect again to decide which rows to select.
        Select Case m_ReNameFileSelect
            Case cPublicVar.EnumReNameFileSelect.mm_ThumbNailSelect
                Me.OptSelect.Checked = True
            Case cPublicVar.EnumReNameFileSelect.mm_AllSelect
                Me.OptAllSelect.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Captures one name pair per selected row in a 2 by N array. Row 0 holds the current name and
    ''' row 1 the name shown in column 1. It must run before the rows are renamed, because it reads
    ''' the list text, and ReviseRenamedFileName consumes its result.
    ''' </summary>
    Private Sub SetUndoRedoFileName()
        Dim Slist2 As String
        Dim ListCnt As Integer
        ReDim UndoRedoFileName(1, GetUbound(emSelectedIndexArray, 0))
        With Me.ListView1
            For ListCnt = 0 To GetUbound(emSelectedIndexArray, 0)
                UndoRedoFileName(0, ListCnt) = .Items(emSelectedIndexArray(ListCnt)).Text
                Slist2 = .Items(emSelectedIndexArray(ListCnt)).SubItems(1).Text

                ' A row with no preview name pairs with itself, so undo and redo leave that file
                ' unchanged; for example, "a.jpg" with an empty column 1 gives ("a.jpg", "a.jpg").
                If Slist2 <> String.Empty Then
                    UndoRedoFileName(1, ListCnt) = Slist2
                Else
                    UndoRedoFileName(1, ListCnt) = UndoRedoFileName(0, ListCnt)
                End If
            Next ListCnt
        End With
    End Sub

    ''' <summary>
    ''' Rewrites emRenamedFileName so it tracks the names on disk after an action. For Do or Redo it
    ''' looks for the old name and stores the new one; for Undo it works the other way. With the
    ''' pair ("a.jpg", "b.jpg"), Do turns an entry "a.jpg" into "b.jpg" and Undo turns "b.jpg" back
    ''' into "a.jpg".
    ''' </summary>
    Private Sub ReviseRenamedFileName(ByVal tmpActionKind As EnumActionKind)
        '   When undo or redo action was done, renamedfilename array must be revised corresponding to revising information 
        '   through renaming action being done again.
        Dim NewRenamedFileName As String
        ' No captured pairs means nothing to revise. An action kind outside the three cases leaves
        ' both indexes at 0, so each entry would be replaced by itself.
        If GetUbound(UndoRedoFileName, 0) = -1 Then Exit Sub
        Dim UpdateIndex1 As Integer
        Dim UpdateIndex2 As Integer
        Select Case tmpActionKind
            Case EnumActionKind.mm_Do, EnumActionKind.mm_Redo
                UpdateIndex1 = 0    '   original file name
                UpdateIndex2 = 1    '   renamed file name
            Case EnumActionKind.mm_Undo
                UpdateIndex1 = 1    '   renamed file name
                UpdateIndex2 = 0    '   original file name
        End Select
        Dim ListCnt0 As Integer
        Dim ListCnt As Integer
        ' Matching ignores case, and only the first matching entry is replaced for each pair;
        ' entries with no match stay as they are.
        For ListCnt0 = 0 To GetUbound(UndoRedoFileName, 1)
            NewRenamedFileName = UndoRedoFileName(UpdateIndex1, ListCnt0)
            For ListCnt = 0 To GetUbound(emRenamedFileName, 0)
                If NewRenamedFileName.ToUpper = emRenamedFileName(ListCnt).ToUpper Then
                    emRenamedFileName(ListCnt) = UndoRedoFileName(UpdateIndex2, ListCnt0)
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Removes every slot whose current name appears in emDeletedFileName from all three parallel
    ''' arrays, keeping them the same length. The indexes to remove are gathered first, sorted, then
    ''' removed from left to right.
    ''' </summary>
    Private Sub ReviseDeletedFileName()
        '   when originnamelists.dat file is read,deletedfilename array must be revised
        '   Make inter section of both array and delete the link from both array.
        Dim DiffCnt As Integer
        Dim ListCnt0 As Integer
        Dim ListCnt As Integer
        Dim ListCnt00 As Integer
        Dim tmpFileName As String
        Dim ExistIndex() As Integer = Nothing
        Dim TotalNum As Integer
        TotalNum = 0
        For ListCnt = 0 To GetUbound(emDeletedFileName, 0)
            tmpFileName = emDeletedFileName(ListCnt)
            For ListCnt0 = 0 To GetUbound(emRenamedFileName, 0)
                If tmpFileName.ToUpper = emRenamedFileName(ListCnt0).ToUpper Then
                    ' Each deleted name maps to the first slot it matches. A slot already recorded
                    ' by an earlier deleted name is not added twice, so the count of removals
                    ' equals the count of distinct slots.
                    If GetUbound(ExistIndex, 0) >= 0 Then
                        If ExistIndex.Contains(ListCnt0) Then
                            Exit For
                        Else
                            ReDim Preserve ExistIndex(TotalNum)
                            ExistIndex(TotalNum) = ListCnt0
                            TotalNum = TotalNum + 1
                        End If
                    Else
                        ReDim Preserve ExistIndex(TotalNum)
                        ExistIndex(TotalNum) = ListCnt0
                        TotalNum = TotalNum + 1
                    End If
                    Exit For
                End If
            Next
        Next

        ' Ascending order is required by the removal loop, because its offset assumes every
        ' earlier removal lies to the left of the current one.
        If GetUbound(ExistIndex, 0) >= 0 Then
            '   Sort array as ascending order.
            Array.Sort(ExistIndex)
        End If

        For ListCnt = 0 To GetUbound(ExistIndex, 0)
            '   each earlier removal has already moved the later links one place forward.
            ListCnt00 = ExistIndex(ListCnt) - ListCnt

            ' The loop bound stays at the old length, since the arrays are trimmed only after all
            ' removals. The tail therefore holds duplicates until that trim.
            For ListCnt0 = ListCnt00 To GetUbound(emRenamedFileName, 0) - 1
                '   dismiss one link from each array elements.
                emRenamedFileName(ListCnt0) = emRenamedFileName(ListCnt0 + 1)
                emOrgFileName(ListCnt0) = emOrgFileName(ListCnt0 + 1)
                emOrgTimeStamp(ListCnt0) = emOrgTimeStamp(ListCnt0 + 1)
            Next

        Next
        '   delete last link from each array.
        DiffCnt = GetUbound(emRenamedFileName, 0)

        ' Trims all three arrays by the number of removed slots. With five slots (upper bound 4)
        ' and ExistIndex {1, 3}, the second removal happens at 3 - 1 = 2, and the new upper bound
        ' is 4 - 2 = 2, leaving three slots. With no matches, nothing is removed.
        ReDim Preserve emRenamedFileName(DiffCnt - (GetUbound(ExistIndex, 0) + 1))
        ReDim Preserve emOrgFileName(DiffCnt - (GetUbound(ExistIndex, 0) + 1))
        ReDim Preserve emOrgTimeStamp(DiffCnt - (GetUbound(ExistIndex, 0) + 1))

        ' Cleared once it has been applied, so a second call finds no names and leaves the arrays
        ' as they are.
        emDeletedFileName = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the three parallel arrays from the list, one slot per row in row order, with each
    ''' renamed name starting equal to the original name.
    ''' </summary>
    Private Sub SetListViewData()
        Dim ListCnt As Integer
        Dim DataNum As Integer
        DataNum = Me.ListView1.Items.Count - 1
        ' With an empty list, the arrays keep whatever they held before rather than being cleared.
        If DataNum < 0 Then Exit Sub

        ReDim emOrgFileName(DataNum)
        ReDim emOrgTimeStamp(DataNum)
        ReDim emRenamedFileName(DataNum)
        With Me.ListView1
            For ListCnt = 0 To DataNum
                emOrgFileName(ListCnt) = .Items(ListCnt).Text
                emRenamedFileName(ListCnt) = emOrgFileName(ListCnt)
                ' The modified time as listed (column 4): the file has already been renamed when this
                ' runs, so the original name is no longer on disk.
                emOrgTimeStamp(ListCnt) = .Items(ListCnt).SubItems(4).Text
            Next
        End With
    End Sub

    ''' <summary>
    ''' ResizeEnd is also raised after the window is moved, so both position and size are saved. The
    ''' saved width and height are never smaller than the minimum size, while Left and Top are
    ''' stored as they are.
    ''' </summary>
    Private Sub frmThumbNailRename_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        '   form size information being changed is preserved for using when this form show next time
        m_frmThumbNailReNameLeft = Me.Left
        m_frmThumbNailReNameTop = Me.Top
        If Me.Width >= Me.MinimumSize.Width Then m_frmThumbNailReNameWidth = Me.Width Else m_frmThumbNailReNameWidth = Me.MinimumSize.Width

        If Me.Height >= Me.MinimumSize.Height Then m_frmThumbNailReNameHeight = Me.Height Else m_frmThumbNailReNameHeight = Me.MinimumSize.Height
    End Sub

    ''' <summary>
    ''' Compares case-insensitively against the files picked on the thumbnail form. PicNumStorage is
    ''' read from index 1 through m_SelectedTotalNum, and each value plus one indexes strMyFile. A
    ''' count of zero returns False.
    ''' </summary>
    Private Function IsThumbnailSelected(ByVal strFileName As String) As Boolean
        '   Renaming target file is decided by flag.
        '  select flag of OptAllSelect : All files are renamed
        '         flag of OptSelect    : Only thumbnail being selected is renamed(default)
        Dim Cnt As Integer
        For Cnt = 1 To m_SelectedTotalNum
            If strFileName.ToLower = strMyFile(PicNumStorage(Cnt) + 1).ToLower Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Fills the list only after the form is shown, then chooses the rows to act on and stores
    ''' their indexes in emSelectedIndexArray. That array is left Nothing by ListViewRefresh and is
    ''' rebuilt here, then verification runs on the tab that is open.
    ''' </summary>
    Private Sub frmThumbNailRename_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Call Me.Refresh()
        Call ListViewRefresh()
        Dim ListCnt As Integer
        Dim ListAttribute() As String
        Dim OKFileExist As Boolean
        Dim FileName As String
        Dim EXTFile As String
        Dim ListCnt00 As Integer

        ListCnt = 0
        If Me.ListView1.Items.Count >= 1 Then

            Select Case m_ReNameFileSelect
                Case EnumReNameFileSelect.mm_ThumbNailSelect 'One thumbnail(s) being selected in form of thumbnail is renamed(default)
                    With Me.ListView1
                        .BeginUpdate()
                        ' Rows are scanned in order, so emSelectedIndexArray collects indexes in
                        ' ascending order, and the loop's position counter ListCnt grows only on a
                        ' match.
                        For ListCnt00 = 0 To Me.ListView1.Items.Count - 1
                            If IsThumbnailSelected(.Items(ListCnt00).Text) Then
                                .Items(ListCnt00).Selected = True
                                ReDim Preserve emSelectedIndexArray(ListCnt)
                                emSelectedIndexArray(ListCnt) = ListCnt00
                                ListCnt = ListCnt + 1
                            End If
                        Next
                        ' The smallest selected index is scrolled into view, so the first chosen
                        ' file is visible.
                        If GetUbound(emSelectedIndexArray, 0) >= 0 Then
                            Array.Sort(emSelectedIndexArray)
                            .Items(emSelectedIndexArray(0)).EnsureVisible()
                        End If
                        ' If none of the thumbnail picks is in the list, for example because the
                        ' filter hides them, the first row is chosen instead, so later steps
                        ' always have at least one row.
                        If GetUbound(emSelectedIndexArray, 0) = -1 AndAlso Me.ListView1.Items.Count >= 1 Then
                            Me.ListView1.Items(0).Selected = True
                            Me.ListView1.Items(0).Focused = True
                            Me.ListView1.Select()
                            ReDim emSelectedIndexArray(0)
                            emSelectedIndexArray(0) = 0
                        End If
                        .EndUpdate()
                        .Refresh()
                        .Select()
                    End With
                Case EnumReNameFileSelect.mm_AllSelect ' All files are renamed
                    With Me.ListView1
                        .BeginUpdate()
                        For ListCnt00 = 0 To Me.ListView1.Items.Count - 1
                            .Items(ListCnt00).Selected = True
                        Next
                        .EndUpdate()
                        .Refresh()
                        .Select()
                    End With
                    ' Every row index from 0 to Count - 1, in order.
                    ReDim emSelectedIndexArray(Me.ListView1.Items.Count - 1)
                    For ListCnt00 = 0 To Me.ListView1.Items.Count - 1
                        emSelectedIndexArray(ListCnt00) = ListCnt00
                    Next

            End Select

            '   Execute verification of renaming information just after file list is refreshed
            If Me.TabControl1.SelectedIndex = 0 Then
                VerifyReName()
            Else
                VerifyOtherOperation()
            End If
            DrawThumbnail()
            StatusStripRefresh()

            ' Lists the whole folder again without emFilter and keeps the name of each picture
            ' whose type is enabled, in the order GetFiles returns them, without sorting.
            ' Non-picture files never enter emInitFileName, whatever m_FlagExcludePicReName says.
            ListAttribute = Directory.GetFiles(mstrPath, "*", SearchOption.TopDirectoryOnly)
            ListCnt = 0
            For ListCnt00 = 0 To GetUbound(ListAttribute, 0)
                EXTFile = GetKAKUTYOSI(ListAttribute(ListCnt00))
                FileName = Path.GetFileName(ListAttribute(ListCnt00))
                OKFileExist = False
                Select Case EXTFile
                    Case JPGExt3, JPGExt4
                        If m_FlagJPEG Then OKFileExist = True
                    Case BMPExt2
                        If m_FlagBMP Then OKFileExist = True
                    Case GIFExt2
                        If m_FlagGIF Then OKFileExist = True
                    Case TIFFExt3, TIFFExt4
                        If m_FlagTIFF Then OKFileExist = True
                    Case PNGExt2
                        If m_FlagPNG Then OKFileExist = True
                    Case Else
                        Continue For
                End Select

                If OKFileExist Then
                    ReDim Preserve emInitFileName(ListCnt)
                    emInitFileName(ListCnt) = FileName
                    ListCnt = ListCnt + 1
                End If
            Next ListCnt00
        End If
        ' Set even when the list stays empty, and only at the end, after selection and
        ' verification have finished.
        FlagFormShown = True
    End Sub

    ''' <summary>
    ''' Rebuilds the list from mstrPath using emFilter: pictures of the enabled types always, and
    ''' other files only when m_FlagExcludePicReName is set. Each row has six cells that match the
    ''' column headers.
    ''' </summary>
    Private Sub ListViewRefresh()
        '   information of files included by specified folder is shown on ListView sample.
        Dim CurrentFile As String
        Dim FileName As String
        Dim ListAttribute() As String
        Dim FlagUsingFileExistCheck As Boolean
        Dim ListCnt As Integer
        Dim ListCnt00 As Integer
        Dim Icon As System.Drawing.Icon

        Dim FileAttributeInfo As System.IO.FileAttributes
        Dim emFileInfo As System.IO.FileInfo
        Dim emFileAbsolutePath As Uri
        Dim emReturnHandle As IntPtr
        Dim emReturnHandle2 As IntPtr

        Dim emInfoData As ShellDll.SHFILEINFO

        ListCnt = 0
        FlagUsingFileExistCheck = False
        ' Cleared first so no stale row indexes survive the rebuild; the Shown handler selects
        ' rows again afterwards.
        emSelectedIndexArray = Nothing
        If DirectoryExists(mstrPath) = False Then
            With Me.ListView1
                .Items.Clear()
            End With
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        With Me.ListView1
            Try
                ListAttribute = Directory.GetFiles(mstrPath, emFilter, SearchOption.TopDirectoryOnly)
                ' Listed (and numbered) in the names' order, as Windows gives them; other file systems
                ' give them in an order of their own.
                Array.Sort(ListAttribute, StringComparer.OrdinalIgnoreCase)
            Catch
                ' A listing failure leaves an empty list and an updated status bar instead of
                ' raising the error.
                Me.Cursor = Cursors.Default
                .SelectedItems.Clear()
                .Items.Clear()
                .Refresh()
                Call StatusStripRefresh()
                emSelectedIndexArray = Nothing
                Exit Sub
            End Try
        End With

        ' The image list is rebuilt on every refresh. The five picture icons are keyed by
        ' lowercase extension, and both ".JPG" and ".JPEG" rows use the ".jpg" key.
        ImageList1.Images.Clear()
        ImageList1.Images.Add(".jpg", My.Resources.JPG1.ToBitmap)
        ImageList1.Images.Add(".tif", My.Resources.TIF1.ToBitmap)
        ImageList1.Images.Add(".gif", My.Resources.GIF1.ToBitmap)
        ImageList1.Images.Add(".bmp", My.Resources.BMP1.ToBitmap)
        ImageList1.Images.Add(".png", My.Resources.PNG1.ToBitmap)

        With Me.ListView1
            ' While emSATUEIBI has no entries, the wait panel is shown and GetDate is called with
            ' False. Once it has entries, GetDate receives True.
            If GetUbound(emSATUEIBI, 0) = -1 Then
                FlagUsingFileExistCheck = False
                Me.lblMessage.Text = "しばらくお待ちください・・・"
                ' Centres the panel across the list and places it one third of the way down. With
                ' a client width of 800 and a panel width of 300, it sits 250 pixels in from the
                ' list's left edge.
                Me.PanelMessage.Location = New Point(CInt(Me.ListView1.Left + (Me.ListView1.ClientRectangle.Width - Me.PanelMessage.Width) / 2), _
                                            CInt(Me.ListView1.Top + (Me.ListView1.ClientRectangle.Height - Me.PanelMessage.Height) * 1 / 3))
                Me.PanelMessage.BringToFront()
                Me.PanelMessage.Visible = True
                Me.PanelMessage.Refresh()
            Else
                FlagUsingFileExistCheck = True
            End If
            .SelectedItems.Clear()

            .Items.Clear()
            .BeginUpdate()

            If Not IsNothing(ListAttribute) Then
                emFlagBusy = True
                ' ListCnt00 walks the file names, while ListCnt is the index of the next row to
                ' add. They drift apart whenever a file is skipped, so the cells are always added
                ' to the row just created.
                For ListCnt00 = 0 To ListAttribute.Length - 1
                    CurrentFile = GetKAKUTYOSI(ListAttribute(ListCnt00))
                    FileName = Path.GetFileName(ListAttribute(ListCnt00))
                    ' The exact name is compared with case kept, so the saved rename file never
                    ' appears as a row.
                    If FileName = "originnamelist.dat" Then
                        Continue For
                    End If
                    Select Case CurrentFile
                        Case JPGExt3, JPGExt4
                            If m_FlagJPEG Then
                                ' The two empty cells reserve the new-name and status columns for
                                ' verification to fill.
                                .Items.Add(FileName, ".jpg")
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(GetFileSize(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetLastWriteDate(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetDate(ListAttribute(ListCnt00), FlagUsingFileExistCheck))
                                .Items(ListCnt).Focused = False
                                ListCnt = ListCnt + 1
                            End If
                        Case BMPExt2
                            If m_FlagBMP Then
                                .Items.Add(FileName, ".bmp")
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(GetFileSize(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetLastWriteDate(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetDate(ListAttribute(ListCnt00), FlagUsingFileExistCheck))
                                .Items(ListCnt).Focused = False
                                ListCnt = ListCnt + 1
                            End If
                        Case GIFExt2
                            If m_FlagGIF Then
                                .Items.Add(FileName, ".gif")
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(GetFileSize(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetLastWriteDate(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetDate(ListAttribute(ListCnt00), FlagUsingFileExistCheck))
                                .Items(ListCnt).Focused = False
                                ListCnt = ListCnt + 1
                            End If
                        Case TIFFExt3, TIFFExt4
                            If m_FlagTIFF Then
                                .Items.Add(FileName, ".tif")
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(GetFileSize(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetLastWriteDate(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetDate(ListAttribute(ListCnt00), FlagUsingFileExistCheck))
                                .Items(ListCnt).Focused = False
                                ListCnt = ListCnt + 1
                            End If
                        Case PNGExt2
                            If m_FlagPNG Then
                                .Items.Add(FileName, ".png")
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(String.Empty)
                                .Items(ListCnt).SubItems.Add(GetFileSize(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetLastWriteDate(ListAttribute(ListCnt00)))
                                .Items(ListCnt).SubItems.Add(GetDate(ListAttribute(ListCnt00), FlagUsingFileExistCheck))
                                .Items(ListCnt).Focused = False
                                ListCnt = ListCnt + 1
                            End If
                        Case Else
                            ' Other files are listed only when this flag is set. Files marked
                            ' System or Hidden, and directories, are left out.
                            If m_FlagExcludePicReName Then

                                FileAttributeInfo = File.GetAttributes(ListAttribute(ListCnt00))
                                If (FileAttributeInfo And FileAttributes.System) <> FileAttributes.System AndAlso _
                                    (FileAttributeInfo And FileAttributes.Hidden) <> FileAttributes.Hidden AndAlso _
                                    (FileAttributeInfo And FileAttributes.Directory) <> FileAttributes.Directory Then

                                    emFileInfo = New System.IO.FileInfo(ListAttribute(ListCnt00))
                                    '     ファイルのURI（"file://..."）を取得する
                                    emFileAbsolutePath = New Uri(emFileInfo.FullName)
                                    'ファイルのUNCパスかどうか調べる
                                    If emFileAbsolutePath.IsUnc = True Then
                                        ' Icon.ExtractAssociatedIcon does not accept UNC paths, so
                                        ' network files take their icon from SHGetFileInfo
                                        ' instead. Icons are cached per extension, except for .EXE
                                        ' files, whose icons are cached per file name because each
                                        ' program can have its own icon.
                                        If emFileInfo.Extension.ToUpper <> ".EXE" Then
                                            'ファイルに関連付けられているアイコンを取得
                                            If ImageList1.Images.ContainsKey(emFileInfo.Extension) = False Then
                                                ' EXEファイル以外の関連付けられたアイコンを取得
                                                emInfoData = New ShellDll.SHFILEINFO()
                                                '   SHGFI_ICON Or SHGFI_SMALLICON
                                                emReturnHandle = ShellDll.SHGetFileInfo(emFileInfo.FullName, _
                                                                0, _
                                                                emInfoData, _
                                                                System.Runtime.InteropServices.Marshal.SizeOf(emInfoData), _
                                                                257)
                                                ' The native icon handle is destroyed after its
                                                ' bitmap copy is added, so only the managed bitmap
                                                ' stays in the image list.
                                                If Not emReturnHandle.Equals(IntPtr.Zero) Then
                                                    Icon = System.Drawing.Icon.FromHandle(emInfoData.hIcon)
                                                    ImageList1.Images.Add(emFileInfo.Extension, Icon.ToBitmap)
                                                    Icon.Dispose()
                                                    cAPIFunctions.DestroyIcon(emInfoData.hIcon)
                                                End If
                                            End If
                                            '    ファイル名とアイコンのインデックス番号を追加する
                                            .Items.Add(FileName, emFileInfo.Extension)
                                        Else
                                            'EXEファイルの固有のアイコンを取得する
                                            emInfoData = New ShellDll.SHFILEINFO()
                                            '   SHGFI_ICON Or SHGFI_SMALLICON
                                            emReturnHandle2 = ShellDll.SHGetFileInfo(emFileInfo.FullName, _
                                                            0, _
                                                            emInfoData, _
                                                            System.Runtime.InteropServices.Marshal.SizeOf(emInfoData), _
                                                            257)
                                            If Not emReturnHandle2.Equals(IntPtr.Zero) Then
                                                Icon = System.Drawing.Icon.FromHandle(emInfoData.hIcon)
                                                ImageList1.Images.Add(FileName, Icon.ToBitmap)
                                                Icon.Dispose()
                                                cAPIFunctions.DestroyIcon(emInfoData.hIcon)
                                            End If
                                            .Items.Add(FileName, FileName)
                                        End If
                                    Else
                                        ' ファイルに関連付けられているアイコンを取得
                                        If emFileInfo.Extension.ToUpper <> ".EXE" Then
                                            ' If the icon cannot be read, the error is ignored and
                                            ' the row is still added with an image key that is not
                                            ' in the list, so that row shows no icon.
                                            If Not ImageList1.Images.ContainsKey(emFileInfo.Extension) Then
                                                '関連付けられたアイコンを取得する場合
                                                Try
                                                    Icon = System.Drawing.Icon.ExtractAssociatedIcon(emFileInfo.FullName)
                                                    ImageList1.Images.Add(emFileInfo.Extension, Icon.ToBitmap)
                                                Catch
                                                    ' Icon not found
                                                End Try
                                            End If
                                            '    ファイル名とアイコンのインデックス番号を追加する
                                            .Items.Add(FileName, emFileInfo.Extension)
                                        Else
                                            'EXEファイルの固有のアイコンを取得する
                                            Try
                                                Icon = System.Drawing.Icon.ExtractAssociatedIcon(emFileInfo.FullName)
                                                ImageList1.Images.Add(FileName, Icon.ToBitmap)
                                            Catch
                                                ' Icon not found
                                            End Try
                                            .Items.Add(FileName, FileName)
                                        End If
                                    End If
                                    '  ファイル容量や種別、更新日付を取得する

                                    .Items(ListCnt).SubItems.Add(String.Empty)
                                    .Items(ListCnt).SubItems.Add(String.Empty)
                                    .Items(ListCnt).SubItems.Add(GetFileSize(ListAttribute(ListCnt00)))
                                    .Items(ListCnt).SubItems.Add(GetLastWriteDate(ListAttribute(ListCnt00)))
                                    ' Non-picture rows get an empty shooting-date cell, so every
                                    ' row still has six cells.
                                    .Items(ListCnt).SubItems.Add(String.Empty)
                                    .Items(ListCnt).Focused = False
                                    ListCnt = ListCnt + 1
                                End If
                            End If
                    End Select
                Next
                emFlagBusy = False
            End If
            .EndUpdate()
            Me.PanelMessage.Visible = False
            .Refresh()
        End With
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Turns a file's byte count into the text shown in the size column. The KB and MB numbers are
    ''' formatted with the current culture's separators. A file missing when this runs makes
    ''' FileInfo.Length throw.
    ''' </summary>
    Private Function GetFileSize(ByVal strFilePath As String) As String
        Dim fi As New System.IO.FileInfo(strFilePath)
        'MBとKBの境界値を求める
        Dim boundary As Single = fi.Length / 1024.0F
        'ファイルの容量を文字列にする
        Dim strLen As String = boundary.ToString("#,0.0") + "KB"
        ' Below 1024 KB the result is KB with one decimal and digit grouping: 1,536 bytes gives
        ' "1.5KB", and 1,048,575 bytes (1023.999 KB) gives "1,024.0KB". From 1024 KB up it is MB
        ' with two decimals and no grouping: 3,145,728 bytes gives "3.00MB".
        If boundary >= 1024 Then
            Dim small As Single
            small = boundary / 1024
            strLen = small.ToString("#####0.00") + "MB"
        End If
        '結果を返す
        Return strLen
    End Function

End Class
End Namespace
