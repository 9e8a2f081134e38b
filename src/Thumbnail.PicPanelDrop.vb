' Handles double-clicks and drag-and-drop on the thumbnail panel PicPanel and on the message label
' lblMessage1. A double-click on a folder entry either opens an album file in the second view or
' moves the first tree and the back/forward history into that folder. On a file entry it renames
' the file or shows ImageView. Drops are routed by shared drag flags to picture copy/move, folder
' copy/move or the show routines for files dropped from the shell. Folder copy and move both go
' through ThumbNail_TreeView1FolderCopyMoveToThumbNail, which checks the paths, asks for
' confirmation and refreshes both views.
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Does nothing while an album is being saved, opened or read, when no mouse-down on a
    ''' thumbnail was recorded, in the recycle-bin view, or while the album layout is drawing.
    ''' </summary>
    Private Sub PicPanel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicPanel.DoubleClick

        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If mFileOpenNew.m_FlagReadAlbumDataBusy Then Exit Sub

        If FlagThumbnailMouseDown = False Then Exit Sub
        If m_FlagRecycleBin Then Exit Sub

        If cAlbumLayout.m_FlagDraw Then Exit Sub

        Try

            Call ThumbNailFolderDeSelect()

            ' Cursor.Position is in screen coordinates, so it is converted to PicPanel client
            ' coordinates before the hit test. GetIndex returns -1 when no entry is hit.
            Dim Pclient As Point = PicPanel.PointToClient(Cursor.Position)

            Dim m_Index As Integer = GetIndex(Pclient.X, Pclient.Y)
            If m_Index = -1 Then Exit Sub

            ' The same displayed position indexes L in list mode and Q in every other mode, so the
            ' two branches below work the same way in each mode.
            Dim m_ArcIndex() As Integer

            If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                m_ArcIndex = Q
            Else
                m_ArcIndex = L
            End If

            ' Positions 0 to intFolderKen - 1 are folder entries and the rest are files. For
            ' example, with intFolderKen = 3, position 2 is a folder and position 3 is the first
            ' file.
            If m_Index <= intFolderKen - 1 Then 'フォルダーの時

                If m_ArcIndex(m_Index) > m_colPidlFQ.Count - 1 Then Exit Sub

                ' In an album-data folder, an entry whose extension matches the upper-cased album
                ' extension is opened in the second view. The method then always exits without
                ' touching the first tree. If the open succeeds, the second view's home and
                ' virtual paths are copied from the first view.
                If m_Csh1.FlagAlbumDataFolder Then
                    Dim AlbumExt As String = GetAlbumExt()
                    If GetKAKUTYOSI(ThumbFileName(m_Index)) = AlbumExt.ToUpper Then
                        If ShowAlbumData(m_Tree1NodePath & ThumbFileName(m_Index)) Then
                            m_Tree2HomeNodePath = m_Tree1NodePath
                            m_Tree2LastVirtualPath = m_Tree1LastVirtualPath
                            If FlagNewTab1 Then
                                btnRefresh2.PerformClick()
                            End If
                        End If
                        Exit Sub
                    End If
                End If

                ' Stays False until the tree node has been selected at the end of this branch, so
                ' any early exit leaves it False.
                FlagProcedureComleted = False

                Dim FolderName As String = GetShellFolderName(m_Index)
                If FolderName = String.Empty Then Exit Sub

                ' Builds the key of the child tree node. A name without ":" is appended as it is.
                ' A name with ":" but no doubled tree separator is replaced by its real path. A
                ' name with a doubled separator is appended unchanged. Each is prefixed with
                ' m_Tree1LastVirtualPath and the tree separator.
                Dim FirstPoint As Integer = FolderName.IndexOf(":")
                Dim k As Integer = FolderName.IndexOf(m_strTVPathSeparatorChar & m_strTVPathSeparatorChar)

                Dim FolderNameNodePath As String

                If FirstPoint = -1 Then 'ファイル名が渡ってきた時（アルバムファイルの絶対パス)

                    FolderNameNodePath = m_Tree1LastVirtualPath & m_strTVPathSeparatorChar & FolderName

                Else 'c:\みたいな名前が渡ってきた時
                    If k = -1 Then 'アルバムファイル以外（正式パス名）

                        FolderNameNodePath = m_Tree1LastVirtualPath & m_strTVPathSeparatorChar & GetShellFolderRealPath(m_ArcIndex(m_Index), True)

                    Else
                        FolderNameNodePath = m_Tree1LastVirtualPath & m_strTVPathSeparatorChar & FolderName

                    End If
                End If

                ' Removes one trailing path separator so that a key built from a drive root, such
                ' as "C:" followed by the separator, ends in "C:".
                If FolderNameNodePath <> String.Empty Then
                    If FolderNameNodePath.Substring(FolderNameNodePath.Length - 1, 1) = m_strPathSeparatorChar Then
                        FolderNameNodePath = FolderNameNodePath.Substring(0, FolderNameNodePath.Length - 1)
                    End If
                End If

                戻るButton1.Enabled = True
                進むButton1.Enabled = False

                ' Pushes onto the navigation history. The current index is stored at the current
                ' slot and the pointer advances. Every PIDL from the new slot upward is freed and
                ' both arrays are cut to the new length, which drops any forward history; this is
                ' why Forward is disabled above. For example, with the pointer at 2, the index
                ' goes into slot 2, the pointer becomes 3, slots 3 and up are freed, and slot 3
                ' receives the clone.
                ThumbNailFormerIndex(VirtualFolderPoint) = m_ArcIndex(m_Index)
                VirtualFolderPoint = VirtualFolderPoint + 1

                Dim i As Integer
                For i = VirtualFolderPoint To GetUbound(ThumbNailpidlFQ, 0)
                    Call FreePIDL(ThumbNailpidlFQ(i))
                Next i

                ReDim Preserve ThumbNailpidlFQ(VirtualFolderPoint)
                ReDim Preserve ThumbNailFormerIndex(VirtualFolderPoint)

                ThumbNailpidlFQ(VirtualFolderPoint) = cShItem.PIDLClone(m_colPidlFQ.Item(m_ArcIndex(m_Index)))


                ThumbNailFormerIndex(VirtualFolderPoint) = -1 '-1はクリアフラグのつもり

                ' Stays True only while the tree selection changes below and is reset to False
                ' right after.
                FlagDoUnDoFunction = True

                With Tv1

                    ' The node is expanded first so that its children exist. If the keyed child is
                    ' still missing, tree 1 is refreshed and the lookup is tried again. If it is
                    ' still not found, the current node stays selected and is scrolled into view.
                    .SelectedNode.Expand()

                    If .SelectedNode.Nodes(FolderNameNodePath) Is Nothing Then
                        btnRefresh1.PerformClick()
                    End If

                    If .SelectedNode.Nodes(FolderNameNodePath) IsNot Nothing Then
                        .SelectedNode = .SelectedNode.Nodes(FolderNameNodePath)
                    End If
                    .SelectedNode.EnsureVisible()

                    FlagProcedureComleted = True

                End With

                FlagDoUnDoFunction = False

            Else

                ' The rename dialog's result is read from m_ReturnDialog, not from the return
                ' value of ShowDialog. After a rename, an open ImageView is given the new name
                ' through PicNumStorage(1).
                If m_ThumbNailMode = EnumThumbNailMode.MM_ThumbNailMode AndAlso FlagLabelFileNameMouseOn Then 'サムネイルモードの場合

                    m_FlagMessagefrm = MessageFrom.mm_ThumbNailFileRename

                    frmRename.ShowDialog()
                    If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

                    Call ThumbnailFileNameChange()
                    StatusStripRefresh(StatusStrip1)

                    If IsFormShown("ImageView") Then
                        ImageView.RefreshFileName(PicNumStorage(1))
                    End If

                Else
                    ImageView.Show()

                End If

            End If

        Catch ex As Exception

            ' Any exception in the handler ends up here as a warning box and is not rethrown.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub

    ''' <summary>
    ''' Ignored while thumbnails are being dragged inside the panel, or when DragEnter rejected the
    ''' data. Every dropped path is passed on as a Copy, whatever its extension.
    ''' </summary>
    Private Sub lblMessage1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        If m_FlagThumbNailPicDragDrop Then Exit Sub
        If e.Effect = DragDropEffects.None Then Exit Sub

        Dim SrcFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        ' An upper bound of -1 means the drop carried no paths.
        If GetUbound(SrcFiles, 0) = -1 Then Exit Sub

        If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
            Call AppDragDropPictureShow(SrcFiles, DragDropEffects.Copy)
        Else
            Call AppDragdropListShow(SrcFiles, DragDropEffects.Copy)
        End If

    End Sub

    ''' <summary>
    ''' Accepts the drag as Copy if at least one path has a listed image extension. The loop leaves
    ''' i one past the last index only when no path matched. For example, "a.txt" and "b.png" stop
    ''' the loop at i = 1 with Copy, while "a.txt" alone ends with i = 1 &gt; 0 and sets None.
    ''' </summary>
    Private Sub lblMessage1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        If m_FlagThumbNailPicDragDrop Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim i As Integer
            Dim KakutyouSi As String

            Dim SrcFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            For i = 0 To GetUbound(SrcFiles, 0)
                KakutyouSi = GetKAKUTYOSI(SrcFiles(i))
                Select Case KakutyouSi
                    Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF"
                        e.Effect = DragDropEffects.Copy
                        Exit For
                End Select
            Next i
            If i > GetUbound(SrcFiles, 0) Then
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Only forces None during an internal thumbnail drag; otherwise the effect chosen in DragEnter
    ''' stays.
    ''' </summary>
    Private Sub lblMessage1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        If m_FlagThumbNailPicDragDrop Then e.Effect = DragDropEffects.None

    End Sub

    ''' <summary>
    ''' Rejects the drag when the selected tree folder is a path that IsWPD accepts, while an album
    ''' is being saved or opened, or while any internal drag flag is set.
    ''' </summary>
    Private Sub PicPanel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PicPanel.DragEnter

        If Tv1.SelectedNode IsNot Nothing Then
            If IsWPD(CType(Tv1.SelectedNode.Tag, cShItem).Path) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        End If

        If m_FlagAlbumSaveOrOpenBusy Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        If m_FlagThumbNailPicDragDrop Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        If FlagAlbumPicDragDrop Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        If FlagThumbNailFolderDragDrop Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        If FlagTV1ItemDragDrop Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim i As Integer
            Dim KakutyouSi As String

            Dim SrcFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

            ' Rejects files dragged from the folder already shown. Only the first file's directory
            ' is compared with mstrPath, with a trailing separator added and both sides
            ' lower-cased. A root path, for which GetDirectoryName returns Nothing, skips this
            ' check.
            If GetUbound(SrcFiles, 0) >= 0 Then
                Dim SrcFolder As String = Path.GetDirectoryName(SrcFiles(0))

                If Not String.IsNullOrEmpty(SrcFolder) Then
                    If SrcFolder.Substring(SrcFolder.Length - 1, 1) <> m_strPathSeparatorChar Then
                        SrcFolder &= m_strPathSeparatorChar
                    End If
                    If SrcFolder.ToLower = mstrPath.ToLower Then
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                End If
            End If

            ' Uses the same extension test as lblMessage1_DragEnter, including how i tells whether
            ' a match was found.
            For i = 0 To GetUbound(SrcFiles, 0)
                KakutyouSi = GetKAKUTYOSI(SrcFiles(i))
                Select Case KakutyouSi
                    Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF"
                        e.Effect = DragDropEffects.Copy
                        Exit For
                End Select
            Next i
            If i > GetUbound(SrcFiles, 0) Then
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Branches on the drag flags in a fixed order: thumbnail pictures, tree node, thumbnail
    ''' folder, and finally files from outside the application. Nothing happens during an album
    ''' picture drag or when the effect is None.
    ''' </summary>
    Private Sub PicPanel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PicPanel.DragDrop

        If FlagAlbumPicDragDrop Then Exit Sub
        If e.Effect = DragDropEffects.None Then Exit Sub

        If m_FlagThumbNailPicDragDrop Then 'サムネイル同士の移動

            ' e.X and e.Y are screen coordinates and are converted against the sender control
            ' before the hit test.
            Dim m_pic As PictureBoxInPutKey = CType(sender, PictureBoxInPutKey)
            Dim pnt As Point = New Point(e.X, e.Y)
            Dim Pclient As Point = m_pic.PointToClient(pnt)

            Dim m_Index As Integer = GetIndex(Pclient.X, Pclient.Y)
            If m_Index = -1 Then Exit Sub

            ' Acts only when pictures are dropped on a folder entry. SrcPath holds the real path
            ' of that folder and is passed to the copy or move routine as its first argument.
            If m_Index >= 0 And m_Index <= intFolderKen - 1 Then
                Dim SrcPath As String

                If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                    SrcPath = GetShellFolderRealPath(Q(m_Index), False)
                Else
                    SrcPath = GetShellFolderRealPath(L(m_Index), False)
                End If
                If SrcPath = String.Empty Then Exit Sub

                Dim m_SelectedNode As TreeNode = Tv1.SelectedNode
                Dim m_dirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(SrcPath)

                Dim tvNode As TreeNode = Nothing
                Dim DirName As String

                DirName = m_dirInfo.Name

                ' Searches the children of the selected tree node for one whose Text equals the
                ' folder's last name part. tvNode stays Nothing if the node is collapsed or no
                ' child matches.
                If m_SelectedNode IsNot Nothing Then
                    If m_SelectedNode.IsExpanded Then

                        Dim ChildTvNode As TreeNode = Tv1.SelectedNode.FirstNode

                        If DirName = ChildTvNode.Text Then
                            tvNode = ChildTvNode
                        Else
                            Do
                                ChildTvNode = ChildTvNode.NextNode
                                If ChildTvNode IsNot Nothing Then
                                    If DirName = ChildTvNode.Text Then
                                        tvNode = ChildTvNode
                                        Exit Do
                                    End If
                                End If
                            Loop While ChildTvNode IsNot Nothing
                        End If

                    End If
                End If

                ' Copy is tested first, so an effect that contains both Copy and Move is handled
                ' as a copy.
                If (e.Effect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                    Call ThumbnailPicCopy(SrcPath, tvNode, False)
                ElseIf (e.Effect And DragDropEffects.Move) = DragDropEffects.Move Then
                    Call ThumbnailPicMove(SrcPath, tvNode)
                End If

            End If

        ElseIf FlagTV1ItemDragDrop Then 'TreeViewのアイテムからのコピー

            Dim m_pic As PictureBoxInPutKey = CType(sender, PictureBoxInPutKey)
            Dim pnt As Point = New Point(e.X, e.Y)
            Dim Pclient As Point = m_pic.PointToClient(pnt)

            ' Unlike the other branches, a miss (-1) does not exit here. It falls to the Else
            ' branch, so a drop on a file or on empty space targets the folder shown, mstrPath.
            Dim m_Index As Integer = GetIndex(Pclient.X, Pclient.Y)

            Dim DestPath As String

            If m_Index >= 0 And m_Index <= intFolderKen - 1 Then

                If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                    DestPath = GetShellFolderRealPath(Q(m_Index), True)
                Else
                    DestPath = GetShellFolderRealPath(L(m_Index), True)
                End If

            Else
                DestPath = mstrPath

            End If

            If DestPath = String.Empty Then Exit Sub

            If m_nodeDrag Is Nothing Then Exit Sub

            ' The source comes from the dragged tree node's PIDL and gets a trailing separator.
            ' Drive roots, which end in ":" and the separator, are refused. Both folders must
            ' exist before the copy or move.
            Dim SrcPath As String = GetPathFromPIDL(CType(m_nodeDrag.Tag, cShItem).PIDL)
            If SrcPath <> String.Empty Then
                If SrcPath.Substring(SrcPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                    SrcPath &= m_strPathSeparatorChar
                End If

                If SrcPath.EndsWith(":" & m_strPathSeparatorChar) Then Exit Sub

                If Not DirectoryExists(SrcPath) Then Exit Sub
                If Not DirectoryExists(DestPath) Then Exit Sub

                Call ThumbNail_TreeView1FolderCopyMoveToThumbNail(DestPath, SrcPath, e.Effect)
            End If

        ElseIf FlagThumbNailFolderDragDrop Then

            Dim m_pic As PictureBoxInPutKey = CType(sender, PictureBoxInPutKey)
            Dim pnt As Point = New Point(e.X, e.Y)
            Dim Pclient As Point = m_pic.PointToClient(pnt)

            Dim m_Index As Integer = GetIndex(Pclient.X, Pclient.Y)
            If m_Index = -1 Then Exit Sub

            If m_Index >= 0 And m_Index <= intFolderKen - 1 Then

                Dim DestPath As String

                If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                    DestPath = GetShellFolderRealPath(Q(m_Index), False)
                Else
                    DestPath = GetShellFolderRealPath(L(m_Index), False)
                End If
                If DestPath = String.Empty Then Exit Sub

                ' The source folder is the entry at ThumbNailArcIndex, mapped through the same
                ' mode-dependent array as the destination.
                Dim SrcPath As String
                If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                    SrcPath = GetShellFolderRealPath(Q(ThumbNailArcIndex), True)
                Else
                    SrcPath = GetShellFolderRealPath(L(ThumbNailArcIndex), True)
                End If

                If Not DirectoryExists(SrcPath) Then Exit Sub
                If Not DirectoryExists(DestPath) Then Exit Sub

                Call ThumbNail_TreeView1FolderCopyMoveToThumbNail(DestPath, SrcPath, e.Effect)

            End If

        Else

            Dim SrcFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            If GetUbound(SrcFiles, 0) = -1 Then Exit Sub

            Dim SrcDirPaths() As String = Nothing
            Dim SrcFilePaths() As String = Nothing

            ' CheckAppFileKind fills SrcDirPaths and SrcFilePaths from the dropped paths. Only
            ' SrcDirPaths is shown here, and the drop is ignored if it is empty.
            CheckAppFileKind(SrcFiles, SrcDirPaths, SrcFilePaths)
            If GetUbound(SrcDirPaths, 0) = -1 Then Exit Sub

            If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                Call AppDragDropPictureShow(SrcDirPaths, DragDropEffects.Copy)
            Else
                Call AppDragdropListShow(SrcDirPaths, DragDropEffects.Copy)
            End If

            Call ResetThumbAdded()

        End If

    End Sub

    ''' <summary>
    ''' Both paths get a trailing separator so that the equality and prefix tests below compare like
    ''' with like. The copy stops silently when source and target are the same folder, or when the
    ''' target is already the source's parent.
    ''' </summary>
    Private Sub ThumbNail_TreeView1FolderCopyMoveToThumbNail(ByVal TargetDirPath As String, ByVal SrcFolderPath As String, ByVal Effect As DragDropEffects)

        If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            TargetDirPath &= m_strPathSeparatorChar
        End If
        If SrcFolderPath.Substring(SrcFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            SrcFolderPath &= m_strPathSeparatorChar
        End If

        If TargetDirPath = SrcFolderPath Then Exit Sub

        If Not DirectoryExists(TargetDirPath) Then
            MessageBox.Show("移動先のフォルダは存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If


        Dim TargetFolderPath As String

        Dim dirInfo As DirectoryInfo = New DirectoryInfo(SrcFolderPath)
        If dirInfo Is Nothing Then Exit Sub

        Dim FolderName As String = dirInfo.Name

        Dim ParentPath As String = GetParentFolderPath(SrcFolderPath)

        If ParentPath.Substring(ParentPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            ParentPath &= m_strPathSeparatorChar
        End If
        If ParentPath = TargetDirPath Then Exit Sub

        Dim TargetPath As String = TargetDirPath
        Dim msg As String

        ' Walks back through the target path and compares each prefix that ends in a separator
        ' with the source, to refuse copying a folder into its own subfolder. For example, with \
        ' as separator, source C:\A\ and target C:\A\B\, the prefixes are C:\A\B\, C:\A\ and C:\,
        ' and C:\A\ matches.
        Dim I As Integer = TargetPath.Length - 1

        Dim kakunin As String

        If Effect = DragDropEffects.Move Then
            kakunin = "移動"
        Else
            kakunin = "コピー"
        End If

        While I >= 0
            If TargetPath.Substring(I, 1) = m_strPathSeparatorChar Then
                TargetPath = TargetPath.Substring(0, I + 1)
                If TargetPath = SrcFolderPath Then
                    msg = FolderName & "を" & kakunin & "できません。受け側のフォルダは、送り側のフォルダのサブフォルダです。"
                    MessageBox.Show(msg, "フォルダの移動", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            I = I - 1
        End While

        ' A No answer cancels. An effect equal to neither Move nor Copy goes on without asking and
        ' is copied below.
        If Effect = DragDropEffects.Move Then

            msg = "選択されたフォルダ" & Chr(34) & FolderName & Chr(34) & "を" & TargetDirPath & vbCrLf & "に移動します。よろしいですか？"
            Dim ret As Windows.Forms.DialogResult
            ret = MessageBox.Show(msg, "フォルダの移動", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If ret = Windows.Forms.DialogResult.No Then Exit Sub
        ElseIf Effect = DragDropEffects.Copy Then
            msg = "選択されたフォルダ" & Chr(34) & FolderName & Chr(34) & "を" & TargetDirPath & vbCrLf & "にコピーします。よろしいですか？"
            Dim ret As Windows.Forms.DialogResult
            ret = MessageBox.Show(msg, "フォルダのコピー", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If ret = Windows.Forms.DialogResult.No Then Exit Sub
        End If

        Application.DoEvents()

        ' The trailing separator is removed so that TargetFolderPath is joined with exactly one
        ' separator.
        If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) = m_strPathSeparatorChar Then
            TargetDirPath = TargetDirPath.Substring(0, TargetDirPath.Length - 1)
        End If

        If Not IsDriveReady(TargetDirPath & m_strPathSeparatorChar) Then Exit Sub

        ' These shared values describe the folder pair that conflicts; they are set before
        ' frmPicOverWrite is shown.
        emFileFolderOverWrite = EnumFileFolderOverWrite.MM_Folder
        TargetFolderPath = TargetDirPath & m_strPathSeparatorChar & FolderName

        If DirectoryExists(TargetFolderPath) Then

            emSrcFileFolderPath = SrcFolderPath
            emDestFileFolderPath = TargetFolderPath

            ' The dialog is shown only when the stored answer is No or OverWrite. Any other stored
            ' answer is reused without asking. A No or AllNo answer skips the transfer but still
            ' refreshes the views.
            If m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_No Or _
                m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OverWrite Then
                frmPicOverWrite.ShowDialog(Me)
                Application.DoEvents()
            End If
            If m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_No Or _
                m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_AllNo Then
                GoTo Cmd_Copy_ClickExit1
            End If

            Try

                If Effect = DragDropEffects.Move Then
                    My.Computer.FileSystem.MoveDirectory(SrcFolderPath, TargetFolderPath, FileIO.UIOption.AllDialogs)
                Else
                    My.Computer.FileSystem.CopyDirectory(SrcFolderPath, TargetFolderPath, FileIO.UIOption.AllDialogs)
                End If

            Catch ex As Exception

                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.DoEvents()

                GoTo Cmd_Copy_ClickExit1
            End Try

        Else
            ' With ThrowException, cancelling the shell progress dialog raises an exception. It is
            ' reported in the Catch like any other failure.
            Try
                If Effect = DragDropEffects.Move Then
                    My.Computer.FileSystem.MoveDirectory(SrcFolderPath, TargetFolderPath, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
                Else
                    My.Computer.FileSystem.CopyDirectory(SrcFolderPath, TargetFolderPath, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
                End If
            Catch ex As Exception

                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.DoEvents()
                GoTo Cmd_Copy_ClickExit1

            End Try

        End If

        Application.DoEvents()
' Reached after a success, a failure or a declined overwrite, so both views are refreshed in each
' of these cases. The shown folder is refreshed through btnRefresh1 only when it is the target;
' otherwise DoRefresh1 is called.
Cmd_Copy_ClickExit1:

        ' The target folder, with its trailing separator added back, is compared with the folder
        ' shown.
        If (TargetDirPath & m_strPathSeparatorChar).ToLower <> mstrPath.ToLower Then
            Call DoRefresh1(False, False)
        Else
            btnRefresh1.PerformClick()
        End If
        btnRefresh2.PerformClick()
    End Sub

End Class
End Namespace
