Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail

#Region "サムネイル欄の配置"
    ''' <summary>
    ''' Lays the thumbnail pane out for the present mode and size: the number of columns
    ''' (m_colConst), the cells on screen (intThumbKen) and the vertical scroll bar. FlagTop True starts
    ''' again at the first row; otherwise row PicRow stays the first row shown.
    ''' </summary>
    Public Sub ArrangePanel(ByVal FlagTop As Boolean, ByVal PicRow As Integer)
        Dim RowHeight As Integer
        Dim TotalRow As Integer
        Dim VisibleRow As Integer

        Select Case m_ThumbNailMode
            Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
                ' Cells are MyW wide with HBT between them and at the left edge.
                m_colConst = CInt(Int((PicPanel.ClientRectangle.Width - HBT - VScroll1.Width) / (MyW + HBT)))
                RowHeight = totalBT
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
                If CatalogModeColWidth1 IsNot Nothing AndAlso CatalogModeColWidth1(1) > 0 Then
                    m_colConst = CInt(Int((PicPanel.ClientRectangle.Width - VScroll1.Width) / CatalogModeColWidth1(1)))
                Else
                    m_colConst = 1
                End If
                RowHeight = CatalogModeRowHeight
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
                m_colConst = 1
                RowHeight = CatalogModeRowHeight
            Case Else
                m_colConst = 1
                RowHeight = ListRowHeight
        End Select
        If m_colConst < 1 Then m_colConst = 1
        If RowHeight < 1 Then RowHeight = 1

        If FlagTop Then
            m_PicRow = 0
        Else
            m_PicRow = PicRow
        End If

        TotalRow = CInt(Math.Ceiling(intTotalKen / m_colConst))
        VisibleRow = RetThumbNailVisibleRow()
        If m_PicRow > Math.Max(0, TotalRow - 1) Then m_PicRow = Math.Max(0, TotalRow - 1)
        SetintThumbKen()

        FlagScroll = True
        With VScroll1
            ' One step is one row; the bar is shown only when rows lie below the pane.
            .Minimum = 0
            .SmallChange = RowHeight
            .LargeChange = Math.Max(RowHeight, RowHeight * Math.Max(1, VisibleRow - 1))
            .Maximum = Math.Max(0, TotalRow * RowHeight + GetThumbNailHeaderHeight())
            .Value = Math.Min(m_PicRow * RowHeight, .Maximum)
            .Visible = (TotalRow * RowHeight + GetThumbNailHeaderHeight() > PicPanel.ClientRectangle.Height) And intTotalKen > 0
            If .Visible Then .BringToFront()
        End With
        FlagScroll = False
    End Sub

    ''' <summary>Height of the column header row drawn at the top in catalog 2 and list view.</summary>
    Private Function GetThumbNailHeaderHeight() As Integer
        Select Case m_ThumbNailMode
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
                Return CatalogHeaderRowHeight
            Case cPublicVar.EnumThumbNailMode.MM_ListMode
                Return ListHeaderRowHeight
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>Rows of cells that show in the pane, counting one cut by the lower edge.</summary>
    Public Function RetThumbNailVisibleRow() As Integer
        Dim RowHeight As Integer
        Select Case m_ThumbNailMode
            Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
                RowHeight = totalBT
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1, cPublicVar.EnumThumbNailMode.MM_CatalogMode2
                RowHeight = CatalogModeRowHeight
            Case Else
                RowHeight = ListRowHeight
        End Select
        If RowHeight <= 0 Then Return 1
        Dim H As Integer = PicPanel.ClientRectangle.Height - GetThumbNailHeaderHeight()
        If H <= 0 Then Return 1
        Return Math.Max(1, CInt(Math.Ceiling(H / RowHeight)))
    End Function

    ''' <summary>Cells drawn at once: the visible rows times the columns, no more than there are items.</summary>
    Private Sub SetintThumbKen()
        If m_colConst < 1 Then m_colConst = 1
        intThumbKen = m_colConst * RetThumbNailVisibleRow()
        If intThumbKen > intTotalKen Then intThumbKen = intTotalKen
        If intThumbKen < 0 Then intThumbKen = 0
    End Sub

    ''' <summary>Empties the pane before a folder is read again.</summary>
    Private Sub PicPanelClear()
        HScroll1.Visible = False
        VScroll1.Visible = False
        HScrollValue = 0
        Using g As Graphics = PicPanel.CreateGraphics
            g.Clear(PicPanel.BackColor)
        End Using
    End Sub

    ''' <summary>The horizontal bar for columns wider than the pane (ContentWidth is their right edge).</summary>
    Private Sub SetHScrollBar(ByVal ContentWidth As Integer, ByVal FlagTop As Boolean)
        FlagScroll = True
        With HScroll1
            If ContentWidth > PicPanel.ClientRectangle.Width Then
                .Minimum = 0
                .Maximum = ContentWidth
                .LargeChange = Math.Max(1, PicPanel.ClientRectangle.Width)
                .SmallChange = 10
                If FlagTop Or .Value > .Maximum - .LargeChange + 1 Then .Value = 0
                .Visible = True
                .BringToFront()
            Else
                .Value = 0
                .Visible = False
            End If
            HScrollValue = .Value
        End With
        FlagScroll = False
    End Sub

    ''' <summary>Scrolls the pane so display position Index (folders first) is on screen.</summary>
    Public Sub ThumbnailPicEnsureVisibleEx(ByVal Index As Integer)
        If m_colConst < 1 Then m_colConst = 1
        Dim Row As Integer = Index \ m_colConst
        Dim Visible As Integer = RetThumbNailVisibleRow()
        Dim NewRow As Integer = m_PicRow
        If Row < m_PicRow Then
            NewRow = Row
        ElseIf Row > m_PicRow + Visible - 2 Then
            NewRow = Math.Max(0, Row - Visible + 2)
        End If
        If NewRow <> m_PicRow Then
            ArrangePanel(False, NewRow)
            ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
        End If
    End Sub

    ''' <summary>Selects the file of that name (with or without its folder) and scrolls to it.</summary>
    Public Sub ThumbnailPicEnsureVisible(ByVal strFileName As String)
        If strFileName = String.Empty Then Exit Sub
        Dim Name As String = Path.GetFileName(strFileName)
        For i As Integer = 1 To cDrawPicture.GetUbound(strMyFile, 0)
            If strMyFile(i) IsNot Nothing AndAlso String.Equals(Path.GetFileName(strMyFile(i)), Name, StringComparison.OrdinalIgnoreCase) Then
                cPublicVar.m_SelectedTotalNum = 1
                cPublicVar.PicNumStorage(1) = i - 1
                FlagThumbnailSelected = True
                ThumbnailPicEnsureVisibleEx(i - 1 + intFolderKen)
                PicPanel.Refresh()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>True while thumbnails of the shown folder are still being made.</summary>
    Private Function ThumbNailMakeBitmapNotCompleted() As Boolean
        If mstrPath = String.Empty Then Return False
        Return Not FlagThumbNailShowCompleted
    End Function

    Private Function DuringThumbNailShow() As Boolean
        Return FlagFolderThumbNailShown = False And intTotalKen > 0 And m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode
    End Function

    Private Function DuringThumbNailListShow() As Boolean
        Return FlagListThumbNailShown = False And intTotalKen > 0 And m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode
    End Function

    ''' <summary>Reads the shown folder's thumbnails again at the new size.</summary>
    Private Sub RemakeThumbBitmap()
        If m_FlagRecycleBin Then Exit Sub
        If m_Csh1 Is Nothing Then Exit Sub
        ThumbNailShow(m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
    End Sub

    Private Sub RemakeThumbList()
        RemakeThumbBitmap()
    End Sub
#End Region

#Region "フォルダツリー"
    ''' <summary>ThumbNailShow("") empties the pane (no folder is shown).</summary>
    Public Function ThumbNailShow(ByVal PathName As String) As Boolean
        Return ThumbNailShow(PathName, IntPtr.Zero, IntPtr.Zero)
    End Function

    ''' <summary>検索（btnAlbumFolderSearch）: アルバムデータの検索の条件を聞いて探し、検索結果から移るアルバムデータを
    ''' 選ばせる（m_ReturnDialog が OK なら m_Tree2LastVirtualPath / m_Tree2NodePath / ListViewSelectedName が移り先）。</summary>
    Public Sub AlbumFolderSearch()
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        frmAlbumFolderSearchInfo.ShowDialog(Me)
    End Sub

    ''' <summary>The node of objTV whose virtual path is strVirtualPath, opening its parents on the way
    ''' (a parent is read again once when the folder was made after it was read).</summary>
    Private Function FindTreeNode(ByVal objTV As TV, ByVal strVirtualPath As String) As TreeNode
        If strVirtualPath Is Nothing OrElse strVirtualPath = String.Empty Then Return Nothing
        Dim node As TreeNode = objTV.RetRoot
        Dim sep As String = objTV.PathSeparator
        Dim refreshed As TreeNode = Nothing
        Do While node IsNot Nothing
            If String.Equals(node.Name, strVirtualPath, StringComparison.OrdinalIgnoreCase) Then Return node
            node.Expand()
            Dim nextNode As TreeNode = Nothing
            For Each child As TreeNode In node.Nodes
                If String.Equals(child.Name, strVirtualPath, StringComparison.OrdinalIgnoreCase) OrElse _
                   strVirtualPath.StartsWith(child.Name & sep, StringComparison.OrdinalIgnoreCase) Then
                    nextNode = child
                    Exit For
                End If
            Next
            If nextNode Is Nothing AndAlso refreshed IsNot node Then
                refreshed = node
                If objTV.RefreshParentNode(node) Then Continue Do
            End If
            node = nextNode
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens the folder tree down to strVirtualPath and selects it; the callers set m_FlagTVSelected so
    ''' the thumbnails are not read. hExpandItem / hExpandParent return the node and its parent.
    ''' </summary>
    Private Sub TV1DoExpand(ByVal strVirtualPath As String, ByRef hExpandItem As IntPtr, ByRef hExpandParent As IntPtr, ByVal FlagExpand As Boolean)
        Dim node As TreeNode = FindTreeNode(Tv1, strVirtualPath)
        If node Is Nothing Then node = Tv1.RetRoot
        Tv1.SelectedNode = node
        If FlagExpand Then node.Expand()
        node.EnsureVisible()
        hExpandItem = node.Handle
        If node.Parent IsNot Nothing Then hExpandParent = node.Parent.Handle Else hExpandParent = IntPtr.Zero
    End Sub

    ''' <summary>Selects strVirtualPath in the folder tree; FlagShow True also shows its thumbnails.</summary>
    Public Sub TV1DoSelect(ByVal strVirtualPath As String, ByVal FlagShow As Boolean, ByVal FlagExpand As Boolean)
        Dim node As TreeNode = FindTreeNode(Tv1, strVirtualPath)
        If node Is Nothing Then Exit Sub
        Dim oldFlag As Boolean = cPublicVar.m_FlagTVSelected
        If Not FlagShow Then cPublicVar.m_FlagTVSelected = True
        If Tv1.SelectedNode Is node Then
            Tv1.SelectedNode = Nothing
        End If
        Tv1.SelectedNode = node
        If FlagExpand Then node.Expand()
        node.EnsureVisible()
        cPublicVar.m_FlagTVSelected = oldFlag
    End Sub

    ''' <summary>The album-data tree: opens strVirtualPath (FlagSearch: its albums are listed).</summary>
    Private Sub TV2DoExpand(ByVal strVirtualPath As String, ByVal FlagSearch As Boolean)
        TV2DoSelect(strVirtualPath, FlagSearch, True)
    End Sub

    Public Sub TV2DoSelect(ByVal strVirtualPath As String, ByVal FlagSearch As Boolean, ByVal FlagExpand As Boolean)
        Dim node As TreeNode = FindTreeNode(Tv2, strVirtualPath)
        If node Is Nothing Then node = Tv2.RetRoot
        Dim oldFlag As Boolean = cPublicVar.m_FlagAlbumFolderSearch
        cPublicVar.m_FlagAlbumFolderSearch = FlagSearch
        If Tv2.SelectedNode Is node Then Tv2.SelectedNode = Nothing
        Tv2.SelectedNode = node
        If FlagExpand Then node.Expand()
        node.EnsureVisible()
        cPublicVar.m_FlagAlbumFolderSearch = oldFlag
    End Sub

    Private Sub TVNodeEnsureVisible(ByVal strVirtualPath As String)
        Dim node As TreeNode = FindTreeNode(Tv1, strVirtualPath)
        If node IsNot Nothing Then node.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Reads the shown folder of the folder tree again, as DoRefresh2 does for the album-data tree:
    ''' its subfolders (FlagExpand: the node stays open) and, with FlagShow, its thumbnails.
    ''' </summary>
    Private Sub DoRefresh1(ByVal FlagShow As Boolean, ByVal FlagExpand As Boolean)
        Dim node As TreeNode = Tv1.SelectedNode
        If node Is Nothing Then Exit Sub
        Tv1.RefreshParentNode(node)
        If FlagExpand Then node.Expand()
        If FlagShow Then TV1DoSelect(node.Name, True, FlagExpand)
        Tv1.Refresh()
    End Sub

    ''' <summary>「更新」 of the folder tree (フォルダの表示更新): the shown folder is read again.</summary>
    Private Sub btnRefresh1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh1.Click
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If mFileOpenNew.m_FlagReadAlbumDataBusy Then Exit Sub
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        PanelColorVisibleFalse()
        DoRefresh1(True, Tv1.SelectedNode IsNot Nothing AndAlso Tv1.SelectedNode.IsExpanded)
    End Sub

    ''' <summary>The virtual path of the folder above strVirtualPath.</summary>
    Private Function GetParentVirtualPath(ByVal strVirtualPath As String) As String
        If strVirtualPath Is Nothing Then Return String.Empty
        Dim p As Integer = strVirtualPath.LastIndexOf(Tv1.PathSeparator)
        If p <= 0 Then Return strVirtualPath
        Return strVirtualPath.Substring(0, p)
    End Function

    ''' <summary>Tree fonts follow the system's menu font size.</summary>
    Private Sub SetTVFontSize()
        Dim f As Font = SystemFonts.MenuFont
        Tv1.Font = New Font(Tv1.Font.FontFamily, f.SizeInPoints)
        Tv2.Font = New Font(Tv2.Font.FontFamily, f.SizeInPoints)
        Tv3.Font = Tv1.Font
        Tv4.Font = Tv2.Font
    End Sub

    ''' <summary>Small-icon size of the system, used for the album-data list and tree icons.</summary>
    Private Sub SetSmallIconSize()
        emSmallIconWidth = SystemInformation.SmallIconSize.Width
        emSmallIconHeight = SystemInformation.SmallIconSize.Height
        ImageListFolderIcon.ImageSize = New Size(emSmallIconWidth, emSmallIconHeight)
    End Sub
#End Region

#Region "ごみ箱"
    ''' <summary>The user's trash folder (the freedesktop Trash "files" folder).</summary>
    Private Function GetTrashFilesFolder() As String
        Dim dataHome As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        If String.IsNullOrEmpty(dataHome) Then
            dataHome = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".local" & cPublicVar.m_strPathSeparatorChar & "share")
        End If
        Return Path.Combine(dataHome, "Trash" & cPublicVar.m_strPathSeparatorChar & "files")
    End Function

    ''' <summary>
    ''' Lists the pictures in the recycle bin: strMyFile gets their full paths, strRecycleBinFile their
    ''' names; returns their number.
    ''' </summary>
    Public Function RecycleBinFileSearch(ByVal pidlfqParent As IntPtr, ByVal pidlrelParent As IntPtr) As Integer
        Dim files As New List(Of String)
        Dim folder As String = GetTrashFilesFolder()
        If Directory.Exists(folder) Then
            For Each f As String In Directory.GetFiles(folder)
                Select Case Path.GetExtension(f).ToLower
                    Case ".jpg", ".jpeg", ".bmp", ".gif", ".png", ".tif", ".tiff", ".heic", ".heif"
                        files.Add(f)
                End Select
            Next
        End If
        ReDim strMyFile(files.Count)
        ReDim strRecycleBinFile(files.Count)
        strMyFile(0) = String.Empty
        strRecycleBinFile(0) = String.Empty
        For i As Integer = 0 To files.Count - 1
            strMyFile(i + 1) = files(i)
            strRecycleBinFile(i + 1) = Path.GetFileName(files(i))
        Next
        intFileKen = files.Count
        Return files.Count
    End Function

    ''' <summary>Folders in the recycle bin are not shown as thumbnails.</summary>
    Private Function RecycleBinFolderSearch(ByRef FolderKen As Integer, ByVal pidlfqParent As IntPtr, ByVal pidlrelParent As IntPtr, ByVal FlagSortMode As Boolean) As Boolean
        FolderKen = 0
        Return True
    End Function
#End Region

#Region "お気に入り・アドレス"
    Private Function GetFavoriteRealPath(ByVal objLV As ListView, ByVal Index As Integer, ByVal tmpRealPath() As String) As String
        If tmpRealPath Is Nothing OrElse Index < 0 OrElse Index > tmpRealPath.Length - 1 Then Return String.Empty
        Return tmpRealPath(Index)
    End Function

    Private Function GetFavoriteVirtualPath(ByVal objLV As ListView, ByVal Index As Integer, ByVal tmpVirtualPath() As String) As String
        If tmpVirtualPath Is Nothing OrElse Index < 0 OrElse Index > tmpVirtualPath.Length - 1 Then Return String.Empty
        Return tmpVirtualPath(Index)
    End Function

    ''' <summary>
    ''' Goes to entry Index of the address list: on the folder tab the recent folder, on the album tab
    ''' the folder of the recent album (FlagOpen: the album is opened as well).
    ''' </summary>
    Private Sub AddressMove(ByVal Index As Integer, ByVal FlagOpen As Boolean)
        If Index < 0 Then Exit Sub
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If TabControl1.SelectedIndex = 0 Then
            If Index > cDrawPicture.GetUbound(cPictureShow.strRecentFolderPath, 0) Then Exit Sub
            If cPictureShow.strRecentFolderPath(Index) = String.Empty Then Exit Sub
            If Not cAlbum1.DirectoryExists(cPictureShow.strRecentFolderPath(Index)) Then
                MessageBox.Show("'" & Space(1) & cPictureShow.strRecentFolderPath(Index) & Space(1) & "'" & "が見つかりません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            cDrawPicture.m_FlagFolderSelectedByCode = True
            TV1DoSelect(cPictureShow.strRecentVirtualPath(Index), True, False)
            cDrawPicture.m_FlagFolderSelectedByCode = False
        Else
            Dim FolderPath() As String = Nothing
            Dim VirtualPath() As String = Nothing
            GetRecentAlbumParentParentFolder(FolderPath, VirtualPath, True)
            If Index > cDrawPicture.GetUbound(VirtualPath, 0) Then Exit Sub
            If VirtualPath(Index) = String.Empty Then Exit Sub
            TV2DoSelect(VirtualPath(Index), True, False)
            If FlagOpen Then
                If Index <= cDrawPicture.GetUbound(cPictureShow.strRecentAlbumFolderPath, 0) Then
                    Dim AlbumPath As String = cPictureShow.strRecentAlbumFolderPath(Index, 0)
                    If AlbumPath <> String.Empty AndAlso File.Exists(AlbumPath) Then ShowAlbumData(AlbumPath)
                End If
            End If
        End If
    End Sub
#End Region

#Region "アルバムデータ欄（TabPage2）"
    ''' <summary>Columns of the album-data list.</summary>
    Private Sub SetListView1()
        With ListView1
            If .Columns.Count = 6 Then Exit Sub
            .Columns.Clear()
            .Columns.Add("アルバム名", 160, HorizontalAlignment.Left)
            .Columns.Add("更新日時", 120, HorizontalAlignment.Left)
            .Columns.Add("写真数", 60, HorizontalAlignment.Right)
            .Columns.Add("グループ数", 60, HorizontalAlignment.Right)
            .Columns.Add("用紙", 60, HorizontalAlignment.Left)
            .Columns.Add("備考", 120, HorizontalAlignment.Left)
        End With
    End Sub

    ''' <summary>Columns of the recent-album list.</summary>
    Private Sub SetLVRecentAlbumData()
        With LVRecentAlbumData
            If .Columns.Count = 2 Then Exit Sub
            .Columns.Clear()
            .Columns.Add("アルバム名", 160, HorizontalAlignment.Left)
            .Columns.Add("保存先フォルダ", Math.Max(100, .ClientRectangle.Width - 164), HorizontalAlignment.Left)
        End With
    End Sub

    ''' <summary>The recent-album part of TabPage2 keeps its saved height, or only its header when minimized.</summary>
    Private Sub SetSplit7()
        Dim H As Integer
        If cPublicVar.m_FlagSplit7Panel2Minimized Then
            H = btnRecentAlbumDataVisibleChange.Bottom + 4
        Else
            H = cPublicVar.m_Splitter7Panel2Height
        End If
        Dim d As Integer = Split7.ClientRectangle.Height - Split7.SplitterWidth - H
        If d > Split7.Panel1MinSize And d < Split7.ClientRectangle.Height - Split7.Panel2MinSize Then
            Split7.SplitterDistance = d
        End If
        If cPublicVar.m_FlagSplit7Panel2Minimized Then
            btnRecentAlbumDataVisibleChange.Text = "□"
            ToolTip1.SetToolTip(btnRecentAlbumDataVisibleChange, "最近使ったアルバム欄を元に戻す")
        Else
            btnRecentAlbumDataVisibleChange.Text = "－"
            ToolTip1.SetToolTip(btnRecentAlbumDataVisibleChange, "最近使ったアルバム欄を最小化する")
        End If
    End Sub
