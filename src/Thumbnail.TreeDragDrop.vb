' Handles dragging onto the folder tree Tv1. DragOver runs on each mouse move and picks the drop
' effect from the global drag-source flags, the folder under the pointer and the Ctrl key; it also
' highlights that node and scrolls or expands the tree after a hover delay. DragDrop clears that
' highlight, resolves the drop node's file-system path and calls a copy or move routine chosen by
' the same flags and by the effect DragOver left in the event. ThumbnailFolderCopyMove copies or
' moves a folder dragged from the thumbnail pane, then refreshes Tv1, the thumbnail or list view
' and, when the second tab is open, Tv2. The source flags are tested in a fixed order, so the
' first one set wins, and both handlers share the highlight fields m_nodeHighlight and
' m_OldnodeHighlight.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form
#Region " Windows フォーム デザイナで生成されたコード "
#End Region 

	'ドラッグ中のノードを保持する変数
    'マウスカーソル下にあるノードを保持する変数
    '1つ前の現在のノードを保持する変数

    Private Sub Tv1_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Tv1.DragOver
        ' Set when the node under the pointer is on a CD-ROM drive; it then forces the effect to
        ' None for thumbnail, folder and tree drags, while drops from other applications skip that
        ' check and still get Copy.
        Dim FlagCDROM As Boolean = False
        Dim selectedTVDItem As cShItem

        Dim strClickedNodeDrive As String = String.Empty
        Dim strTargetFolder As String = String.Empty

		' While an album is being saved or opened, no drop is offered at all.
		If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then
			e.Effect = System.Windows.Forms.DragDropEffects.None
			Exit Sub
		End If

        '一度もドラッグオーバーされてなければ
		Static av As Date = DateTime.Now
		
		' Effect starts at None, so any early exit or swallowed exception below leaves the drop
		' refused. The static av keeps its value between calls and records when the hover target
		' last changed or last caused a scroll or expand.
		e.Effect = System.Windows.Forms.DragDropEffects.None '初期値
		
		Try 
			'ドラッグされているのがアルバム表示の画像なら戻る
			If FlagAlbumPicDragDrop = True Then
				e.Effect = System.Windows.Forms.DragDropEffects.None
				Exit Sub
			End If
			' When no known source flag is set, the drag did not start from the thumbnails, the
			' tree or another application, so it is refused.
			If cPublicVar.m_FlagThumbNailPicDragDrop = False And FlagThumbNailFolderDragDrop = False And FlagTV1ItemDragDrop = False And cPublicVar.m_FlagOtherAppDragDrop = False Then
				e.Effect = System.Windows.Forms.DragDropEffects.None
				Exit Sub
			End If
			
			If FlagTV1ItemDragDrop Then
                ' For a tree-to-tree drag, strTargetFolder holds the dragged node's own folder,
                ' normalized to end with the separator, and is later passed to
                ' SpecialFolderDragDropEffects to pick the default effect.
                strTargetFolder = cDrawPicture.GetPathFromPIDL(CType(m_nodeDrag.Tag, cShItem).PIDL)
				If strTargetFolder = String.Empty Then
					e.Effect = DragDropEffects.None
					Exit Sub
				Else
					If Not strTargetFolder.Substring(strTargetFolder.Length - 1) = cPublicVar.m_strPathSeparatorChar Then '末尾が\でない
						strTargetFolder = strTargetFolder & cPublicVar.m_strPathSeparatorChar
					End If
				End If
				' A dragged path ending in a colon plus the separator is a drive root, e.g. "E:\";
				' dragging a whole drive is not allowed, and Effect stays None from the initial
				' assignment.
				If strTargetFolder.EndsWith(":" & cPublicVar.m_strPathSeparatorChar) = True Then  'CD,DVDドライブ
					Exit Sub
				End If

			ElseIf FlagThumbNailFolderDragDrop Then
				If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                    ' The thumbnail pane keeps its items in Q for icon modes and in L for list
                    ' mode; ThumbNailArcIndex selects the folder being dragged.
                    strTargetFolder = GetShellFolderRealPath(Q(ThumbNailArcIndex), True)
                Else
                    strTargetFolder = GetShellFolderRealPath(L(ThumbNailArcIndex), True)
                End If

                If strTargetFolder = String.Empty Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                Else
                    If Not strTargetFolder.Substring(strTargetFolder.Length - 1) = cPublicVar.m_strPathSeparatorChar Then '末尾が\でない
                        strTargetFolder = strTargetFolder & cPublicVar.m_strPathSeparatorChar
                    End If
                End If
                If strTargetFolder.EndsWith(":" & cPublicVar.m_strPathSeparatorChar) = True Then  'CD,DVDドライブ
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
			End If
			'ドロップ先のノードを取得する
            Dim NewDropItem As TreeNode
            ' e.X and e.Y are screen coordinates, so they are converted to Tv1 client coordinates
            ' before the hit test.
            NewDropItem = Tv1.GetNodeAt(Tv1.PointToClient(New System.Drawing.Point(e.X, e.Y)))
            If NewDropItem Is Nothing Then
				e.Effect = DragDropEffects.None
				Exit Sub
			End If
            ' For files from another application, strClickedNodeDrive becomes the folder of the
            ' first dropped file with a trailing separator, e.g. "C:\Pics\a.jpg" gives "C:\Pics\".
            ' For other sources it stays empty and never matches the comparison below.
            If cPublicVar.m_FlagOtherAppDragDrop = True Then
                Dim S() As String
                S = e.Data.GetData(DataFormats.FileDrop, False)
                ' 最初のファイルからフォルダ抽出
                strClickedNodeDrive = Path.GetDirectoryName(S(0))
                If strClickedNodeDrive.Substring(strClickedNodeDrive.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    strClickedNodeDrive = strClickedNodeDrive & cPublicVar.m_strPathSeparatorChar
                End If
            End If

			'クリックされた場所のノードのパスを取得
            selectedTVDItem = CType(NewDropItem.Tag, cShItem)
            Dim clickedPIDL As IntPtr
            ' A node without a cShItem tag leaves clickedPIDL at IntPtr.Zero; the empty-path check
            ' below covers the case where no path comes back.
            If selectedTVDItem IsNot Nothing Then clickedPIDL = selectedTVDItem.PIDL

            Dim ClickedNodeDrive As String
            ClickedNodeDrive = cDrawPicture.GetPathFromPIDL(clickedPIDL)

            ' The drop is refused, in this order, when the target has no file-system path, when
            ' external files are dropped back on their own folder (compared case-insensitively
            ' with a separator appended), or when either folder is an album temp data folder.
            If ClickedNodeDrive = String.Empty Then
                e.Effect = DragDropEffects.None
            ElseIf strClickedNodeDrive.ToLower = (ClickedNodeDrive & cPublicVar.m_strPathSeparatorChar).ToLower Then
                e.Effect = DragDropEffects.None
            ElseIf cAlbumMultiShow.IsAlbumTempDataFolder(strClickedNodeDrive) = True Then
				e.Effect = DragDropEffects.None
            ElseIf cAlbumMultiShow.IsAlbumTempDataFolder(ClickedNodeDrive) = True Then
                e.Effect = DragDropEffects.None
            Else
                ' Dropping thumbnails back on the folder currently shown (m_Tree1NodePath) is
                ' refused, but the jump to Flag0 still runs the hover handling, so the node is
                ' still highlighted and can auto-expand.
                If (ClickedNodeDrive & cPublicVar.m_strPathSeparatorChar).ToLower = cPublicVar.m_Tree1NodePath.ToLower Then
                    If FlagThumbNailFolderDragDrop Or cPublicVar.m_FlagThumbNailPicDragDrop Then
                        e.Effect = DragDropEffects.None
                        GoTo Flag0
                    End If
                Else
                    'CDROM --> hard disk copy is OK but move is NG
                    If cAlbum1.GetDriveType(ClickedNodeDrive) = IO.DriveType.CDRom Then
                        FlagCDROM = True
                    End If
                End If

                If cAlbum1.DirectoryExists(ClickedNodeDrive) = True Then
                    If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
                        If m_FlagReadOnly = False Then
                            ' Bit 8 of KeyState is the Ctrl key. With Ctrl held the pictures are
                            ' copied, otherwise they are moved. A read-only album always gives
                            ' Copy, so its files are not removed.
                            If (e.KeyState And 8) = 8 Then
                                e.Effect = DragDropEffects.Copy
                            Else
                                e.Effect = DragDropEffects.Move
                            End If
                        Else
                            '読み取り専用のアルバムから、フォルダ間にコピー
                            e.Effect = DragDropEffects.Copy
                        End If
                        If FlagCDROM = True Then
                            e.Effect = DragDropEffects.None
                        End If
                    ElseIf cPublicVar.m_FlagOtherAppDragDrop = True Then
                        e.Effect = DragDropEffects.Copy
                    Else
                        If m_FlagReadOnly = False Then
                            If (e.KeyState And 8) = 8 Then
                                e.Effect = DragDropEffects.Copy
                            Else
                                ' Without Ctrl, folder and tree drags take whatever effect
                                ' SpecialFolderDragDropEffects returns for the dragged source
                                ' path.
                                e.Effect = mSpecialFolder.SpecialFolderDragDropEffects(strTargetFolder)
                            End If
                        Else
                            '読み取り専用のアルバムから、フォルダ間にコピー
                            e.Effect = DragDropEffects.Copy
                        End If
                        If FlagCDROM = True Then
                            e.Effect = DragDropEffects.None
                        End If
                    End If
                Else
                    e.Effect = DragDropEffects.None
                End If
            End If

Flag0:
			' A change of hovered node restarts the hover timer. After the pointer rests 1700 ms
			' on one node, the node expands. Between 300 and 1700 ms, the neighbouring nodes are
			' scrolled into view. Each action resets av, so scrolling repeats about every 300 ms
			' while a neighbour stays out of view.
			If Not NewDropItem Is m_nodeHighlight Then av = Date.Now
			' TotalMilliseconds is a Double; with Option Strict Off it is converted implicitly to
			' Integer, which rounds it to a whole number.
			Dim iTime As Integer = Date.Now.Subtract(av).TotalMilliseconds
			If iTime >= 1700 Then
                ' A node with a path expands only when IsDriveReady confirms its drive; a node
                ' whose path came back empty expands without that check.
                If ClickedNodeDrive <> String.Empty Then
                    If cAlbum1.IsDriveReady(ClickedNodeDrive) Then
                        If Not NewDropItem.IsExpanded Then
                            NewDropItem.Expand()
                            av = Date.Now
                        End If
                    End If
                Else
                    If Not NewDropItem.IsExpanded Then
                        NewDropItem.Expand()
                        av = Date.Now
                    End If
                End If
            ElseIf iTime >= 300 Then
                If NewDropItem.PrevVisibleNode IsNot Nothing AndAlso Not NewDropItem.PrevVisibleNode.IsVisible Then
                    NewDropItem.PrevVisibleNode.EnsureVisible()
                    av = Date.Now
                End If
                If NewDropItem.NextVisibleNode IsNot Nothing AndAlso Not NewDropItem.NextVisibleNode.IsVisible Then
                    NewDropItem.NextVisibleNode.EnsureVisible()
                    av = Date.Now
                End If
            End If

            ' The highlight moves to the new node. The old node gets Tv1's default colours back,
            ' the new node gets a gray background with white text, and the previous node is
            ' remembered in m_OldnodeHighlight.
            If Not NewDropItem Is m_nodeHighlight Then
                'Repaint the previously highlighted node:
                If Not m_nodeHighlight Is Nothing Then
                    m_nodeHighlight.BackColor = Tv1.BackColor
                    m_nodeHighlight.ForeColor = Tv1.ForeColor
                End If
                'Highlight the node under the mouse cursor:
                NewDropItem.BackColor = cAlbum2.ToColor(cPublicVar.RGBGrayColor)
                NewDropItem.ForeColor = Color.White

                m_OldnodeHighlight = m_nodeHighlight
                m_nodeHighlight = NewDropItem
                av = Date.Now
            End If

            ' For tree-to-tree drags, walking from the hovered node up through its parents refuses
            ' a drop onto the dragged node itself or onto any of its descendants. For example,
            ' dragging "Photos" onto "Photos\2020" finds m_nodeDrag as the parent and sets None.
            ' This runs after the highlight step, so the node is still marked.
            If FlagTV1ItemDragDrop Then
                Do Until NewDropItem Is Nothing
                    If NewDropItem Is m_nodeDrag Then
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                    NewDropItem = NewDropItem.Parent
                Loop
            End If
        Catch
		End Try
		
	End Sub

    ''' <summary>
    ''' Undoes the drag highlight. A highlighted node that is also the selected node is repainted in
    ''' the selection colours instead of the plain tree colours. Clearing the fields lets the next
    ''' DragOver start with no highlighted node.
    ''' </summary>
    Private Sub ResetNodeHighlight()
        If Not m_nodeHighlight Is Nothing Then
            If m_nodeHighlight.IsSelected = True Then
                m_nodeHighlight.BackColor = cAlbum2.ToColor(cPublicVar.RGBGrayColor)
                m_nodeHighlight.ForeColor = Color.White
            Else
                m_nodeHighlight.BackColor = Tv1.BackColor
                m_nodeHighlight.ForeColor = Tv1.ForeColor
            End If
        End If
        Me.clickedNode = Nothing
        m_OldnodeHighlight = Nothing
        m_nodeHighlight = Nothing


        Tv1.Refresh()
    End Sub

    Private Sub Tv1_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Tv1.DragDrop
        ' The highlight is reset before any early exit, so a cancelled or refused drop leaves no
        ' highlighted node behind.
        ResetNodeHighlight()
        Dim mstr1() As String

        Dim files() As String = Nothing
        Dim dirs() As String = Nothing
        Dim msg, capt As String
        Dim ret As System.Windows.Forms.DialogResult

        ' Album picture drags are ignored, and so is any drop that the final DragOver marked as
        ' None, because e.Effect here is the effect that DragOver last chose.
        If FlagAlbumPicDragDrop = True Then
            Exit Sub
        End If

		'「D-Drop」やテキスト等以外がドロップされた時は無視する
        If e.Effect = DragDropEffects.None Then Exit Sub

		'ドロップ先のノードを取得する
        Dim newDropItem As TreeNode
		newDropItem = Tv1.GetNodeAt(Tv1.PointToClient(New System.Drawing.Point(e.X, e.Y)))
        If newDropItem Is Nothing Then Exit Sub
        'クリックされた場所のノードのパスを取得
        Dim selectedTVDItem As cShItem = CType(newDropItem.Tag, cShItem)
        Dim selectedPIDL As IntPtr
        If selectedTVDItem IsNot Nothing Then selectedPIDL = selectedTVDItem.PIDL
        ' This path comes without a trailing separator, which is why the comparisons below append
        ' one.
        Dim strTargetFolder As String = cDrawPicture.GetPathFromPIDL(selectedPIDL)
        If strTargetFolder = String.Empty Then Exit Sub

		'===============================================================================
        If FlagThumbNailFolderDragDrop Then
            ' Folder drags pass the effect through unchanged, so DragOver alone decides between
            ' Move and Copy.
            ThumbnailFolderCopyMove(strTargetFolder, newDropItem, e.Effect)
        Else
            If cPublicVar.m_FlagThumbNailPicDragDrop Then
                'ドラッグキー状態を取得する
                If (e.Effect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                    ThumbnailPicCopy(strTargetFolder, newDropItem, False)
                ElseIf (e.Effect And DragDropEffects.Move) = DragDropEffects.Move Then
                    ThumbnailPicMove(strTargetFolder, newDropItem)
                End If

            ElseIf cPublicVar.m_FlagOtherAppDragDrop Then
                mstr1 = e.Data.GetData(DataFormats.FileDrop, False)
                ' CheckAppFileKind fills files and dirs from the dropped paths. The drop is
                ' abandoned when GetUbound reports -1 for files, so a drop that holds no files
                ' does nothing here.
                cAlbum1.CheckAppFileKind(mstr1, files, dirs)
                If cDrawPicture.GetUbound(files, 0) = -1 Then Exit Sub
                ' If the target is the album folder currently open (mstrPath, compared with a
                ' separator appended), the user is asked to confirm and the files go to
                ' AppDragDropPictureShow instead of the normal copy. Answering No also clears any
                ' leftover m_nodeDrag colour.
                If (strTargetFolder & cPublicVar.m_strPathSeparatorChar).ToLower = cDrawPicture.mstrPath.ToLower Then
                    ' 同じアルバムフォルダにコピーされそうになっているならメッセージを出す
                    msg = "ドラッグされた写真を" & strTargetFolder & ControlChars.CrLf & "にコピーします。よろしいですか？"
                    capt = "フリー版フォトマスターII Pro"
                    ret = MessageBox.Show(msg, capt, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    If ret = System.Windows.Forms.DialogResult.No Then
                        If Not m_nodeDrag Is Nothing Then
                            m_nodeDrag.BackColor = Tv1.BackColor
                            m_nodeDrag = Nothing
                        End If
                        Exit Sub
                    Else
                        ' DoEvents lets the form repaint after the message box closes, before the
                        ' files are processed.
                        Application.DoEvents()
                        AppDragDropPictureShow(files, DragDropEffects.Copy)
                        Exit Sub
                    End If
                Else
                    ' The external file list is handed to ReplaceWithOtherAppPicFile, then
                    ' ThumbnailPicCopy runs with True. RestoreThumbNailPicFile is called
                    ' afterwards on both the success path and the failure path, and a failure also
                    ' clears the external-drag flag.
                    If cAlbum1.ReplaceWithOtherAppPicFile(files) = False Then
                        cAlbum1.RestoreThumbNailPicFile()
                        cPublicVar.m_FlagOtherAppDragDrop = False
                        Exit Sub
                    End If
                    ThumbnailPicCopy(strTargetFolder, newDropItem, True)
                    cAlbum1.RestoreThumbNailPicFile()
                End If
				
				'===============================================================================
			ElseIf FlagTV1ItemDragDrop Then
                '===============================================================================
                If m_nodeDrag Is Nothing Then
                Else
                    'ツリーどうしのドラッグ＆ドロップ
                    TreeViewFolderCopyMove(strTargetFolder, newDropItem, e.Effect)
                End If
            End If
		End If
		'===============================================================================
		
	End Sub
	''' <summary>
	''' Copies or moves the folder selected in the thumbnail pane into TargetDirPath. It first
	''' rejects drops that would change nothing or would put the folder inside itself, and asks the
	''' user to confirm. It then runs the operation through My.Computer.FileSystem and refreshes
	''' Tv1, the thumbnail view and Tv2, swallowing every error.
	''' </summary>
	Private Sub ThumbnailFolderCopyMove(ByVal TargetDirPath As String, ByVal dropNode As TreeNode, ByVal Effect As DragDropEffects)
		Dim LastIndex As Integer ' Path names length
        Dim DirectoryName As String
		Dim ParentFolderPath As String
		Dim strSourceParentPath As String
		Dim s As String
		Dim FlagTVUpdated As Boolean = False

        Dim clickNode As TreeNode
        Dim strClickNodeFileFullPath As String
        Dim i As Integer
        Dim strMessage As String
        Dim strProcessType As String
        Dim strTreeViewPath As String
        Dim ret As System.Windows.Forms.DialogResult
		Try 
			' TargetDirPath is normalized to end with the separator so it can be compared with the
			' source path and with the source's parent.
			If Not TargetDirPath.Substring(TargetDirPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then '末尾にフォルダ区切り記号がないとき
				TargetDirPath = TargetDirPath & cPublicVar.m_strPathSeparatorChar
			End If

            If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                s = GetShellFolderRealPath(Q(ThumbNailArcIndex), True)
            Else
                s = GetShellFolderRealPath(L(ThumbNailArcIndex), True)
            End If
            strClickNodeFileFullPath = TargetDirPath

            ' Dropping the folder onto itself does nothing; this is an exact string comparison.
            If TargetDirPath = s Then Exit Sub

            If cAlbum1.DirectoryExists(TargetDirPath) = False Then
                MessageBox.Show("移動先のフォルダは存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' DirectoryInfo.Name gives the last path segment, e.g. "D:\Photos\Trip\" yields
            ' "Trip". That name is used in the messages and as the new folder name at the
            ' destination.
            Dim oDict As DirectoryInfo = New DirectoryInfo(s)

            If oDict Is Nothing Then Exit Sub
            DirectoryName = oDict.Name
            oDict = Nothing
            ' A folder dropped on its own parent is already there, so nothing happens.
            ParentFolderPath = cDrawPicture.GetParentFolderPath(s)
            If Not ParentFolderPath.Substring(ParentFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then '末尾にフォルダ区切り記号がないとき
                ParentFolderPath = ParentFolderPath & cPublicVar.m_strPathSeparatorChar
            End If
            If ParentFolderPath = TargetDirPath Then
                Exit Sub '移動先が同じならば何もしない
            End If

            ''===============================================================================
            ''移動先フォルダが移動されるフォルダの下位フォルダなら処理を終える
            ''===============================================================================
            ParentFolderPath = TargetDirPath
            ' Walks TargetDirPath from its end and, at each separator, compares the prefix up to
            ' and including that separator with the source path. A match means the target is the
            ' source or lies inside it. For example, source "C:\A\" and target "C:\A\B\" give the
            ' prefixes "C:\A\B\" and then "C:\A\", which matches and shows the error.
            LastIndex = ParentFolderPath.Length - 1
            If Effect = DragDropEffects.Move Then
                strProcessType = "移動"
            Else
                strProcessType = "コピー"
            End If
            For i = LastIndex To 0 Step -1
                If ParentFolderPath.Substring(i, 1) = cPublicVar.m_strPathSeparatorChar Then
                    ParentFolderPath = ParentFolderPath.Substring(0, i + 1)
                    If ParentFolderPath = s Then
                        strMessage = DirectoryName & "を" & strProcessType & "できません。受け側のフォルダは、送り側のフォルダのサブフォルダです。"
                        MessageBox.Show(strMessage, "フォルダの移動", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
            Next

            ''===============================================================================
            'ファイルコピー or 移動の確認
            ''===============================================================================
            If Effect = DragDropEffects.Move Then
                ' The confirmation wording and title follow the effect; an effect other than Move
                ' or Copy skips the prompt.
                strMessage = "選択されたフォルダ""" & DirectoryName & """を" & TargetDirPath & ControlChars.CrLf & "に移動します。よろしいですか？"
                ret = MessageBox.Show(strMessage, "フォルダの移動", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If ret = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            ElseIf Effect = DragDropEffects.Copy Then
                strMessage = "選択されたフォルダ""" & DirectoryName & """を" & TargetDirPath & ControlChars.CrLf & "にコピーします。よろしいですか？"
                ret = MessageBox.Show(strMessage, "フォルダのコピー", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If ret = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' Lets the form repaint after the dialog closes, before the file operation starts.
            Application.DoEvents()

            ' The destination is the target plus the source folder name, with trailing separators
            ' removed for the FileSystem calls. For example, "D:\Photos\" and "Trip" give
            ' "D:\Photos\Trip". s is trimmed the same way.
            TargetDirPath = TargetDirPath & DirectoryName & cPublicVar.m_strPathSeparatorChar

            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then '文末の\を外す
                TargetDirPath = TargetDirPath.Substring(0, TargetDirPath.Length - 1)
            End If
            If s.Substring(s.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then '文末の\を外す
                s = s.Substring(0, s.Length - 1)
            End If

            Try
                If cAlbum1.IsDriveReady(TargetDirPath & cPublicVar.m_strPathSeparatorChar) = False Then Exit Sub
                If Effect = DragDropEffects.Move Then
                    ' AllDialogs shows the Windows progress and conflict dialogs. With
                    ' ThrowException a user cancel raises an exception, and the Catch turns it
                    ' into a silent exit before any view is refreshed.
                    My.Computer.FileSystem.MoveDirectory(s, TargetDirPath, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                Else
                    My.Computer.FileSystem.CopyDirectory(s, TargetDirPath, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                End If
            Catch
                Exit Sub
            End Try

			Me.Cursor = Cursors.WaitCursor
			'=============================================================================
			'ツリービューの更新処理
			'=============================================================================
			cDrawPicture.LockWindow(Me.Tv1.Handle.ToInt32)
			If Effect = DragDropEffects.Move Then
                ' After a move, a source folder that still exists means the move did not fully
                ' happen, so the views are left alone. Otherwise RefreshParentNode is called on
                ' the selected node when its child for the moved folder exists. That child's name
                ' is the node's Name plus the tree path separator plus the folder name.
                If cAlbum1.DirectoryExists(s & cPublicVar.m_strPathSeparatorChar) = True Then
                    cDrawPicture.LockWindow(0)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Else
                    clickNode = Tv1.SelectedNode
					strTreeViewPath = clickNode.Name & cPublicVar.m_strTVPathSeparatorChar & GetShellFolderName(ThumbNailArcIndex)
					If clickNode.IsExpanded = True And cDrawPicture.IsNodeExists(Me.Tv1, clickNode.Handle, strTreeViewPath) = True Then
						Me.Tv1.RefreshParentNode(clickNode)
					End If
				End If
			End If
            ' Appending and then stripping the separator leaves TargetDirPath unchanged. After the
            ' drop node's parent is refreshed, the separator is added back for the completion
            ' calls.
            TargetDirPath = TargetDirPath & cPublicVar.m_strPathSeparatorChar
            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then '文末の\を外す
                TargetDirPath = TargetDirPath.Substring(0, TargetDirPath.Length - 1)
            End If
            Me.Tv1.RefreshParentNode(dropNode)
            TargetDirPath = TargetDirPath & cPublicVar.m_strPathSeparatorChar

            s = s & cPublicVar.m_strPathSeparatorChar
			' strSourceParentPath is the folder that contained the source. After a move, Tv1 is
			' refreshed when that folder is shown, and refreshed again when the drop target
			' (strClickNodeFileFullPath) is shown.
			strSourceParentPath = cDrawPicture.GetParentFolderPath(s)
			If Not strSourceParentPath.Substring(strSourceParentPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then '末尾にフォルダ区切り記号がないとき
				strSourceParentPath = strSourceParentPath & cPublicVar.m_strPathSeparatorChar
			End If
			If Effect = DragDropEffects.Move AndAlso cDrawPicture.IsTreeViewFolderShown(Me.Tv1, strSourceParentPath) = True Then
				Try 
					' DoRefresh1 failures are ignored, so the remaining refresh steps still run.
					DoRefresh1(False, Me.Tv1.SelectedNode.IsExpanded)
				Catch
				End Try
				FlagTVUpdated = True
			End If
            If cDrawPicture.IsTreeViewFolderShown(Me.Tv1, strClickNodeFileFullPath) = True Then
                Try
                    DoRefresh1(False, Me.Tv1.SelectedNode.IsExpanded)
                Catch
                End Try
                FlagTVUpdated = True
            End If
            cDrawPicture.LockWindow(0)
			'=============================================================================
			'リストビューの更新処理
			'=============================================================================
			
			If Effect = DragDropEffects.Move Then
				' Only a move takes the folder out of its old place. So only then is the
				' completion routine called, chosen by the current view mode and given the new
				' path.
				If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then 
                    ThumbnailCompleteDragDrop(TargetDirPath, dropNode)
                Else
                    ListThumbnailCompleteDragDrop(TargetDirPath, dropNode)
                End If
			End If
			
			'===============================================================================
			'ドロップ先よりも下位のフォルダーを更新
			'===============================================================================
            If dropNode.IsExpanded AndAlso dropNode.Nodes IsNot Nothing Then
                Dim ClickNode1 As TreeNode
                For i = 0 To dropNode.Nodes.Count - 1
                    ClickNode1 = dropNode.Nodes.Item(i)
                    If ClickNode1.Name = dropNode.Name & cPublicVar.m_strTVPathSeparatorChar & DirectoryName Then
                        SetPicFileNumInFolder(TargetDirPath, ClickNode1)
                        Exit For
                    End If
                Next
            End If
            FlagTVUpdated = False
			Dim ParentPIDL As Integer = 0
			Dim FlagTV2Updated As Boolean = False
			' When the second tab is open, Tv2 gets the same two refreshes under its own redraw
			' lock. ParentPIDL is captured before DoRefresh2 runs, and AlbumChange receives the
			' old and new paths only if Tv2 was refreshed.
			If FlagNewTab1 = True Then
				cDrawPicture.LockWindow(Me.Tv2.Handle.ToInt32)
				If Effect = DragDropEffects.Move AndAlso cDrawPicture.IsTreeViewFolderShown(Me.Tv2, strSourceParentPath) = True Then
					ParentPIDL = GetParentPIDL(Me.Tv2)
					Try 
						DoRefresh2(False, Me.Tv2.SelectedNode.IsExpanded)
					Catch
					End Try
					FlagTV2Updated = True
				End If
                If cDrawPicture.IsTreeViewFolderShown(Me.Tv2, strClickNodeFileFullPath) = True Then
                    Try
                        DoRefresh2(False, Me.Tv2.SelectedNode.IsExpanded)
                    Catch
                    End Try
                    FlagTV2Updated = True
                End If
                cDrawPicture.LockWindow(0)
                If FlagTV2Updated = True Then
                    AlbumChange(s, TargetDirPath, ParentPIDL)
                End If
			End If
			Me.Cursor = Cursors.Default
		Catch
			' A failure anywhere still releases the redraw lock and restores the cursor.
			cDrawPicture.LockWindow(0)
			Me.Cursor = Cursors.Default
		End Try
	End Sub
       
End Class
End Namespace
