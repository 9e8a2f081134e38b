' Handles the form's splitter drags, thumbnail-panel header clicks, shell-folder path lookups and
' network-drive connection for the thumbnail view. Each SplitterMoved handler turns the new
' splitter distance into a ratio of a client dimension, stores it in the slot for the current
' display mode, and then re-lays out and redraws the panels. A header click in list or catalog
' mode toggles that column's stored sort order and sorts by the order held before the toggle. The
' list sorts are in-place shell sorts that carry the entries of L along with their keys, keeping L
' aligned with the visible order. FlagFormLoad and FlagSplitter gate the handlers so that no
' layout work runs during load or while a layout pass is already moving splitters.
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ends a drag of Split2: restores the cursor, saves the new position as a ratio for the
    ''' current mode, then re-lays out the first tab and repaints the thumbnails.
    ''' </summary>
    Private Sub Split2_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        Dim splitter As SplitContainer
        splitter = CType(sender, SplitContainer)
        splitter.Cursor = Cursors.Default
        ' Moves keyboard focus from the splitter back to the picture panel, so the splitter does
        ' not keep focus after the drag.
        PicPanel.Select()

        If m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode Then
            'けとばされたように更新
            splitter.Refresh()
            PanelThumbNail.Refresh()
            PanelComboSort.Refresh()
            btnThumbNailMinimize.Refresh()
            btnThumbNailMinimize.Refresh()
        End If
        ' Cleared on every splitter-moved event, including during form load and the re-entrant
        ' calls that exit early below.
        Split2UpSideDownSplitterMoving = False

        If FlagFormLoad = False Then Exit Sub
        ' FlagSplitter is True while TabPage1Arrange runs further down, so splitter events caused
        ' by that layout return here instead of recursing.
        If FlagSplitter = True Then Exit Sub
        ThumbNailFolderDeSelect()

        ' Ratio of splitter distance to form width, e.g. distance 300 on a 1200-pixel client area
        ' gives 0.25; stored per mode so each mode restores its own layout.
        Tree1ratio = CSng(Split2.SplitterDistance) / CSng(Me.ClientRectangle.Width)

        ' Slot order in psTree1 is Standard 0, Thumbnail 1, Album 2, FolderThumbnailUpDown 3,
        ' Viewer 4; the same mapping is used for psTree2 below.
        Select Case m_FlagMode
            Case AlbumModeSelection.ThumbnailMode
                psTree1(1) = Tree1ratio
            Case AlbumModeSelection.StandardMode
                psTree1(0) = Tree1ratio
            Case AlbumModeSelection.AlbumMode
                psTree1(2) = Tree1ratio
            Case AlbumModeSelection.FolderThumbnailUpDownMode
                ' In the up-down mode the ratio is recomputed against the sender's height instead
                ' of the form width, replacing the value computed above.
                Tree1ratio = CSng(Split2.SplitterDistance) / CSng(CType(sender, SplitContainer).ClientRectangle.Height)
                psTree1(3) = Tree1ratio
            Case AlbumModeSelection.ViewerMode
                psTree1(4) = Tree1ratio
        End Select

        Dim ScaleWidth As Integer
        ' Uses the larger of the current width and OldScaleWidth, so a narrower form still lays
        ' out with the remembered width.
        If Me.ClientRectangle.Width >= OldScaleWidth Then
            ScaleWidth = Me.ClientRectangle.Width
        Else
            ScaleWidth = OldScaleWidth
        End If

        ' Set only around TabPage1Arrange so that splitter moves it triggers are ignored by the
        ' FlagSplitter guard above.
        FlagSplitter = True
        TabPage1Arrange(ScaleWidth, True)
        FlagSplitter = False
        ' FlagPaint stays True across ArrangePanel and the redraw, and is cleared once both are
        ' done.
        FlagPaint = True
        ArrangePanel(False, 0)
        ' The Graphics comes from PicPanel and is disposed by Using once the redraw returns.
        Using g As System.Drawing.Graphics = PicPanel.CreateGraphics
            ThumbNailRefreshFromOffScreen(g)
        End Using
        FlagPaint = False
    End Sub

    ''' <summary>
    ''' Shows the vertical-split cursor while Split3 is dragged; the matching SplitterMoved handler
    ''' restores the default cursor.
    ''' </summary>
    Private Sub Split3_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs)
        Dim splitter As SplitContainer
        splitter = CType(sender, SplitContainer)
        splitter.Cursor = Cursors.VSplit

        PicPanel.Select()
    End Sub

    ''' <summary>
    ''' Ends a drag of Split3: stores its distance as a fraction of form width in psTree2 for the
    ''' current mode, then re-lays out the second tab.
    ''' </summary>
    Private Sub Split3_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        Dim splitter As SplitContainer
        splitter = CType(sender, SplitContainer)
        splitter.Cursor = Cursors.Default
        PicPanel.Select()

        If FlagFormLoad = False Then Exit Sub
        If FlagSplitter = True Then Exit Sub

        If FlagFormLoad = False Then Exit Sub
        If FlagSplitter = True Then Exit Sub
        DirectCast(sender, SplitContainer).Cursor = Cursors.Default

        ' Unlike Split2, every mode, including FolderThumbnailUpDownMode, measures this ratio
        ' against form width.
        Tree2ratio = CSng(Split3.SplitterDistance) / CSng(Me.ClientRectangle.Width)
        Select Case m_FlagMode
            Case AlbumModeSelection.ThumbnailMode
                psTree2(1) = Tree2ratio
            Case AlbumModeSelection.StandardMode
                psTree2(0) = Tree2ratio
            Case AlbumModeSelection.AlbumMode
                psTree2(2) = Tree2ratio
            Case AlbumModeSelection.FolderThumbnailUpDownMode
                psTree2(3) = Tree2ratio
            Case AlbumModeSelection.ViewerMode
                psTree2(4) = Tree2ratio
        End Select

        Dim ScaleWidth As Integer
        If Me.ClientRectangle.Width >= OldScaleWidth Then
            ScaleWidth = Me.ClientRectangle.Width
        Else
            ScaleWidth = OldScaleWidth
        End If

        ' TabPage2Arrange runs without setting FlagSplitter.
        TabPage2Arrange(ScaleWidth)
    End Sub

    ''' <summary>
    ''' Shows the horizontal-split cursor while Split4 is dragged; the SplitterMoved handler sets it
    ''' back to default.
    ''' </summary>
    Private Sub Split4_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs)
        Dim splitter As SplitContainer
        splitter = CType(sender, SplitContainer)
        splitter.Cursor = Cursors.HSplit
        PicPanel.Select()
    End Sub

    ''' <summary>
    ''' Ends a drag of Split4: refreshes the favorites list, keeps the selected Tv1 node visible,
    ''' and saves the split as a fraction of Split2.Panel1's height.
    ''' </summary>
    Private Sub Split4_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        Dim splitter As SplitContainer
        splitter = CType(sender, SplitContainer)
        splitter.Cursor = Cursors.Default
        PicPanel.Select()

        If FlagFormLoad = False Then Exit Sub
        If FlagSplitter = True Then Exit Sub
        ' FlagPicThumbViewPaint stays True through ReSetListFavorite and SetThumbViewOnOff, and is
        ' cleared once both have run.
        FlagPicThumbViewPaint = True
        ReSetListFavorite()
        If Tv1.SelectedNode IsNot Nothing Then
            Tv1.SelectedNode.EnsureVisible()
        End If

        ' Only two slots: index 1 for the up-down mode and index 0 for all other modes; the slot
        ' not written keeps its earlier value.
        If m_FlagMode <> AlbumModeSelection.FolderThumbnailUpDownMode Then
            psFavorite(0) = CSng(Split4.SplitterDistance) / CSng(Split2.Panel1.ClientRectangle.Height)
        Else
            psFavorite(1) = CSng(Split4.SplitterDistance) / CSng(Split2.Panel1.ClientRectangle.Height)
        End If
        ' Both psFavorite entries are copied into sFavorite, not just the one written above.
        sFavorite(0) = psFavorite(0)
        sFavorite(1) = psFavorite(1)

        SetThumbViewOnOff()
        FlagPicThumbViewPaint = False
    End Sub

    ''' <summary>
    ''' Shows the horizontal-split cursor while Split5 is dragged.
    ''' </summary>
    Private Sub Split5_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs)
        Dim splitter As SplitContainer
        splitter = CType(sender, SplitContainer)
        splitter.Cursor = Cursors.HSplit
        PicPanel.Select()
    End Sub

    ''' <summary>
    ''' Ends a drag of Split5: refreshes the album favorites, keeps the selected Tv2 node visible,
    ''' and stores the split as a fraction of Split3.Panel1's height.
    ''' </summary>
    Private Sub Split5_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        Dim splitter As SplitContainer
        splitter = CType(sender, SplitContainer)
        splitter.Cursor = Cursors.Default
        PicPanel.Select()

        If FlagFormLoad = False Then Exit Sub
        If FlagSplitter = True Then Exit Sub
        ReSetAlbumFavorite()

        If Tv2.SelectedNode IsNot Nothing Then
            Tv2.SelectedNode.EnsureVisible()
        End If

        ' One ratio for all modes; it is copied to sAlbumFavorite together with psAlbumFavorite.
        psAlbumFavorite = CSng(Split5.SplitterDistance) / CSng(Split3.Panel1.ClientRectangle.Height)
        sAlbumFavorite = psAlbumFavorite
    End Sub

    ''' <summary>
    ''' フォルダ名を返す
    ''' </summary>
    ''' <param name="tmpintFolderIndex">フォルダ番号</param>
    ''' <param name="CP">最後に\をつけるかどうか</param>
    Public Function GetShellFolderRealPath(ByVal tmpintFolderIndex As Integer, Optional ByVal CP As Boolean = True) As String
        ' Resolves the PIDL stored at the given index of m_colPidlFQ to a file-system path; any
        ' failure, including a negative index or a non-IntPtr entry, is caught and returns an
        ' empty string.
        Dim pidlFQ As IntPtr
        Try
            ' An index above the value GetUboundArrayList returns for m_colPidlFQ yields an empty
            ' string without touching the list.
            If GetUboundArrayList(m_colPidlFQ) < tmpintFolderIndex Then Return String.Empty
            Dim pidlFQQ As Object = m_colPidlFQ(tmpintFolderIndex)
            pidlFQ = CType(pidlFQQ, IntPtr)
            Dim PhysicalLocation As String = GetPathFromPIDL(pidlFQ)
            If PhysicalLocation = String.Empty Then Return String.Empty
            ' A separator is appended only when CP is True and the path does not already end with
            ' one; a path that already ends with it is returned unchanged whatever CP is.
            If PhysicalLocation.Substring(PhysicalLocation.Length - 1, 1) <> m_strPathSeparatorChar Then
                If CP = True Then
                    Return PhysicalLocation & m_strPathSeparatorChar
                Else
                    Return PhysicalLocation
                End If
            End If
            Return PhysicalLocation
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' フォルダ名を返す
    ''' </summary>
    ''' <param name="tmpintFolderIndex">フォルダ番号</param>
    Public Function GetShellFolderName(ByVal tmpintFolderIndex As Integer) As String
        ' Gets the display name of a stored PIDL; unlike GetShellFolderRealPath, the index is
        ' first passed through Q, or through L in list mode, before indexing m_colPidlFQ.
        Dim pidlFQ As IntPtr
        Try
            ' The bounds check is made on the index as passed, before the Q or L lookup; an
            ' out-of-range result from that lookup throws and returns an empty string through the
            ' Catch.
            If GetUboundArrayList(m_colPidlFQ) < tmpintFolderIndex Then Return String.Empty
            If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                Dim pidlFQQ As Object = m_colPidlFQ(Q(tmpintFolderIndex))
                pidlFQ = CType(pidlFQQ, IntPtr)
            Else
                Dim pidlFQQ As Object = m_colPidlFQ(L(tmpintFolderIndex))
                pidlFQ = CType(pidlFQQ, IntPtr)
            End If
            Return cAlbum1.GetShellDisplayNameOf(pidlFQ)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Clears thumbnail and folder-label selection, zeroes the selected count, redraws the panel,
    ''' disables the add-photo button and refreshes the status bar.
    ''' </summary>
    Public Sub ThumbNailPictFolderDeselect()
        FlagThumbnailSelected = False
        FlagFolderLabelNameSelected = False
        m_SelectedTotalNum = 0

        Using g As System.Drawing.Graphics = PicPanel.CreateGraphics
            ThumbNailRefreshFromOffScreen(g)
        End Using

        '写真追加ボタンイネーブルチェンジ
        cAlbum1.写真追加EnabledChange(False)
        StatusStripRefresh(StatusStrip1)
    End Sub

    ''' <summary>
    ''' Maps a root drive of the form "E:\" through WNetAddConnection2 when GetDriveType reports it
    ''' as a network drive; an empty path or any other form does nothing.
    ''' </summary>
    Private Sub ConnectNetWorkDrive(ByVal DrivePath As String)
        If DrivePath = String.Empty Then Exit Sub

        Dim strLocal As String
        Dim flag As Boolean = False
        strLocal = DrivePath
        ' Accepts only three-character roots: one drive letter followed by a colon and the
        ' separator.
        If DrivePath.Length = 3 AndAlso DrivePath.Substring(1).Equals(":" & m_strPathSeparatorChar) Then
            flag = True
        End If

        ' And does not short-circuit, so GetDriveType is called for every non-empty path, even
        ' when the root check failed.
        If flag And cAlbum1.GetDriveType(DrivePath) = IO.DriveType.Network Then
            ' Given the root check, the last character is always the separator, so "E:\" becomes
            ' "E:" for lpLocalName.
            If strLocal.Substring(DrivePath.Length - 1, 1) = m_strPathSeparatorChar Then
                strLocal = strLocal.Substring(0, strLocal.Length - 1)
            End If

            Dim Resource As New NETRESOURCE
            Resource.dwScope = 2
            Resource.dwType = 1
            Resource.dwDisplayType = 0
            Resource.dwUsage = 0
            Resource.lpComment = Nothing
            Resource.lpLocalName = strLocal
            Resource.lpProvider = Nothing
            Resource.lpRemoteName = "共有フォルダパス"
            Dim er As Integer
            Dim lpbPassword As String = Nothing
            Dim lpbUserName As String = Nothing
            ' No user name or password is passed and the flags are zero; the return code is stored
            ' in er.
            er = WNetAddConnection2(Resource, lpbPassword, lpbUserName, 0)
        End If
    End Sub

    '接続解除
    Private Sub CancelConnection(ByVal DrivePath As String)
        ' Drops the connection on a root drive such as "E:\" through WNetCancelConnection when
        ' GetDriveType reports it as network; the same root check and trailing-separator strip as
        ' ConnectNetWorkDrive apply.
        If DrivePath = String.Empty Then Exit Sub

        Dim strLocal As String
        Dim flag As Boolean = False
        strLocal = DrivePath
        If DrivePath.Length = 3 AndAlso DrivePath.Substring(1).Equals(":" & m_strPathSeparatorChar) Then
            flag = True
        End If

        If flag And cAlbum1.GetDriveType(DrivePath) = IO.DriveType.Network Then
            If strLocal.Substring(DrivePath.Length - 1, 1) = m_strPathSeparatorChar Then
                strLocal = strLocal.Substring(0, strLocal.Length - 1)
            End If
            Dim er As Integer
            ' The call receives the local name without the separator, e.g. "E:", and a force flag
            ' of zero.
            er = WNetCancelConnection(strLocal, 0)
        End If
    End Sub

    ''' <summary>
    ''' True only for a three-character root whose drive type is Network or NoRootDirectory; longer
    ''' paths always return False, and a failure in GetDriveType returns False.
    ''' </summary>
    Private Function IsNetWorkDrive(ByVal DrivePath As String) As Boolean
        If DrivePath = String.Empty Then Return False

        '"E:\" から 始まり "\" で 終わらず "E:\A\B\..."のパスで無く
        'ネットワークドライブの場合
        If DrivePath.Length = 3 AndAlso DrivePath.Substring(1).Equals(":" & m_strPathSeparatorChar) Then
            Try
                Dim dt As IO.DriveType = cAlbum1.GetDriveType(DrivePath)
                If dt = IO.DriveType.Network Or dt = IO.DriveType.NoRootDirectory Then
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try
        End If
        Return False
    End Function

    'ネットワークドライブの仮想のやつ
    Private Function IsVirtualNetWorkDrive(ByVal strPath As String) As Boolean
        ' Unlike IsNetWorkDrive, accepts any non-empty path and matches only NoRootDirectory;
        ' GetDriveType is not wrapped in a Try here.
        If strPath = String.Empty Then Return False
        Dim dt As IO.DriveType = cAlbum1.GetDriveType(strPath)
        If dt = IO.DriveType.NoRootDirectory Then Return True
        Return False
    End Function

    ''' <summary>
    ''' A click on the panel sorts only when it lands on a column header in list or catalog-2 mode;
    ''' other modes fall through to the menu update.
    ''' </summary>
    Private Sub PicPanel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicPanel.Click
        If m_ThumbNailMode = EnumThumbNailMode.MM_ListMode Then
            ' Cursor.Position is in screen coordinates, so it is converted to panel coordinates
            ' before the header hit-test.
            Dim p As Point = PicPanel.PointToClient(Cursor.Position)
            Dim Index As Integer = GetListHeaderIndex(p.X, p.Y)
            If Index = -1 Then Exit Sub
            ' A VSplit cursor means the pointer is on a column divider, so the click is taken as a
            ' resize and no sort is done.
            If DirectCast(sender, PictureBox).Cursor = Cursors.VSplit Then
                Exit Sub
            End If
            ListModeSort(Index)
        ElseIf m_ThumbNailMode = EnumThumbNailMode.MM_CatalogMode2 Then
            Dim p As Point = PicPanel.PointToClient(Cursor.Position)
            Dim Index As Integer = GetCatalog2HeaderIndex(p.X, p.Y)
            If Index = -1 Then Exit Sub
            If DirectCast(sender, PictureBox).Cursor = Cursors.VSplit Then
                Exit Sub
            End If
            Catalog2ModeSort(Index)
        End If
        ' Reached after a sort or in other modes; the early Exit Sub paths above skip this menu
        ' update.
        MenuThumbnailDropDownOpening()
    End Sub

    ''' <summary>
    ''' Sorts list-mode rows by header column 0 to 3 (name, file size, picture size, picture date),
    ''' then redraws the panel; other indices only toggle the stored order and redraw.
    ''' </summary>
    Private Sub ListModeSort(ByVal Index As Integer)
        PicPanel.Select()

        ThumbNailPictFolderDeselect()

        '写真追加ボタンイネーブルチェンジ
        cAlbum1.写真追加EnabledChange(False)

        ' State keeps the order held before the toggle and drives this sort, so a column stored as
        ' Ascending sorts ascending now and descending on the next click.
        Dim State As SortOrder = ListColumnSortOrder(Index)
        If ListColumnSortOrder(Index) = SortOrder.Ascending Then
            ListColumnSortOrder(Index) = SortOrder.Descending
        Else
            ListColumnSortOrder(Index) = SortOrder.Ascending
        End If

        Select Case Index
            Case 0
                ListThumbNailSortByFileName(State)
            Case 1
                ListThumbNailSortByFileSize(State)
            Case 2
                ListThumbNailSortByPicSize(State)
            Case 3
                ListThumbNailSortByPicDate(State)
        End Select

        Using g As System.Drawing.Graphics = PicPanel.CreateGraphics
            ThumbNailRefreshFromOffScreen(g)
        End Using
    End Sub

    ''' <summary>
    ''' Catalog-2 counterpart of ListModeSort, with columns numbered 1 to 5; the sort routines take
    ''' a Boolean, and the panel is refreshed with Refresh instead of the off-screen redraw.
    ''' </summary>
    Private Sub Catalog2ModeSort(ByVal Index As Integer)
        PicPanel.Select()

        ThumbNailPictFolderDeselect()

        '写真追加ボタンイネーブルチェンジ
        cAlbum1.写真追加EnabledChange(False)

        Dim State As SortOrder = Catalog2ColumnSortOrder(Index)
        If Catalog2ColumnSortOrder(Index) = SortOrder.Ascending Then
            Catalog2ColumnSortOrder(Index) = SortOrder.Descending
        Else
            Catalog2ColumnSortOrder(Index) = SortOrder.Ascending
        End If
        Dim bFlag As Boolean
        ' bFlag is True for ascending; any other stored state, including SortOrder.None, leaves it
        ' False and sorts descending.
        If State = SortOrder.Ascending Then
            bFlag = True
        ElseIf State = SortOrder.Descending Then
            bFlag = False
        End If

        Select Case Index
            Case 1
                SortArrayByFileName(bFlag)
            Case 2
                SortArrayByFileDate(bFlag)
            Case 3
                SortArrayByFileSize(bFlag)
            Case 4
                SortArrayByPicSize(bFlag)
            Case 5
                SortArrayByPictureDate(bFlag)
        End Select
        PicPanel.Refresh()
    End Sub

    ''' <summary>
    ''' Sorts folders and files separately by case-insensitive name with a shell sort, swapping the
    ''' matching entries of L so L follows the new order; folders fill L(0) to L(FolderKen-1) and
    ''' files follow them.
    ''' </summary>
    Private Sub ListThumbNailSortByFileName(ByVal emSortOrder As SortOrder)
        Dim i, j, iTemp As Integer
        Dim temp() As String
        Dim sTemp As String

        ' Any runtime error is skipped and execution continues with the following statement, so a
        ' bad entry does not abort the sort.
        On Error Resume Next  'エラー移送

        Dim FolderKen As Integer = intFolderKen
        Dim flag As Boolean

        If FolderKen <> 0 Then
            ' temp is filled in the current L order, so temp(n) and L(n) stay paired through every
            ' swap below.
            ReDim temp(FolderKen)
            For i = 0 To FolderKen - 1
                temp(i) = ThumbFileName(L(i))
            Next
            If emSortOrder = SortOrder.Ascending Then
                ' Gap sequence 1, 4, 13, 40 and so on, grown while the gap is below a third of the
                ' count; with 10 folders it stops at 4, then runs gaps 4 and 1.
                j = 1
                Do While j < FolderKen / 3
                    j = 3 * j + 1
                Loop

                Do While j > 0
                    For i = j To FolderKen - 1
                        ' Walks back through the gap chain, swapping while the pair is out of
                        ' order and stopping at the first pair already in order, as in insertion
                        ' sort.
                        For n = i - j To 0 Step 0 - j
                            '優先順位比較
                            If String.Compare(temp(n), temp(n + j), True) > 0 Then
                                flag = True
                            Else
                                flag = False
                            End If

                            If flag = True Then
                                sTemp = temp(n)
                                temp(n) = temp(n + j)
                                temp(n + j) = sTemp

                                iTemp = L(n)
                                L(n) = L(n + j)
                                L(n + j) = iTemp
                            Else
                                Exit For
                            End If
                        Next
                    Next
                    ' Int(j / 3) steps the gap back down the sequence, e.g. 13 to 4 to 1, and 1
                    ' gives 0, which ends the loop.
                    j = Int(j / 3)
                Loop
            ElseIf emSortOrder = SortOrder.Descending Then

                j = 1
                Do While j < FolderKen / 3
                    j = 3 * j + 1
                Loop

                Do While j > 0
                    For i = j To FolderKen - 1
                        For n = i - j To 0 Step 0 - j
                            '優先順位比較
                            If String.Compare(temp(n), temp(n + j), True) < 0 Then
                                flag = True
                            Else
                                flag = False
                            End If

                            If flag = True Then
                                sTemp = temp(n)
                                temp(n) = temp(n + j)
                                temp(n + j) = sTemp

                                iTemp = L(n)
                                L(n) = L(n + j)
                                L(n + j) = iTemp
                            Else
                                Exit For
                            End If
                        Next
                    Next
                    j = Int(j / 3)
                Loop
            End If
        End If

        ' Files are sorted after folders and separately from them, so folders always stay ahead of
        ' files whatever the order.
        Dim FileKen As Integer = intFileKen
        'ファイル情報
        If FileKen <> 0 Then
            ReDim temp(FileKen)
            For i = 0 To FileKen - 1
                ' strMyFile is read from index 1, while temp and the file part of L start at 0.
                temp(i) = strMyFile(i + 1)
            Next
            If emSortOrder = SortOrder.Ascending Then
                j = 1
                Do While j < FileKen / 3
                    j = 3 * j + 1
                Loop

                Do While j > 0
                    For i = j To FileKen - 1
                        For n = i - j To 0 Step 0 - j
                            '優先順位比較
                            If String.Compare(temp(n), temp(n + j), True) > 0 Then
                                flag = True
                            Else
                                flag = False
                            End If

                            If flag = True Then
                                sTemp = temp(n)
                                temp(n) = temp(n + j)
                                temp(n + j) = sTemp

                                ' File positions in L are offset by FolderKen, so the swap never
                                ' touches the folder part of L.
                                iTemp = L(n + FolderKen)
                                L(n + FolderKen) = L(n + j + FolderKen)
                                L(n + j + FolderKen) = iTemp
                            Else
                                Exit For
                            End If
                        Next
                    Next
                    j = Int(j / 3)
                Loop
            ElseIf emSortOrder = SortOrder.Descending Then

                j = 1
                Do While j < FileKen / 3
                    j = 3 * j + 1
                Loop

                Do While j > 0
                    For i = j To FileKen - 1
                        For n = i - j To 0 Step 0 - j
                            '優先順位比較
                            If String.Compare(temp(n), temp(n + j), True) < 0 Then
                                flag = True
                            Else
                                flag = False
                            End If

                            If flag = True Then
                                sTemp = temp(n)
                                temp(n) = temp(n + j)
                                temp(n + j) = sTemp

                                iTemp = L(n + FolderKen)
                                L(n + FolderKen) = L(n + j + FolderKen)
                                L(n + j + FolderKen) = iTemp
                            Else
                                Exit For
                            End If
                        Next
                    Next
                    j = Int(j / 3)
                Loop
            End If

            ' Only the file names are written back into strMyFile; folder names are not written
            ' back anywhere.
            For i = 0 To FileKen - 1
                strMyFile(i + 1) = temp(i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sorts only the files by their size text, tie-breaking on case-insensitive name, and swaps
    ''' size, name and the file part of L together; folders are left in place.
    ''' </summary>
    Private Sub ListThumbNailSortByFileSize(ByVal emSortOrder As SortOrder)
        Dim i, j, iTemp As Integer
        Dim temp() As String
        Dim tempName() As String = Nothing

        'エラー移送
        On Error Resume Next
        ' ListThumbNailSortReset runs before the size sort starts.
        Call ListThumbNailSortReset()

        Dim strTemp, sTemp As String
        Dim flag As Boolean

        Dim FolderKen As Integer = intFolderKen
        Dim FileKen As Integer = intFileKen
        If FileKen <> 0 Then
            ReDim temp(FileKen)
            ReDim tempName(FileKen)

            For i = 0 To FileKen - 1
                ' Sizes are read as text, with a value and a two-letter unit such as "12 KB",
                ' paired with the name at the same position.
                temp(i) = ListThumbFileSize(i)
                tempName(i) = strMyFile(i + 1)
            Next

            If emSortOrder = SortOrder.Ascending Then
                j = 1
                Do While j < FileKen / 3
                    j = 3 * j + 1
                Loop

                Do While j > 0
                    For i = j To FileKen - 1
                        For n = i - j To 0 Step 0 - j
                            '優先順位比較
                            If temp(n) <> String.Empty And temp(n + j) <> String.Empty Then

                                '優先順位比較
                                If temp(n).Substring(temp(n).Length - 2).ToUpper = "KB" And temp(n + j).Substring(temp(n + j).Length - 2).ToUpper = "KB" Then

                                    If Val(temp(n)) > Val(temp(n + j)) Then
                                        flag = True
                                    ElseIf Val(temp(n)) = Val(temp(n + j)) Then
                                        If String.Compare(tempName(n), tempName(n + j), True) > 0 Then
                                            flag = True
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                ElseIf temp(n).Substring(temp(n).Length - 2).ToUpper = "MB" And temp(n + j).Substring(temp(n + j).Length - 2).ToUpper = "MB" Then
                                    If Val(temp(n)) > Val(temp(n + j)) Then
                                        flag = True
                                    ElseIf Val(temp(n)) = Val(temp(n + j)) Then
                                        If String.Compare(tempName(n), tempName(n + j), True) > 0 Then
                                            flag = True
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                ElseIf temp(n).Substring(temp(n).Length - 2).ToUpper = "MB" And temp(n + j).Substring(temp(n + j).Length - 2).ToUpper = "KB" Then
                                Else
                                    ' Any other unit pair is left as it is.
                                    Exit For
                                End If
                                sTemp = temp(n)
                                temp(n) = temp(n + j)
                                temp(n + j) = sTemp

                                strTemp = tempName(n)
                                tempName(n) = tempName(n + j)
                                tempName(n + j) = strTemp

                                iTemp = L(n + FolderKen)
                                L(n + FolderKen) = L(n + j + FolderKen)
                                L(n + j + FolderKen) = iTemp
                            Else
                                Exit For
                            End If
                        Next
                    Next
                    j = Int(j / 3)
                Loop
            ElseIf emSortOrder = SortOrder.Descending Then

                j = 1
                Do While j < FileKen / 3
                    j = 3 * j + 1
                Loop

                Do While j > 0
                    For i = j To FileKen - 1
                        For n = i - j To 0 Step 0 - j
                            '優先順位比較
                            If temp(n) <> String.Empty And temp(n + j) <> String.Empty Then

                                '優先順位比較
                                If temp(n).Substring(temp(n).Length - 2).ToUpper = "KB" And temp(n + j).Substring(temp(n + j).Length - 2).ToUpper = "KB" Then

                                    If Val(temp(n)) < Val(temp(n + j)) Then
                                        flag = True
                                    ElseIf Val(temp(n)) = Val(temp(n + j)) Then
                                        If String.Compare(tempName(n), tempName(n + j), True) < 0 Then
                                            flag = True
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                ElseIf temp(n).Substring(temp(n).Length - 2).ToUpper = "MB" And temp(n + j).Substring(temp(n + j).Length - 2).ToUpper = "MB" Then
                                    If Val(temp(n)) < Val(temp(n + j)) Then
                                        flag = True
                                    ElseIf Val(temp(n)) = Val(temp(n + j)) Then
                                        If String.Compare(tempName(n), tempName(n + j), True) < 0 Then
                                            flag = True
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                ElseIf temp(n).Substring(temp(n).Length - 2).ToUpper = "KB" And temp(n + j).Substring(temp(n + j).Length - 2).ToUpper = "MB" Then
                                Else
                                    Exit For
                                End If
                                sTemp = temp(n)
                                temp(n) = temp(n + j)
                                temp(n + j) = sTemp

                                strTemp = tempName(n)
                                tempName(n) = tempName(n + j)
                                tempName(n + j) = strTemp

                                iTemp = L(n + FolderKen)
                                L(n + FolderKen) = L(n + j + FolderKen)
                                L(n + j + FolderKen) = iTemp
                            Else
                                Exit For
                            End If
                        Next
                    Next
                    j = Int(j / 3)
                Loop
            End If
        End If
        ' Writes the reordered names back into strMyFile from index 1; with no files the loop body
        ' does not run.
        For i = 0 To FileKen - 1
            strMyFile(i + 1) = tempName(i)
        Next
    End Sub

End Class
End Namespace