#End Region

#Region "ステータスバー"
    ''' <summary>Item layout of the status bar: 0 folder/selection, 1 size, 2 picture size, 3 date, 5 album picture, 6 backup.</summary>
    Private Sub SetStatusBarThumbNailItem(ByVal ss As StatusStrip)
        For i As Integer = 0 To ss.Items.Count - 1
            ss.Items(i).Text = String.Empty
        Next
        If ss.Items.Count > 6 Then
            ss.Items(6).Text = cAlbum1.GetBackUpInfo()
        End If
    End Sub

    ''' <summary>Shows the shown folder and the selected picture's file size, picture size and date.</summary>
    Public Sub StatusStripRefresh(ByVal ss As StatusStrip)
        Try
            If ss Is Nothing OrElse ss.Items.Count < 4 Then Exit Sub
            If m_FlagRecycleBin Then
                ss.Items(0).Text = "ごみ箱" & Space(2) & intFileKen.ToString & "ファイル"
            ElseIf mstrPath <> String.Empty Then
                ss.Items(0).Text = mstrPath & Space(2) & intFileKen.ToString & "ファイル"
            Else
                ss.Items(0).Text = String.Empty
            End If
            ss.Items(1).Text = String.Empty
            ss.Items(2).Text = String.Empty
            ss.Items(3).Text = String.Empty
            If cPublicVar.m_SelectedTotalNum = 1 Then
                Dim idx As Integer = cPublicVar.PicNumStorage(1) + 1
                If idx >= 1 And idx <= cDrawPicture.GetUbound(strMyFile, 0) Then
                    Dim strFN As String = If(m_FlagRecycleBin, strMyFile(idx), mstrPath & strMyFile(idx))
                    If File.Exists(strFN) Then
                        Dim fi As New FileInfo(strFN)
                        Dim kb As Single = fi.Length / 1024.0F
                        ss.Items(1).Text = "画像容量：" & Space(1) & If(kb >= 1024, (kb / 1024).ToString("#####0.00") & "MB", kb.ToString("#####0.00") & "KB")
                        Try
                            Using img As Image = Image.FromFile(strFN)
                                ss.Items(2).Text = "画像サイズ：" & Space(1) & img.Width.ToString & "×" & img.Height.ToString
                            End Using
                        Catch
                        End Try
                        ss.Items(3).Text = "更新日時：" & Space(1) & fi.LastWriteTime.ToString()
                    End If
                End If
            ElseIf cPublicVar.m_SelectedTotalNum > 1 Then
                ss.Items(1).Text = cPublicVar.m_SelectedTotalNum.ToString & "枚選択"
            End If
            If ss.Items.Count > 6 Then ss.Items(6).Text = cAlbum1.GetBackUpInfo()
            ss.Refresh()
        Catch
        End Try
    End Sub

    ''' <summary>Shows the album picture number PicNum (0: none selected) of the present group.</summary>
    Public Sub StatusStripPicInfoShow(ByVal ss As StatusStrip, ByVal PicNum As Integer)
        If ss Is Nothing OrElse ss.Items.Count < 6 Then Exit Sub
        If PicNum > 0 Then
            ss.Items(5).Text = "写真番号：" & Space(1) & PicNum.ToString & " / " & cPublicVar.LastPicNum.ToString
        Else
            ss.Items(5).Text = String.Empty
        End If
        ss.Refresh()
    End Sub
#End Region

#Region "起動時の記録・お知らせ"
    ''' <summary>The start writes the log that tells the next start this start ran (frmSplashErrorLog.txt).</summary>
    Private Sub WritefrmSplashErrorLogFile()
        Try
            Dim strPath As String = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar & "frmSplashErrorLog.txt"
            Dim dir As String = Path.GetDirectoryName(strPath)
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            Using sw As New StreamWriter(strPath, False, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
                sw.WriteLine(Now.ToString)
                sw.WriteLine(mFileSave.NewVersion)
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>%APPDATA%\PhotomasterPro\(name)</summary>
    Private Shared Function GetPhotomasterAppDataFilePath(ByVal Name As String) As String
        Dim p As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If p.Substring(p.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then p &= cPublicVar.m_strPathSeparatorChar
        Return p & "PhotomasterPro" & cPublicVar.m_strPathSeparatorChar & Name
    End Function

    ''' <summary>The downloaded notice (お知らせ) file.</summary>
    Public Function GetPhotomasterInfoFilePath() As String
        Return GetPhotomasterAppDataFilePath("PhotomasterInfo.txt")
    End Function

    ''' <summary>The start date of the notice last marked as read (frmPhotomasterInfo's 既読).</summary>
    Public Function GetPhotomasterInfoDateFilePath() As String
        Return GetPhotomasterAppDataFilePath("NoticeDate.txt")
    End Function

    ''' <summary>The text after the line "Key" in the notice file, up to the next numbered heading.</summary>
    Public Function GetPhotomasterInfoItem(ByVal buf() As String, ByVal Key As String) As String
        If buf Is Nothing Then Return String.Empty
        Dim sb As New System.Text.StringBuilder
        Dim inItem As Boolean = False
        For Each line As String In buf
            If line.Trim = Key Then
                inItem = True
                Continue For
            End If
            If inItem Then
                If System.Text.RegularExpressions.Regex.IsMatch(line.Trim, "^\d+\.") Then Exit For
                If sb.Length > 0 Then sb.Append(vbCrLf)
                sb.Append(line)
            End If
        Next
        Return sb.ToString.Trim
    End Function

    ''' <summary>The item "Key" holds the oldest and latest version the notice is for, "old～late".</summary>
    Public Sub GetPhotomasterInfoTargetVersionItem(ByVal buf() As String, ByVal Key As String, ByRef strOld As String, ByRef strLate As String)
        Dim s As String = GetPhotomasterInfoItem(buf, Key)
        Dim parts() As String = s.Split(New String() {"～", "~", "-"}, StringSplitOptions.None)
        strOld = If(parts.Length > 0, parts(0).Trim, String.Empty)
        strLate = If(parts.Length > 1, parts(1).Trim, String.Empty)
    End Sub

    ''' <summary>Fetches the notice file beside the update file of the maker's site, when the network is there.</summary>
    Private Sub DownLoadPhotomasterInfo()
        Dim strPath As String = GetPhotomasterInfoFilePath()
        Try
            If Not My.Computer.Network.IsAvailable Then Exit Sub
            Dim dir As String = Path.GetDirectoryName(strPath)
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            Using wc As New System.Net.WebClient
                wc.DownloadFile(New Uri("http://updates.example/software/photomaster2/downloadfiles/photomaster2proinfo.txt"), strPath)
            End Using
        Catch
            Try
                If File.Exists(strPath) Then File.Delete(strPath)
            Catch
            End Try
        End Try
        If cPublicVar.PhotomasterInfoKind <> cPublicVar.EnumPhotomasterInfoKind.MM_Running Then
            CheckDownLoadedPhotomasterInfoFile(String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Shows the downloaded notice when it is in its period and was not marked as read; True when a
    ''' notice was there to show.
    ''' </summary>
    Private Function CheckDownLoadedPhotomasterInfoFile(ByVal strDummy As String) As Boolean
        Dim strPath As String = GetPhotomasterInfoFilePath()
        If Not File.Exists(strPath) Then Return False
        Try
            Dim buf() As String = File.ReadAllLines(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            Dim strStart As String = GetPhotomasterInfoItem(buf, "2.提供日(開始)")
            Dim strEnd As String = GetPhotomasterInfoItem(buf, "3.提供日(終了)")
            If strStart = String.Empty Then Return False
            Dim dStart, dEnd As Date
            If Date.TryParse(strStart, dStart) AndAlso Today < dStart Then Return False
            If Date.TryParse(strEnd, dEnd) AndAlso Today > dEnd Then Return False
            If cPublicVar.PhotomasterInfoKind <> cPublicVar.EnumPhotomasterInfoKind.MM_Running Then
                Dim strDate As String = GetPhotomasterInfoDateFilePath()
                If File.Exists(strDate) AndAlso File.ReadAllText(strDate).Trim = strStart.Trim Then Return False
            End If
            frmPhotomasterInfo.ShowDialog()
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>Compares two version names of the form digits with dots ("100.2.10.5").</summary>
    Private Function IsVersionBigger(ByVal strNew As String, ByVal strOld As String, ByVal FlagEqual As Boolean) As Boolean
        Dim a() As String = strNew.Split("."c)
        Dim b() As String = strOld.Split("."c)
        For i As Integer = 0 To Math.Max(a.Length, b.Length) - 1
            Dim x As Integer = If(i < a.Length, CInt(Val(a(i))), 0)
            Dim y As Integer = If(i < b.Length, CInt(Val(b(i))), 0)
            If x > y Then Return True
            If x < y Then Return False
        Next
        Return FlagEqual
    End Function
#End Region

#Region "終了時の解放"
    ''' <summary>
    ''' Empties the album pane's drawing-object tables (both page slots, 0 and 1) when the window
    ''' closes (Thumbnail.FormClosed.vb). The tables are kept, only emptied, as CommentInfo.FreeCollection does
    ''' for its own; a table that was never made is skipped.
    ''' </summary>
    Public Sub FreeCollection()
        Dim tables()() As Hashtable = { _
            cAlbumObjectDraw.m_colYokoTextBox, cAlbumObjectDraw.m_colTateTextBox, cAlbumObjectDraw.m_colArrow, _
            cAlbumObjectDraw.m_colEllipse, cAlbumObjectDraw.m_colRect, cAlbumObjectDraw.m_colLine, _
            cAlbumObjectDraw.m_colBrackets, cAlbumObjectDraw.m_colCurlyBrace, cAlbumObjectDraw.m_colLeftBracket, _
            cAlbumObjectDraw.m_colClipPic, cAlbumObjectDraw.m_colLineBalloon, cAlbumObjectDraw.m_colPolygon, _
            cAlbumObjectDraw.m_colPole, cAlbumObjectDraw.m_colGroup, cAlbumObjectDraw.m_colMeasure, _
            cAlbumObjectDraw.m_colLead, cAlbumObjectDraw.m_colAddLine}
        For Each t As Hashtable() In tables
            If t Is Nothing Then Continue For
            For Index As Integer = 0 To Math.Min(1, t.Length - 1)
                If t(Index) IsNot Nothing Then t(Index).Clear()
            Next
        Next
    End Sub
#End Region

End Class
End Namespace
