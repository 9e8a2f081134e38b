' Handles drag-and-drop file work for the thumbnail form. It moves or copies a whole folder
' dragged in the folder tree, and it copies or moves the selected thumbnails' picture files into
' the folder they are dropped on. The folder path checks both paths, refuses drive roots and drops
' into the folder's own subtree, and asks for confirmation. It then hands the job to the shell's
' SHFileOperation and refreshes the tree views, catalog data and thumbnail display to match. The
' picture paths go through the selection list in order, and the overwrite dialog's answer is kept
' in shared state from one file to the next. They also read shared state set elsewhere: the
' dragged node, the current folder path, the selection indexes and the file name table.
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selection size at which the picture loops show the progress form, so 10 or more files get a
    ''' progress bar and 9 or fewer do not.
    ''' </summary>
    Private Const MaxStep As Integer = 10

    ''' <summary>
    ''' Moves or copies the folder held by m_nodeDrag into TargetDirPath, as chosen by Effect, and
    ''' then brings both tree views and the thumbnail display in line with the result. Every early
    ''' Exit Sub before the confirmation dialog leaves the disk untouched.
    ''' </summary>
    Private Sub TreeViewFolderCopyMove(ByVal TargetDirPath As String, ByVal dropNode As TreeNode, ByVal Effect As DragDropEffects)
        Dim DirName As String
        Dim LowerCaseBeforePath, LowerCaseAfterPath As String
        Dim strThumbSaveFolderPath, strCataTable, strCataPath, PacFilePath, strChildTargetDirPath As String
        Dim i, j As Integer
        Dim SaveItemPIDL, ThumbSavePIDL As Integer
        Dim ret As cAPIFunctions.SHFILEOPSTRUCT
        Dim PicFileNum As Integer

        Try
            ' Paths are compared later as plain strings, so both sides are normalised to end in
            ' one separator; a missing target ends the drop silently.
            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then TargetDirPath += cPublicVar.m_strPathSeparatorChar
            If cAlbum1.DirectoryExists(TargetDirPath) = False Then Exit Sub

            '移動元のパス名取得
            If m_nodeDrag Is Nothing Then Exit Sub
            Dim LowerCaseDragTargetPath As String
            ' A node without a file-system path gives an empty string and ends the routine, so
            ' only real folders can be dragged.
            LowerCaseDragTargetPath = cDrawPicture.GetPathFromPIDL(CType(m_nodeDrag.Tag, cShItem).PIDL)
            If LowerCaseDragTargetPath <> String.Empty Then
                If LowerCaseDragTargetPath.Substring(LowerCaseDragTargetPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then LowerCaseDragTargetPath += cPublicVar.m_strPathSeparatorChar
                ' A path ending in ":\" is a drive root, which is never moved or copied.
                If LowerCaseDragTargetPath.EndsWith(":" & cPublicVar.m_strPathSeparatorChar) Then Exit Sub
            Else : Exit Sub
            End If

            If cAlbum1.DirectoryExists(LowerCaseDragTargetPath) = False Then Exit Sub
            LowerCaseBeforePath = LowerCaseDragTargetPath
            ' Dropping a folder onto itself does nothing.
            If TargetDirPath = LowerCaseBeforePath Then Exit Sub
            If cAlbum1.DirectoryExists(LowerCaseBeforePath) = False Then
                System.Windows.Forms.MessageBox.Show("移動元のフォルダは存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If cAlbum1.DirectoryExists(TargetDirPath) = False Then
                System.Windows.Forms.MessageBox.Show("移動先のフォルダは存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim LowerCaseDirInfo As System.IO.DirectoryInfo
            ' Because the path ends in a separator, GetParent only strips the empty last part and
            ' returns the folder itself, so Name is the dragged folder's own name:
            ' "C:\Photos\Trip\" gives "Trip".
            LowerCaseDirInfo = Directory.GetParent(LowerCaseBeforePath)
            If LowerCaseDirInfo Is Nothing Then Exit Sub
            DirName = LowerCaseDirInfo.Name


            Dim strMesse As String
            'フォルダ名取得
            LowerCaseDragTargetPath = cDrawPicture.GetParentFolderPath(LowerCaseBeforePath)
            If LowerCaseDragTargetPath.Substring(LowerCaseDragTargetPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then LowerCaseDragTargetPath += cPublicVar.m_strPathSeparatorChar

            ' If the target is already the dragged folder's parent, the folder is already there
            ' and nothing is done.
            If LowerCaseDragTargetPath.Equals(TargetDirPath) Then Exit Sub

            LowerCaseDragTargetPath = TargetDirPath
            Dim StepNum As Integer
            StepNum = LowerCaseDragTargetPath.Length - 1

            Dim strMode As String
            If Effect = DragDropEffects.Move Then
                strMode = "移動"
            Else : strMode = "コピー"
            End If
            ' Cuts the target path back at each separator from the right and compares each prefix
            ' with the source, so a target inside the source is refused. For source "C:\A\" and
            ' target "C:\A\B\C\", the prefixes "C:\A\B\C\", "C:\A\B\" and "C:\A\" are tried, and
            ' the last one matches. The comparison is ordinal and case-sensitive.
            For i = StepNum To 0 Step -1
                If LowerCaseDragTargetPath.Substring(i, 1) = cPublicVar.m_strPathSeparatorChar Then
                    LowerCaseDragTargetPath = LowerCaseDragTargetPath.Substring(0, i + 1)
                    If LowerCaseDragTargetPath.Equals(LowerCaseBeforePath) Then
                        strMesse = DirName & "を" & strMode & "できません。受け側のフォルダは、送り側のフォルダのサブフォルダです。"
                        System.Windows.Forms.MessageBox.Show(strMesse, "フォルダの移動", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
            Next

            Dim MeRetVal As DialogResult
            If Effect = DragDropEffects.Move Then
                strMesse = "選択されたフォルダ""" & DirName & """を" & TargetDirPath & vbCrLf & "に移動します。よろしいですか？"
                MeRetVal = System.Windows.Forms.MessageBox.Show(strMesse, "フォルダの移動", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If MeRetVal = System.Windows.Forms.DialogResult.No Then Exit Sub
            Else
                strMesse = "選択されたフォルダ""" & DirName & """を" & TargetDirPath & vbCrLf & "にコピーします。よろしいですか？"
                MeRetVal = System.Windows.Forms.MessageBox.Show(strMesse, "フォルダのコピー", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If MeRetVal = System.Windows.Forms.DialogResult.No Then Exit Sub
            End If

            ' Lets the form repaint after the dialog closes, before the shell operation starts.
            System.Windows.Forms.Application.DoEvents()

            ' Trailing separators are removed before the paths go into the shell structure.
            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then TargetDirPath = TargetDirPath.Substring(0, TargetDirPath.Length - 1)
            If LowerCaseBeforePath.Substring(LowerCaseBeforePath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then LowerCaseBeforePath = LowerCaseBeforePath.Substring(0, LowerCaseBeforePath.Length - 1)

            PicFileNum = PicFileNum

            ret.hwnd = Me.Handle.ToInt32
            If Effect = DragDropEffects.Move Then
                ret.wFunc = cAPIFunctions.FO_MOVE
            Else
                ret.wFunc = cAPIFunctions.FO_COPY
            End If
            ' SHFileOperation takes pFrom and pTo as lists of null-terminated names ended by an
            ' extra null, hence the two vbNullChar.
            ret.pFrom = LowerCaseBeforePath & vbNullChar & vbNullChar
            ret.pTo = TargetDirPath & vbNullChar & vbNullChar

            ret.fFlags = PicFileNum
            MeRetVal = cAPIFunctions.SHFileOperation(ret)
            ' SHFileOperation returns zero on success, which equals DialogResult.None. A nonzero
            ' result where the user did not abort ends the routine without any refresh.
            If MeRetVal <> DialogResult.None AndAlso ret.fAnyOperationsAborted = 0 Then
                Exit Sub
            End If

            ' Builds the new folder's path as target plus the dragged folder's name, without a
            ' trailing separator. For example, "D:\Album" and "Trip" give "D:\Album\Trip".
            TargetDirPath = TargetDirPath & cPublicVar.m_strPathSeparatorChar & DirName & cPublicVar.m_strPathSeparatorChar
            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then TargetDirPath = TargetDirPath.Substring(0, TargetDirPath.Length - 1)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' After a move, the source still existing means nothing was moved, so no refresh is
            ' attempted.
            If Effect = DragDropEffects.Move AndAlso cAlbum1.DirectoryExists(LowerCaseBeforePath & cPublicVar.m_strPathSeparatorChar) = True Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            cDrawPicture.LockWindow(Tv1.Handle.ToInt32)
            SaveItemPIDL = m_nodeDrag.Handle.ToInt32
            RefreshNode(Tv1, m_nodeDrag.Parent)
            RefreshNode(Tv1, dropNode)

            TargetDirPath += cPublicVar.m_strPathSeparatorChar
            LowerCaseBeforePath += cPublicVar.m_strPathSeparatorChar

            ' The source's parent and the new folder's parent are worked out next. The tree views
            ' and the thumbnail display are refreshed when either of these folders is the one
            ' being shown.
            LowerCaseDragTargetPath = cDrawPicture.GetParentFolderPath(LowerCaseBeforePath)
            If LowerCaseDragTargetPath.Substring(LowerCaseDragTargetPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then LowerCaseDragTargetPath += cPublicVar.m_strPathSeparatorChar
            LowerCaseAfterPath = cDrawPicture.GetParentFolderPath(TargetDirPath)
            If LowerCaseAfterPath.Substring(LowerCaseAfterPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then LowerCaseAfterPath += cPublicVar.m_strPathSeparatorChar
            If cDrawPicture.IsTreeViewFolderShown(Tv1, LowerCaseDragTargetPath) = True Then
                ' The empty Catch makes a failed refresh, for example one with no selected node,
                ' skip only the refresh instead of showing the error for the whole drop.
                Try
                    DoRefresh1(False, Tv1.SelectedNode.IsExpanded)
                Catch
                End Try
            End If

            If cDrawPicture.IsTreeViewFolderShown(Tv1, LowerCaseAfterPath) = True Then
                Try
                    DoRefresh1(False, Tv1.SelectedNode.IsExpanded)
                Catch
                End Try
            End If

            cDrawPicture.LockWindow(0)

            '第２ビューのフォルダリフレッシュ
            Dim flagAlbumChange As Boolean
            flagAlbumChange = False
            ThumbSavePIDL = 0
            ' The second tree view exists only when FlagNewTab1 is set. Its parent PIDL is read
            ' before DoRefresh2 runs, and AlbumChange gets the old and new paths only if a refresh
            ' took place.
            If FlagNewTab1 = True Then
                cDrawPicture.LockWindow(Tv2.Handle.ToInt32)
                If cDrawPicture.IsTreeViewFolderShown(Tv2, LowerCaseDragTargetPath) = True Then
                    ThumbSavePIDL = GetParentPIDL(Tv2)
                    Try
                        DoRefresh2(False, Tv2.SelectedNode.IsExpanded)
                    Catch
                    End Try
                    flagAlbumChange = True
                End If
                If cDrawPicture.IsTreeViewFolderShown(Tv2, LowerCaseAfterPath) = True Then
                    Try
                        DoRefresh2(False, Tv2.SelectedNode.IsExpanded)
                    Catch
                    End Try
                    flagAlbumChange = True
                End If
                cDrawPicture.LockWindow(0)
                If flagAlbumChange = True Then
                    AlbumChange(LowerCaseBeforePath, TargetDirPath, ThumbSavePIDL)
                End If
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default

            Dim csh1 As cShItem
            ' The cases are tried in order: the source's parent is the folder on display, then the
            ' drop folder is on display, then the displayed folder lies inside the moved tree. In
            ' the last case its catalog entry is dropped and the display moves to the drop folder.
            ' The first two cases show the folder again, either normally or through the
            ' recycle-bin listing.
            If LowerCaseDragTargetPath <> String.Empty And LowerCaseDragTargetPath.Equals(cPublicVar.m_Tree1NodePath) = True Then
                csh1 = CType(Tv1.SelectedNode.Tag, cShItem)
                If cPublicVar.m_FlagRecycleBin = False Then
                    ThumbNailShow(cPublicVar.m_Tree1NodePath, csh1.PIDL, csh1.relPIDL, True)
                Else
                    RecycleBinFileSearch(csh1.PIDL, csh1.relPIDL)
                    RecycleBinShow(csh1.PIDL, csh1.relPIDL)
                End If
            ElseIf LowerCaseAfterPath <> String.Empty And LowerCaseAfterPath.Equals(cPublicVar.m_Tree1NodePath) = True Then
                csh1 = CType(dropNode.Tag, cShItem)
                If cPublicVar.m_FlagRecycleBin = False Then
                    ThumbNailShow(cPublicVar.m_Tree1NodePath, csh1.PIDL, csh1.relPIDL, True)
                Else
                    RecycleBinFileSearch(csh1.PIDL, csh1.relPIDL)
                    RecycleBinShow(csh1.PIDL, csh1.relPIDL)
                End If
            ElseIf cPublicVar.m_Tree1NodePath.IndexOf(LowerCaseBeforePath) = 0 Then
                strThumbSaveFolderPath = GetCatalogThumbFolderPath()
                strCataTable = GetThumbCatalogTableListFilePath(strThumbSaveFolderPath)
                If System.IO.File.Exists(strCataTable) = True Then
                    ' SaveItemPIDL is reused here as the catalog number for the displayed path;
                    ' only values above zero are looked up.
                    SaveItemPIDL = GetCatalogFileNum(strCataTable, cPublicVar.m_Tree1NodePath)
                    If SaveItemPIDL > 0 Then
                        strCataPath = GetCatalogFilePath(strThumbSaveFolderPath, SaveItemPIDL)
                        If System.IO.File.Exists(strCataPath) = True Then
                            ' The catalog file is deleted first, and then its entry is removed
                            ' from the table, so the table never lists a file that is still being
                            ' rewritten.
                            My.Computer.FileSystem.DeleteFile(strCataPath)
                            CatalogTableReWrite(strCataTable, False, vbNullChar, CType(SaveItemPIDL, String))
                        End If
                    End If
                End If
                csh1 = CType(dropNode.Tag, cShItem)
                ThumbSavePIDL = csh1.PIDL
                ' This is now the drop folder's path with a trailing separator, matching the
                ' node and PIDL shown below.
                cPublicVar.m_Tree1NodePath = LowerCaseAfterPath
                cPublicVar.m_Tree1LastVirtualPath = cDrawPicture.GetPIDLNames(ThumbSavePIDL)
                ' The virtual path is stored without a trailing tree separator.
                If cPublicVar.m_Tree1LastVirtualPath.Substring(cPublicVar.m_Tree1LastVirtualPath.Length - 1, 1) = cPublicVar.m_strTVPathSeparatorChar Then
                    cPublicVar.m_Tree1LastVirtualPath = cPublicVar.m_Tree1LastVirtualPath.Substring(0, cPublicVar.m_Tree1LastVirtualPath.Length - 1)
                End If
                ' A node that is not yet selected is selected. A node that is already selected has
                ' its thumbnails shown directly, because selecting it again would not change the
                ' selection.
                If dropNode.IsSelected = False Then
                    Tv1.SelectedNode = dropNode
                Else
                    ThumbNailShow(cPublicVar.m_Tree1NodePath, csh1.PIDL, csh1.relPIDL, True)
                End If
            End If
            ' Only when the drop node is expanded is the new child looked up by its Name (drop
            ' node name, tree separator, folder name) so that its picture count can be set from
            ' the new folder's path.
            If dropNode.IsExpanded = True AndAlso dropNode.Nodes IsNot Nothing Then
                For i = 0 To dropNode.Nodes.Count - 1
                    Dim nodeChild As TreeNode
                    nodeChild = dropNode.Nodes.Item(i)
                    strChildTargetDirPath = nodeChild.Name
                    If strChildTargetDirPath = dropNode.Name & cPublicVar.m_strTVPathSeparatorChar & DirName Then
                        SetPicFileNumInFolder(TargetDirPath, nodeChild)
                        Exit For
                    End If
                Next
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default

        Catch exError As Exception
            ' Any failure releases the tree redraw lock and the wait cursor before the message is
            ' shown.
            cDrawPicture.LockWindow(0)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.MessageBox.Show(exError.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub
    ''' <summary>
    ''' Copies the selected thumbnails' files, or files dragged from another application when
    ''' FlagFromOtherApp is set, into TargetDirPath. It then updates the drop node's picture count
    ''' and, if needed, the display.
    ''' </summary>
    Private Sub ThumbnailPicCopy(ByVal TargetDirPath As String, ByVal dropNode As TreeNode, ByVal FlagFromOtherApp As Boolean)
        Try
            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then TargetDirPath += cPublicVar.m_strPathSeparatorChar
            Dim meRetVal As DialogResult
            Dim strMesse, strFileName, strTgFilePath, strSrcFilePath, strFileFullPath As String
            Dim i As Integer
            Dim SelectedNum As Integer

            Dim FlagStatus As Boolean

            SelectedNum = cPublicVar.m_SelectedTotalNum

            If FlagFromOtherApp = False Then
                strMesse = "選択された写真を" & TargetDirPath & vbCrLf & "にコピーします。よろしいですか？"
            Else
                strMesse = "ドラッグされた写真を" & TargetDirPath & vbCrLf & "にコピーします。よろしいですか？"
            End If

            meRetVal = System.Windows.Forms.MessageBox.Show(strMesse, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            PicPanel.Refresh()

            If meRetVal = System.Windows.Forms.DialogResult.No Then
                ' On cancel, any tree node highlighted by the drag is given its normal background
                ' colour and the drag reference is cleared.
                If Not Me.m_nodeDrag Is Nothing Then Me.m_nodeDrag.BackColor = Me.Tv1.BackColor : Me.m_nodeDrag = Nothing
                Exit Sub
            End If

            System.Windows.Forms.Application.DoEvents()

            ' The selection count is read again after DoEvents, and the file names are resolved
            ' against the folder currently shown (mstrPath).
            SelectedNum = cPublicVar.m_SelectedTotalNum
            strSrcFilePath = cDrawPicture.mstrPath
            If SelectedNum >= MaxStep Then
                FlagStatus = True
            Else : FlagStatus = False
            End If
            If FlagStatus = True Then
                cPublicVar.empicStatusFrom = cPublicVar.picStatusFrom.MM_ThumbnailPicCopy
                frmPicStatus.Show(Me)
                frmPicStatus.Refresh()
                System.Windows.Forms.Application.DoEvents()
            End If
            emFileFolderOverWrite = EnumFileFolderOverWrite.MM_File


            ' Starting at MM_OverWrite makes the first name clash open the overwrite dialog.
            ' Resetting m_FlagBreak drops any stop request left over from an earlier run.
            cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_OverWrite
            cPublicVar.m_FlagBreak = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            For i = 1 To SelectedNum
                ' PicNumStorage is read from index 1 to SelectedNum, and its values are one lower
                ' than their positions in strMyFile. Entry 1 holding 4 therefore copies
                ' strMyFile(5).
                strFileName = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(i) + 1)
                strFileFullPath = strSrcFilePath & strFileName
                strTgFilePath = TargetDirPath & strFileName
                Try
                    ' Without the overwrite flag, CopyFile throws when the target exists. The
                    ' Catch uses that exception to find name clashes.
                    My.Computer.FileSystem.CopyFile(strFileFullPath, strTgFilePath)
                Catch e1 As Exception
                    If My.Computer.FileSystem.FileExists(strTgFilePath) = True Then
                        ' The dialog opens again after a single No or a single overwrite, so each
                        ' clash is asked about separately until an all-files answer is given.
                        If cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_No Or cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_OverWrite Then
                            emSrcFileFolderPath = strFileFullPath
                            emDestFileFolderPath = strTgFilePath
                            frmPicOverWrite.ShowDialog(Me)
                            System.Windows.Forms.Application.DoEvents()
                        End If
                        ' A No skips this file, and an all-No skips every later clash without
                        ' asking. Any other answer overwrites this file and later clashes.
                        If cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_No Or cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_AllNo Then
                            If FlagStatus = True Then
                                System.Windows.Forms.Application.DoEvents()
                                ' / is floating division in Visual Basic, so the fraction is
                                ' passed as is; file 3 of 12 reports 0.25.
                                cAlbum1.UpdateStatus(frmPicStatus.PicStatus, i / SelectedNum)
                            End If
                            Continue For
                        Else
                            Try
                                My.Computer.FileSystem.CopyFile(strFileFullPath, strTgFilePath, True)
                            Catch e2 As Exception
                                System.Windows.Forms.MessageBox.Show(e2.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Exit For
                            End Try
                        End If
                    Else
                        ' An error with no existing target is a real failure, so the message is
                        ' shown and the remaining files are not copied.
                        System.Windows.Forms.MessageBox.Show(e1.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit For
                    End If
                End Try
                ' m_FlagBreak is shared state, so code outside this loop can stop the copy after
                ' the current file.
                If cPublicVar.m_FlagBreak = True Then
                    Exit For
                End If
                If FlagStatus = True Then
                    System.Windows.Forms.Application.DoEvents()
                    cAlbum1.UpdateStatus(frmPicStatus.PicStatus, i / SelectedNum)
                End If
            Next
            SetPicFileNumInFolder(TargetDirPath, dropNode)
            If cAlbum1.IsFormShown("frmPicStatus") = True Then
                frmPicStatus.Close()
            End If
            ' For files dragged from another application, the thumbnails are shown again only when
            ' the target is the folder on display. The path comparison ignores case.
            If FlagFromOtherApp = True Then
                If Me.m_Csh1 IsNot Nothing Then
                    strSrcFilePath = cDrawPicture.GetPathFromPIDL(Me.m_Csh1.PIDL)
                    If strSrcFilePath <> String.Empty AndAlso Not strSrcFilePath.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strSrcFilePath += cPublicVar.m_strPathSeparatorChar
                    If TargetDirPath.ToLower = strSrcFilePath.ToLower Then
                        If cPublicVar.m_FlagRecycleBin = False Then
                            ThumbNailShow(cPublicVar.m_Tree1NodePath, Me.m_Csh1.PIDL, Me.m_Csh1.relPIDL, True)
                        Else
                            RecycleBinFileSearch(Me.m_Csh1.PIDL, Me.m_Csh1.relPIDL)
                            RecycleBinShow(Me.m_Csh1.PIDL, Me.m_Csh1.relPIDL)
                        End If
                    End If
                End If
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
            PicPanel.Refresh()
        Catch exError As Exception
            If cAlbum1.IsFormShown("frmPicStatus") = True Then
                frmPicStatus.Close()
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.MessageBox.Show(exError.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub
    ''' <summary>
    ''' Moves the selected thumbnails' files into TargetDirPath using the same clash handling as the
    ''' copy routine. It then updates the picture counts of both the drop folder and the current
    ''' folder, and the status strip.
    ''' </summary>
    Private Sub ThumbnailPicMove(ByVal TargetDirPath As String, ByVal dropNode As TreeNode)
        If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then TargetDirPath += cPublicVar.m_strPathSeparatorChar

        Dim meRetVal As DialogResult
        Dim strMesse, strFileName, strTgFilePath, strSrcFilePath, strFileFullPath As String
        Dim m, i As Integer
        Dim SelectedNum As Integer


        Dim FlagStatus As Boolean
        strMesse = "選択された写真を" & TargetDirPath & vbCrLf & "に移動します。よろしいですか？"
        meRetVal = System.Windows.Forms.MessageBox.Show(strMesse, "写真の移動", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If meRetVal = System.Windows.Forms.DialogResult.No Then Exit Sub

        System.Windows.Forms.Application.DoEvents()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        SelectedNum = cPublicVar.m_SelectedTotalNum
        strSrcFilePath = cDrawPicture.mstrPath
        If SelectedNum >= MaxStep Then
            FlagStatus = True
        Else : FlagStatus = False
        End If
        If FlagStatus = True Then
            cPublicVar.empicStatusFrom = cPublicVar.picStatusFrom.MM_ThumbnailPicMove
            frmPicStatus.Show(Me)
            frmPicStatus.Refresh()
            System.Windows.Forms.Application.DoEvents()
        End If
        emFileFolderOverWrite = EnumFileFolderOverWrite.MM_File

        ' As with copying, the first clash opens the overwrite dialog and earlier stop requests
        ' are cleared.
        cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_OverWrite
        cPublicVar.m_FlagBreak = False
        For i = 1 To SelectedNum
            ' m is the selection entry's index; its file name sits at m + 1 in strMyFile.
            m = cPublicVar.PicNumStorage(i)
            strFileName = cDrawPicture.strMyFile(m + 1)
            strFileFullPath = strSrcFilePath & strFileName
            strTgFilePath = TargetDirPath & strFileName
            Try
                ' Without the overwrite flag, MoveFile throws if the target exists, which sends
                ' the file into the clash handling below.
                My.Computer.FileSystem.MoveFile(strFileFullPath, strTgFilePath)
            Catch e1 As Exception
                If My.Computer.FileSystem.FileExists(strTgFilePath) = True Then
                    If cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_No Or cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_OverWrite Then
                        emSrcFileFolderPath = strFileFullPath
                        emDestFileFolderPath = strTgFilePath
                        frmPicOverWrite.ShowDialog(Me)
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    ' A No or all-No leaves the file where it is and carries on with the next one.
                    ' Any other answer overwrites the target.
                    If cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_No Or cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_AllNo Then
                        System.Windows.Forms.Application.DoEvents()
                        cAlbum1.UpdateStatus(frmPicStatus.PicStatus, i / SelectedNum)
                        Continue For
                    Else
                        Try
                            My.Computer.FileSystem.MoveFile(strFileFullPath, strTgFilePath, True)
                        Catch e2 As Exception
                            System.Windows.Forms.MessageBox.Show(e2.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit For
                        End Try
                    End If
                Else
                    System.Windows.Forms.MessageBox.Show(e1.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit For
                End If
            End Try
            If cPublicVar.m_FlagBreak = True Then
                Exit For
            End If
            If FlagStatus = True Then
                System.Windows.Forms.Application.DoEvents()
                cAlbum1.UpdateStatus(frmPicStatus.PicStatus, i / SelectedNum)
            End If
        Next
        Me.Cursor = System.Windows.Forms.Cursors.Default
        If cAlbum1.IsFormShown("frmPicStatus") = True Then
            frmPicStatus.Close()
        End If


        ' Both folders are recounted because a move changes the number of pictures in the source
        ' as well as the target.
        SetPicFileNumInFolder(TargetDirPath, dropNode)
        SetPicFileNumInFolder(cDrawPicture.mstrPath, Me.Tv1.SelectedNode)
        StatusStripRefresh(Me.StatusStrip1)

    End Sub
End Class
End Namespace
