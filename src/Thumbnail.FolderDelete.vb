' Deletes a folder picked from the thumbnail list, the first tree or the second tree, then brings
' the thumbnail list, both trees and the album search back in line with the disk. Each delete
' routine follows the same path: it refuses while an album draw or pre-print is running, refuses
' if the folder's album data is shown, calls Del_Fold, and stops if the folder still exists. Only
' after that does it change any shared state. That state includes m_strNodePath,
' RightButtonClickedNode, clickedNode, m_Tree1NodePath, m_Tree2NodePath and the handle list
' hItemArray. ThumbNailChange and AlbumChange work out parent paths and reselect tree nodes by
' walking a virtual path, and the node helpers refresh tree nodes for every handle in hItemArray;
' a pair of functions at the end compares album version names.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the folder at position WorkIndex of the thumbnail list. After a confirmed delete it
    ''' removes that entry from the list by shifting later entries down, lowers the counts, redraws,
    ''' and then refreshes the trees and the album search.
    ''' </summary>
    Private Sub ListThumbNailFolderDelete()
        'ディレクトリ(フォルダ)削除

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        ' Deleting is blocked while either album layout flag is set, so the lists never change
        ' under a draw or pre-print that is using them.
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        Dim strPath As String
        Dim FlagAlbumFolder As Boolean
        'ファイル処理用
        Dim hReadFile As Integer
        Dim i_ret As Integer
        Dim iFLKen As Integer
        Dim tmpL As Integer

        strPath = GetShellFolderRealPath(L(WorkIndex), True)

        ' A folder whose album data is currently shown cannot be deleted; the user is alerted and
        ' no list or count is touched.
        If cRegisterAlbum.IsAlbumDataAlreadyShown(strPath, False) = True Then
            cRegisterAlbum.ShowAlertMessage(strPath, cDrawPicture.AlertMessageType.MM_NotFolderDelete)
            Exit Sub
        End If

        ' Read before deletion because afterwards the folder is gone and cannot be checked; the
        ' result decides below whether the album search is rerun.
        FlagAlbumFolder = IsAlbumFolder(strPath)
        hReadFile = MessageBeep(48)
        ' ディレクトリ削除
        i_ret = Del_Fold(strPath, True)
        ' Any nonzero result from Del_Fold ends the routine with every list and view unchanged.
        If Not (i_ret = 0) Then
            Exit Sub
        End If
        '削除シーケンスが正常に終わってもディレクトリは削除できない場合がある為
        'ディレクトリ削除ができなかった場合は以降の処理を中止
        If DirectoryExists(strPath) Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()

        'サムネールファイルを管理しているメンバーから情報を削除
        tmpL = L(WorkIndex)
        ' tmpL keeps the removed entry's value before the shift below overwrites L(WorkIndex); its
        ' file name slot is cleared and the same value goes to SubThumbNailFolderDelete.
        ThumbFileName(tmpL) = String.Empty
        ' The folder count is saved here and set to one less only after SubThumbNailFolderDelete
        ' has run with the old counts.
        Dim tmpFolderKen As Integer = intFolderKen
        ' Compacts the list over the removed slot. With intTotalKen = 5 and WorkIndex = 1,
        ' L(1)=L(2), L(2)=L(3) and L(3)=L(4); L(4) keeps a stale copy, which falls outside the
        ' list once intTotalKen drops to 4.
        For iFLKen = WorkIndex To intTotalKen - 2
            L(iFLKen) = L(iFLKen + 1)
        Next
        ' Indices have just shifted, so any selection would point at the wrong item; all selection
        ' state is reset.
        m_SelectedTotalNum = 0
        FlagThumbnailSelected = False
        FlagFolderLabelNameSelected = False
        ' This must run before intTotalKen is decremented, because its shift loop is bounded by
        ' the old count.
        If FlagFolderThumbNailShown Then
            SubThumbNailFolderDelete(tmpL)
        End If
        intFolderKen = tmpFolderKen - 1
        intTotalKen -= 1

        ' Status bar, panel layout and the painted thumbnails are refreshed from the updated
        ' counts.
        StatusStripRefresh(StatusStrip1)
        ArrangePanel(False, 0)
        ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)

        ' With nothing left to show, the thumbnail menu is disabled and the message panel is
        ' brought to the front.
        If intTotalKen = 0 Then

            mnuThumbnail.Enabled = False
            PanelMessage1.BackColor = System.Drawing.Color.White
            lblMessage1.BackColor = System.Drawing.Color.White
            PanelMessage1.Visible = True
            PanelMessage1.BringToFront()
            PanelMessage1.Refresh()
        End If

        Dim ParentFolderPath As String
        Dim objNode As System.Windows.Forms.TreeNode

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The trailing separator is trimmed so the parent lookup works on the deleted folder
        ' itself; both paths then get a trailing separator so they compare equal to the stored
        ' node paths, which carry one.
        If strPath.Substring(strPath.Length - 1, 1) = m_strPathSeparatorChar Then
            strPath = strPath.Substring(0, strPath.Length - 1)
        End If
        ParentFolderPath = GetParentFolderPath(strPath)

        If ParentFolderPath.Substring(ParentFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            ParentFolderPath = ParentFolderPath & m_strPathSeparatorChar
        End If
        If strPath.Substring(strPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPath = strPath & m_strPathSeparatorChar
        End If

        ' Without a selected node in the first tree there is nothing to refresh; the cursor is
        ' restored before leaving.
        objNode = Tv1.SelectedNode
        If objNode Is Nothing Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        RefreshNode(Tv1, objNode)

        Tv1.Refresh()

        ' The first tree's listing is reloaded only when the parent folder is shown there; any
        ' exception, such as from a missing selected node, is discarded.
        If IsTreeViewFolderShown(Tv1, ParentFolderPath) Then
            Try
                DoRefresh1(False, Tv1.SelectedNode.IsExpanded)
            Catch
            End Try
        End If

        ' The second tree is refreshed, and its album search is rerun only when the deleted folder
        ' was an album folder whose parent is the folder shown there.
        If FlagNewTab1 Then
            TV2Refresh()
            If ParentFolderPath = m_Tree2NodePath Then
                If FlagAlbumFolder Then
                    AlbumFolderSearch(ParentFolderPath)
                End If
            End If
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Frees the bitmap handle stored for SelectedIndex with the Win32 DeleteObject and zeroes the
    ''' slot so it is not freed twice; the array bound is checked first. It then closes the gap in Q
    ''' from position ArcQ(SelectedIndex) onward.
    ''' </summary>
    Private Sub SubThumbNailFolderDelete(ByVal SelectedIndex As Integer)
        Dim i As Integer
        Dim StartNum As Integer
        StartNum = intFolderKen
        If GetUbound(ThumbBitmap, 0) >= SelectedIndex Then
            If ThumbBitmap(SelectedIndex) Then
                DeleteObject(ThumbBitmap(SelectedIndex))
                ThumbBitmap(SelectedIndex) = 0
            End If
        End If
        i = ArcQ(SelectedIndex)
        ' The loop starts at the position returned by ArcQ and shifts each later entry down one
        ' place, up to the old total minus two.
        For i = i To intTotalKen - 2
            Q(i) = Q(i + 1)
        Next
    End Sub

    ''' <summary>
    ''' Deletes the folder right-clicked in the first tree, whose path is in m_strNodePath. On every
    ''' early exit after the guards, clickedNode is cleared and the tree is repainted so no stale
    ''' highlight remains.
    ''' </summary>
    Private Sub TV1FolderDelete()
        'ディレクトリ(フォルダ)削除

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub


        Dim strPath As String
        Dim ParentFolderPath As String
        Dim VirtualFolderPath As String
        Dim FlagVirtualFolderRootNodePath, FlagAlbumFolder As Boolean
        Dim hItem As Integer
        'ファイル処理用
        Dim i_ret As Integer
        Dim hReadFile As Integer
        Dim objNode As System.Windows.Forms.TreeNode

        strPath = m_strNodePath

        ' A trailing separator is added so the album check and Del_Fold both receive the same form
        ' of the path.
        If strPath.Substring(strPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPath = strPath & m_strPathSeparatorChar
        End If

        If cRegisterAlbum.IsAlbumDataAlreadyShown(strPath, False) = True Then
            cRegisterAlbum.ShowAlertMessage(strPath, cDrawPicture.AlertMessageType.MM_NotFolderDelete)
            clickedNode = Nothing
            Tv1.Refresh()
            Exit Sub
        End If

        FlagAlbumFolder = IsAlbumFolder(strPath)
        hReadFile = MessageBeep(48)
        ' ディレクトリ削除
        i_ret = Del_Fold(strPath, True)
        If i_ret = 0 Then
        Else
            clickedNode = Nothing
            Tv1.Refresh()
            Exit Sub
        End If

        '削除シーケンスが正常に終わってもディレクトリは削除できない場合がある為
        'ディレクトリ削除ができなかった場合は以降の処理を中止
        If DirectoryExists(strPath) Then
            clickedNode = Nothing
            Tv1.Refresh()
            Exit Sub
        End If

        ' Same trim, parent lookup and re-add as in the thumbnail delete, so that ParentFolderPath
        ' and strPath both end in a separator.
        If strPath.Substring(strPath.Length - 1, 1) = m_strPathSeparatorChar Then
            strPath = strPath.Substring(0, strPath.Length - 1)
        End If
        ParentFolderPath = GetParentFolderPath(strPath)

        If ParentFolderPath.Substring(ParentFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            ParentFolderPath = ParentFolderPath & m_strPathSeparatorChar
        End If

        If strPath.Substring(strPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPath = strPath & m_strPathSeparatorChar
        End If

        ' IndexOf = 0 means the last viewed virtual path begins with the deleted node's path, so
        ' the folder being viewed was the deleted one or lay under it. For example, node
        ' "Desktop\Pics" and last path "Desktop\Pics\Trip\" give True.
        VirtualFolderPath = RightButtonClickedNode.FullPath
        If m_Tree1LastVirtualPath.IndexOf(VirtualFolderPath) = 0 Then
            FlagVirtualFolderRootNodePath = True
        Else
            FlagVirtualFolderRootNodePath = False
        End If
        ' A node with no parent (a root) cannot be refreshed through its parent, so the routine
        ' stops; the wait cursor has not been set yet.
        objNode = RightButtonClickedNode.Parent
        If objNode Is Nothing Then Exit Sub

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Redraws of the tree are held off while its parent node is rebuilt; LockWindow(0)
        ' releases them. TVSelectedCancel is raised only around the refresh.
        LockWindow(Tv1.Handle.ToInt32)

        Tv1.TVSelectedCancel = True
        RefreshNode(Tv1, objNode)
        Tv1.TVSelectedCancel = False

        LockWindow(0)

        If IsTreeViewFolderShown(Tv1, ParentFolderPath) Then
            Try
                DoRefresh1(False, Tv1.SelectedNode.IsExpanded)
            Catch
            End Try
        End If
        clickedNode = Nothing
        Tv1.Refresh()
        ' If the viewed folder vanished, selecting the parent moves the view to a folder that
        ' still exists. Otherwise the thumbnails are rebuilt from the parent's PIDL, but only when
        ' the parent is already selected, since no selection change would trigger that.
        If FlagVirtualFolderRootNodePath Then
            Tv1.SelectedNode = objNode
        Else
            hItem = CType(objNode.Tag, cShItem).PIDL
            If objNode.IsSelected Then ThumbNailChange(strPath, Nothing, hItem)
        End If

        ' The second tree is refreshed; its album search is rerun on the parent or on the deleted
        ' path itself when either is the folder shown there and the folder held album data.
        If FlagNewTab1 Then
            TV2Refresh()
            If ParentFolderPath = m_Tree2NodePath Then
                If FlagAlbumFolder Then
                    AlbumFolderSearch(ParentFolderPath)
                End If
            ElseIf strPath = m_Tree2NodePath Then
                If FlagAlbumFolder Then
                    AlbumFolderSearch(strPath)
                End If
            End If
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Mirrors TV1FolderDelete for the second tree. After updating that tree and its album search,
    ''' it also refreshes the first tree and the thumbnails when the parent folder is shown there.
    ''' </summary>
    Private Sub TV2FolderDelete()
        'ディレクトリ(フォルダ)削除

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        Dim strPath As String
        Dim ParentFolderPath As String
        Dim VirtualFolderPath As String
        Dim FlagVirtualFolderRootNodePath, FlagAlbumFolder As Boolean
        Dim hItem As IntPtr
        'ファイル処理用
        Dim hReadFile As Integer
        Dim i_ret As Integer
        Dim objNode As System.Windows.Forms.TreeNode
        Dim objTV As TV

        strPath = m_strNodePath

        If strPath.Substring(strPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPath = strPath & m_strPathSeparatorChar
        End If

        If cRegisterAlbum.IsAlbumDataAlreadyShown(strPath, False) = True Then
            cRegisterAlbum.ShowAlertMessage(strPath, cDrawPicture.AlertMessageType.MM_NotFolderDelete)
            clickedNode = Nothing
            Tv2.Refresh()
            Exit Sub
        End If

        FlagAlbumFolder = IsAlbumFolder(strPath)
        hReadFile = MessageBeep(48)
        ' ディレクトリ削除
        i_ret = Del_Fold(strPath, True)
        If i_ret = 0 Then
        Else
            clickedNode = Nothing
            Tv2.Refresh()
            Exit Sub
        End If

        '削除シーケンスが正常に終わってもディレクトリは削除できない場合がある為
        'ディレクトリ削除ができなかった場合は以降の処理を中止
        If DirectoryExists(strPath) Then
            clickedNode = Nothing
            Tv2.Refresh()
            Exit Sub
        End If

        If strPath.Substring(strPath.Length - 1, 1) = m_strPathSeparatorChar Then
            strPath = strPath.Substring(0, strPath.Length - 1)
        End If
        ParentFolderPath = GetParentFolderPath(strPath)

        If ParentFolderPath.Substring(ParentFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            ParentFolderPath = ParentFolderPath & m_strPathSeparatorChar
        End If

        If strPath.Substring(strPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPath = strPath & m_strPathSeparatorChar
        End If

        VirtualFolderPath = RightButtonClickedNode.FullPath
        ' Same prefix test as in the first tree, made against the second tree's last virtual path.
        If m_Tree2LastVirtualPath.IndexOf(VirtualFolderPath) = 0 Then
            FlagVirtualFolderRootNodePath = True
        Else
            FlagVirtualFolderRootNodePath = False
        End If

        objTV = Tv2
        objNode = RightButtonClickedNode.Parent
        If objNode Is Nothing Then Exit Sub


        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        LockWindow(Tv2.Handle.ToInt32)

        Tv2.TVSelectedCancel = True
        RefreshNode(Tv2, objNode)
        Tv2.TVSelectedCancel = False

        LockWindow(0)

        clickedNode = Nothing
        objTV.Refresh()
        If FlagVirtualFolderRootNodePath Then
            objTV.SelectedNode = objNode
        Else
            ' When the parent is already selected, reselecting it would do nothing, so the album
            ' search is run directly on the parent.
            If objNode.IsSelected Then
                If FlagAlbumFolder Then
                    AlbumFolderSearch(ParentFolderPath)
                End If
            Else
                If ParentFolderPath = m_Tree2NodePath Then
                    If FlagAlbumFolder Then
                        AlbumFolderSearch(ParentFolderPath)
                    End If
                ElseIf strPath = m_Tree2NodePath Then
                    If FlagAlbumFolder Then
                        AlbumFolderSearch(strPath)
                    End If
                End If
            End If
        End If
        objTV = Nothing

        ' A zero PIDL is passed to ThumbNailChange, which reads pidlTarget only in its third
        ' branch.
        hItem = System.IntPtr.Zero

        ' The first tree's redraws are held off while its listing is reloaded, then released.
        LockWindow(Tv1.Handle.ToInt32)

        If IsTreeViewFolderShown(Tv1, ParentFolderPath) Then
            Try
                DoRefresh1(False, Tv1.SelectedNode.IsExpanded)
            Catch
            End Try
        End If

        LockWindow(0)

        If ParentFolderPath = m_Tree1NodePath Then
            ThumbNailChange(strPath, Nothing, hItem)
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns the result of RefreshParentNode; RemoveNode relies on a False result to remove the
    ''' child node itself.
    ''' </summary>
    Private Function RefreshNode(ByVal TV As TV, ByVal tmpParentNode As System.Windows.Forms.TreeNode) As Boolean
        Return TV.RefreshParentNode(tmpParentNode)
    End Function

    ''' <summary>
    ''' Finds the parent of the first handle in hItemArray with TreeView_GetParent, maps it to a
    ''' TreeNode, and returns the PIDL of the cShItem in its Tag. It returns zero when there is no
    ''' parent, no node, no Tag, or when any exception is thrown.
    ''' </summary>
    Public Function GetParentPIDL(ByVal objTV As TV) As System.IntPtr
        Dim NextItem As System.IntPtr
        Dim Parent_hItem As System.IntPtr
        Dim tmpParentNode As System.Windows.Forms.TreeNode
        Dim csh As cShItem

        Try
            NextItem = TreeView_GetParent(objTV.Handle.ToInt32, hItemArray(0))
            If NextItem <> 0 Then
                tmpParentNode = System.Windows.Forms.TreeNode.FromHandle(objTV, NextItem)
                If tmpParentNode IsNot Nothing Then
                    csh = CType(tmpParentNode.Tag, cShItem)
                    If csh IsNot Nothing Then Parent_hItem = csh.PIDL
                End If
            End If

            GetParentPIDL = Parent_hItem
        Catch
            Return IntPtr.Zero
        End Try
    End Function

    ''' <summary>
    ''' Brings the first tree and the thumbnails up to date after a folder is removed or moved. It
    ''' computes the parent of the source and of the target, each with a trailing separator. When
    ''' either parent is the shown folder, that folder is reloaded, or the recycle-bin listing is
    ''' reloaded when m_FlagRecycleBin is set. When the shown folder lay at or under the source, its
    ''' cached catalog entry is dropped and the view is rebound to pidlTarget.
    ''' m_FlagFolderSelectedByCode stays set while the node selection below is made.
    ''' </summary>
    Public Sub ThumbNailChange(ByVal SourceDirPath As String, ByVal TargetDirPath As String, ByVal pidlTarget As IntPtr)
        Dim Path1 As String
        Dim Path2 As String
        Dim ThumbnailFolderPath As String
        Dim ThumbnailFilePath As String
        Dim FileNum As Integer
        Dim folder As System.IO.DirectoryInfo
        Dim TargetTargetDirPath As String
        Dim VirtualFolderPath As String
        Dim tmpNode As TreeNode

        m_FlagFolderSelectedByCode = True

        '削除されたディレクトリの親ディレクトリパスの取得
        If SourceDirPath <> vbNullString Then
            If SourceDirPath.Substring(SourceDirPath.Length - 1, 1) = m_strPathSeparatorChar Then
                SourceDirPath = SourceDirPath.Substring(0, SourceDirPath.Length - 1)
            End If
            ' The trailing separator must be trimmed first, because Directory.GetParent on
            ' "C:\a\b\" returns "C:\a\b" itself. Without the separator, "C:\a\b" gives "C:\a",
            ' which then becomes "C:\a\".
            folder = System.IO.Directory.GetParent(SourceDirPath)
            TargetTargetDirPath = folder.FullName
            If TargetTargetDirPath.Substring(TargetTargetDirPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                TargetTargetDirPath = TargetTargetDirPath & m_strPathSeparatorChar
            End If
        Else
            TargetTargetDirPath = Nothing
        End If

        If TargetDirPath <> vbNullString Then
            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) = m_strPathSeparatorChar Then
                TargetDirPath = TargetDirPath.Substring(0, TargetDirPath.Length - 1)
            End If
            folder = System.IO.Directory.GetParent(TargetDirPath)
            Path2 = folder.FullName
            If Path2.Substring(Path2.Length - 1, 1) <> m_strPathSeparatorChar Then
                Path2 = Path2 & m_strPathSeparatorChar
            End If
        Else
            Path2 = Nothing
        End If

        If Not (TargetTargetDirPath = vbNullString) And TargetTargetDirPath = m_Tree1NodePath Then
            If m_FlagRecycleBin = False Then
                ThumbNailShow(m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
            Else
                RecycleBinFileSearch((m_Csh1.PIDL), m_Csh1.relPIDL)
                RecycleBinShow((m_Csh1.PIDL), m_Csh1.relPIDL)
            End If
        ElseIf Not (Path2 = vbNullString) And Path2 = m_Tree1NodePath Then
            If m_FlagRecycleBin = False Then
                ThumbNailShow(m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
            Else
                RecycleBinFileSearch((m_Csh1.PIDL), m_Csh1.relPIDL)
                RecycleBinShow((m_Csh1.PIDL), m_Csh1.relPIDL)
            End If
        ElseIf SourceDirPath <> vbNullString AndAlso m_Tree1NodePath.IndexOf(SourceDirPath) = 0 Then
            ' The catalog table is searched for the shown folder; a positive entry number means a
            ' catalog file exists for it, so that file is deleted and the table is rewritten
            ' without it.
            ThumbnailFolderPath = GetCatalogThumbFolderPath()
            ThumbnailFilePath = GetThumbCatalogTableListFilePath(ThumbnailFolderPath)
            If System.IO.File.Exists(ThumbnailFilePath) = True Then
                FileNum = GetCatalogFileNum(ThumbnailFilePath, m_Tree1NodePath)
                If FileNum > 0 Then
                    Path1 = GetCatalogFilePath(ThumbnailFolderPath, FileNum)
                    If System.IO.File.Exists(Path1) Then
                        System.IO.File.Delete(Path1)
                        'サムネール一覧ファイルの関連情報を更新
                        Call CatalogTableReWrite(ThumbnailFilePath, False, vbNullChar, CStr(FileNum))
                    End If
                End If
            End If
            ' An empty path from the PIDL leaves the node path and the tree selection unchanged.
            VirtualFolderPath = cDrawPicture.GetPathFromPIDL(pidlTarget)
            If VirtualFolderPath <> String.Empty Then
                If VirtualFolderPath.Substring(VirtualFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                    VirtualFolderPath = VirtualFolderPath & m_strPathSeparatorChar
                End If
                m_Tree1NodePath = VirtualFolderPath
                m_Tree1LastVirtualPath = GetPIDLNames(pidlTarget)
                If m_Tree1LastVirtualPath.Substring(m_Tree1LastVirtualPath.Length - 1, 1) <> m_strTVPathSeparatorChar Then
                    m_Tree1LastVirtualPath = m_Tree1LastVirtualPath & m_strTVPathSeparatorChar
                End If
                Dim strBuf As String
                Dim Pos As Integer
                Dim nodes As System.Windows.Forms.TreeNodeCollection
                ' Walks down the tree by keys that are the virtual path's prefixes. With the
                ' separator "\" and "Desktop\Pics\Trip", the key "Desktop" is looked up in the top
                ' nodes, then "Desktop\Pics" among its children, and finally the whole string is
                ' found and selected.
                strBuf = m_Tree1LastVirtualPath
                If strBuf.Substring(strBuf.Length - 1, 1) = m_strTVPathSeparatorChar Then
                    strBuf = strBuf.Substring(0, strBuf.Length - 1)
                End If
                nodes = Tv1.Nodes
                Pos = -1
                While 1
                    Pos = strBuf.IndexOf(m_strTVPathSeparatorChar, Pos + 1)
                    If Pos = -1 Then
                        tmpNode = nodes.Item(strBuf)
                        Tv1.SelectedNode = tmpNode
                        Exit While
                    Else
                        tmpNode = nodes.Item(strBuf.Substring(0, Pos))
                        nodes = tmpNode.Nodes
                    End If
                End While
            End If
        End If

        m_FlagFolderSelectedByCode = False
    End Sub

    ''' <summary>
    ''' The same parent comparison as ThumbNailChange, made against the second tree. The album
    ''' search is rerun only when TargetDirPath is an album folder, and the third case rebinds the
    ''' second tree to pidlTarget and reselects its node by walking key prefixes.
    ''' </summary>
    Public Sub AlbumChange(ByVal SourceDirPath As String, ByVal TargetDirPath As String, ByVal pidlTarget As IntPtr)
        Dim Path2 As String
        Dim Path1 As String
        Dim folder As System.IO.DirectoryInfo

        '削除されたディレクトリの親ディレクトリパスの取得
        If SourceDirPath <> vbNullString Then
            If SourceDirPath.Substring(SourceDirPath.Length - 1, 1) = m_strPathSeparatorChar Then
                SourceDirPath = SourceDirPath.Substring(0, SourceDirPath.Length - 1)
            End If
            folder = System.IO.Directory.GetParent(SourceDirPath)
            Path1 = folder.FullName
            If Path1.Substring(Path1.Length - 1, 1) <> m_strPathSeparatorChar Then
                Path1 = Path1 & m_strPathSeparatorChar
            End If
        Else
            Path1 = Nothing
        End If

        If TargetDirPath <> vbNullString Then
            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) = m_strPathSeparatorChar Then
                TargetDirPath = TargetDirPath.Substring(0, TargetDirPath.Length - 1)
            End If
            folder = System.IO.Directory.GetParent(TargetDirPath)
            Path2 = folder.FullName
            If Path2.Substring(Path2.Length - 1, 1) <> m_strPathSeparatorChar Then
                Path2 = Path2 & m_strPathSeparatorChar
            End If
        Else
            Path2 = Nothing
        End If
        ' Both of the first two branches test TargetDirPath, trimmed above, and leave at once when
        ' it is not an album folder, so the flag at the end is not set on that path.
        If Not (Path1 = vbNullString) And Path1 = m_Tree2NodePath Then
            If IsAlbumFolder(TargetDirPath) = False Then
                Exit Sub
            End If
            AlbumFolderSearch(m_Tree2NodePath)
        ElseIf Not (Path2 = vbNullString) And Path2 = m_Tree2NodePath Then
            If IsAlbumFolder(TargetDirPath) = False Then
                Exit Sub
            End If
            AlbumFolderSearch(m_Tree2NodePath)
        ElseIf SourceDirPath <> vbNullString AndAlso m_Tree2NodePath.IndexOf(SourceDirPath) = 0 Then
            Path1 = cDrawPicture.GetPathFromPIDL(pidlTarget)
            If Path1 <> String.Empty Then
                If Path1.Substring(Path1.Length - 1, 1) <> m_strPathSeparatorChar Then
                    Path1 = Path1 & m_strPathSeparatorChar
                End If
                m_Tree2NodePath = Path1
                m_Tree2LastVirtualPath = GetPIDLNames(pidlTarget)
                If m_Tree2LastVirtualPath.Substring(m_Tree2LastVirtualPath.Length - 1, 1) <> m_strTVPathSeparatorChar Then
                    m_Tree2LastVirtualPath = m_Tree2LastVirtualPath & m_strTVPathSeparatorChar
                End If
                Dim strBuf As String
                Dim Pos As Integer
                Dim nodes As System.Windows.Forms.TreeNodeCollection
                Dim tmpNode As TreeNode
                strBuf = m_Tree2LastVirtualPath
                If strBuf.Substring(strBuf.Length - 1, 1) = m_strTVPathSeparatorChar Then
                    strBuf = strBuf.Substring(0, strBuf.Length - 1)
                End If
                nodes = Tv2.Nodes
                Pos = -1
                While 1
                    Pos = strBuf.IndexOf(m_strTVPathSeparatorChar, Pos + 1)
                    If Pos = -1 Then
                        tmpNode = nodes.Item(strBuf)
                        Tv2.SelectedNode = tmpNode
                        Exit While
                    Else
                        tmpNode = nodes.Item(strBuf.Substring(0, Pos))
                        nodes = tmpNode.Nodes
                    End If
                End While
            End If
        End If
        ' Set only when the routine runs to its end, whichever branch was taken.
        FlagAlbumSearchDoEvents = True

    End Sub

    ''' <summary>
    ''' For every handle in hItemArray except DefaultHItem, finds its node and refreshes and
    ''' repaints it; handles with no node are skipped.
    ''' </summary>
    Private Sub ParentNodeRefreshByhItem(ByVal objTV As TV, ByVal DefaultHItem As IntPtr)
        Dim i As Integer
        Dim hItem As System.IntPtr
        Dim tmpNode As System.Windows.Forms.TreeNode
        For i = 0 To GetUbound(hItemArray, 0)
            hItem = hItemArray(i)
            If hItem <> DefaultHItem Then
                With objTV
                    tmpNode = TreeNode.FromHandle(objTV, hItem)
                    'ノードを更新
                    If tmpNode IsNot Nothing = True Then
                        Call RefreshNode(objTV, tmpNode)
                        .Refresh()
                    End If
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' For every handle except DefaultHItem, refreshes its parent node. When that refresh returns
    ''' False, the child's cShItem is released first and then the child is removed from the parent,
    ''' so the item is not left behind after its node is gone.
    ''' </summary>
    Public Sub RemoveNode(ByVal objTV As TV, ByVal DefaultHItem As IntPtr)
        Dim i As Integer
        Dim tmpMsg As String
        Dim tmpChildNode As System.Windows.Forms.TreeNode
        Dim tmpParentNode As System.Windows.Forms.TreeNode
        Dim tmpParentPIDL As System.IntPtr
        Dim hItem As System.IntPtr

        tmpMsg = Nothing
        For i = 0 To GetUbound(hItemArray, 0)
            hItem = hItemArray(i)
            If hItem <> DefaultHItem Then
                With objTV
                    tmpParentPIDL = TreeView_GetParent(objTV.Handle.ToInt32, hItem)
                    tmpParentNode = TreeNode.FromHandle(objTV, tmpParentPIDL)
                    If tmpParentNode IsNot Nothing = True Then
                        If RefreshNode(objTV, tmpParentNode) = False Then
                            tmpChildNode = TreeNode.FromHandle(objTV, hItem)

                            .DeleteNodeCSHItem(tmpChildNode)

                            '子ノード削除
                            tmpParentNode.Nodes.Remove(tmpChildNode)
                        End If
                        .Refresh()
                    End If
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Refreshes the node for every handle except DefaultHItem. HideSelection is cleared so the
    ''' selection stays visible when the tree loses focus.
    ''' </summary>
    Public Sub InsertNode(ByVal objTV As TV, ByVal pidlfqChild As IntPtr, ByVal DefaultHItem As IntPtr)
        Dim i As Integer
        Dim hItem As System.IntPtr
        Dim tmpNode As System.Windows.Forms.TreeNode
        For i = 0 To GetUbound(hItemArray, 0)
            hItem = hItemArray(i)
            If hItem <> DefaultHItem Then
                With objTV
                    tmpNode = TreeNode.FromHandle(objTV, hItem)
                    'ノードを更新
                    If tmpNode IsNot Nothing = True Then
                        Call RefreshNode(objTV, tmpNode)
                        .HideSelection = False
                        .Refresh()
                    End If
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' The same loop as InsertNode, refreshing each listed node other than DefaultHItem and keeping
    ''' its selection visible.
    ''' </summary>
    Public Sub AddNode(ByVal objTV As TV, ByVal DefaultHItem As IntPtr)
        Dim i As Integer
        Dim hItem As System.IntPtr
        Dim tmpNode As System.Windows.Forms.TreeNode
        For i = 0 To GetUbound(hItemArray, 0)
            hItem = hItemArray(i)
            If hItem <> DefaultHItem Then
                With objTV
                    tmpNode = TreeNode.FromHandle(objTV, hItem)
                    'ノードを更新
                    If tmpNode IsNot Nothing = True Then
                        Call RefreshNode(objTV, tmpNode)
                        .HideSelection = False
                        .Refresh()
                    End If
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reruns the album search for the folder shown in the second tree.
    ''' </summary>
    Private Sub btnAlbumDataRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlbumDataRefresh.Click
        AlbumFolderSearch(m_Tree2NodePath)
    End Sub

    ''' <summary>
    ''' Chooses the "no files here" message by data kind: album data (*.alm) or album templates
    ''' (*.almt).
    ''' </summary>
    Private Sub SetlblMessage2Text()
        If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
            lblMessage2.Text = "現在の選択フォルダにアルバムデータ(*.alm)はありません"
        Else
            lblMessage2.Text = "現在の選択フォルダにアルバムテンプレート(*.almt)はありません"
        End If
    End Sub

    ''' <summary>
    ''' Brings both names to one form before IsVersionBigger compares them. A name starting with
    ''' "pro" in any case has its first six characters replaced by "100"; any other name loses its
    ''' first three characters. For example, "PROabc12" becomes "10012" and "xyz34" becomes "34".
    ''' </summary>
    Private Function IsVersionNameOverEx(ByVal VerName As String, ByVal OldVerName As String) As Boolean
        If OldVerName.Substring(0, 3).ToLower.Equals("pro") Then
            OldVerName = "100" & OldVerName.Substring(6)
        Else
            OldVerName = OldVerName.Substring(3)
        End If
        If VerName.Substring(0, 3).ToLower.Equals("pro") Then
            VerName = "100" & VerName.Substring(6)
        Else
            VerName = VerName.Substring(3)
        End If
        If IsVersionBigger(VerName, OldVerName, False) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the version name of the file into VerName. It returns False when that read fails;
    ''' otherwise it returns the comparison against NewVersion. In both outcomes a leading "pro" is
    ''' stripped from VerName for the caller, and the Try blocks discard any exception that
    ''' stripping raises.
    ''' </summary>
    Private Function VerNameOver(ByVal tmpFilePath As String, ByRef VerName As String) As Boolean
        If GetAlbumVersionName(tmpFilePath, VerName) = False Then
            Exit Function
        End If
        If IsVersionNameOverEx(VerName, NewVersion) = True Then
            Try
                If VerName.Substring(0, 3).ToLower = "pro" Then
                    VerName = VerName.Substring(3)
                End If
            Catch
            End Try
            Return True
        Else
            Try
                If VerName.Substring(0, 3).ToLower = "pro" Then
                    VerName = VerName.Substring(3)
                End If
            Catch
            End Try
            Return False
        End If
    End Function

End Class
End Namespace
