' Handles the folder-edit context menu of the thumbnail form and the buttons that shrink or
' restore its panes. Every menu action is routed by FlagFolderEditFrom, which records whether the
' menu was opened from Tv1, Tv2, the folder thumbnails or the list thumbnails. Most outcomes are
' read back from cDrawPicture.m_ReturnDialog after a modal dialog closes. Favourite registration
' keeps each favourites ListView in step with parallel ByRef arrays and a count: array slot i sits
' in row i, or in row i+1 when the album template entry heads AlbumFavorite. The minimize buttons
' save the current mode in emOldFlagMode so that btnWindow_Click can restore the earlier layout
' later.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.Drawing.Drawing2D
Imports Microsoft.WindowsAPICodePack.Dialogs

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
#Region "「フォルダを編集」モジュール"

    ''「フォルダを編集」メニュー
    Private Sub mnuFolderEdit_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles mnuFolderEdit.Closed

        ' Closing the menu by any means other than clicking an item, such as Escape or a click
        ' elsewhere, drops the held node and puts the tree back to OwnerDrawText before
        ' repainting. An item click keeps clickedNode for the click handler that runs next. Every
        ' source other than FromTreeView1, the thumbnail sources included, repaints Tv2.
        If e.CloseReason <> ToolStripDropDownCloseReason.ItemClicked Then
            clickedNode = Nothing '一度クリックしたノードを解放する
            If FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then
                Tv1.DrawMode = TreeViewDrawMode.OwnerDrawText
                Tv1.Refresh()
            Else
                Tv2.DrawMode = TreeViewDrawMode.OwnerDrawText
                Tv2.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the node's bounds widened to fit its text, measured in tagFont rather than the
    ''' node's own font, plus 6 pixels. Empty text leaves the bounds unchanged. Shifting right by
    ''' half and then inflating by half on both sides keeps the left edge and adds the full width.
    ''' For example, X=10 and W=50 with text 40.3 wide give r=46, an offset to X=33, and then X=10,
    ''' W=96. An odd r loses one pixel to the two integer halvings.
    ''' </summary>
    Private Function NodeBounds(ByVal sender As Object, ByVal node As System.Windows.Forms.TreeNode) As Rectangle
        Dim nodeRect As Rectangle = node.Bounds
        Dim nodeFont As Font = node.NodeFont

        If node.Text <> String.Empty Then
            ' The graphics object is taken from the sender, so sender must be a TreeView. It is
            ' disposed as soon as the text is measured.
            Dim g As Graphics = CType(sender, TreeView).CreateGraphics()
            Dim textWidth As Double = g.MeasureString(node.Text, tagFont).Width
            Dim rectWidth As Integer = CInt(textWidth) + 6
            nodeRect.Offset(rectWidth \ 2, 0)
            nodeRect = Rectangle.Inflate(nodeRect, rectWidth \ 2, 0)
            g.Dispose()
        End If

        Return nodeRect
    End Function

    ''「フォルダを手動で編集」メニュー
    Private Sub mnuFolderSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The Tag of the clicked item picks the action: 2 registers a favourite, 3 makes a new
        ' folder, 4 renames and 5 deletes. Any other value returns at once.
        Dim index As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

        ' No folder action runs while the album is drawing, preparing to print, or being saved or
        ' opened. These early exits also skip the node release at the end.
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        System.Windows.Forms.Application.DoEvents()

        Select Case index
            Case 2 ' "「お気に入りに登録」"
                ' Tree view 2 registers into AlbumFavorite with PanelMessage4, and every other
                ' source uses ListFavorite with PanelMessage3. Both share the cPublicVar favourite
                ' arrays and count, which are passed ByRef so the new count is written back to
                ' them.
                If FlagFolderEditFrom = FolderEditFrom.FromTreeView2 Then
                    RegisterToFavoriteFromTreeView(AlbumFavorite, PanelMessage4, cPublicVar.m_FavoriteintKen, cPublicVar.m_FavoriteRealPath, cPublicVar.m_FavoriteVirtualPath, cPublicVar.m_FavoriteRegName, FlagFolderEditFrom)
                Else
                    RegisterToFavoriteFromTreeView(ListFavorite, PanelMessage3, cPublicVar.m_FavoriteintKen, cPublicVar.m_FavoriteRealPath, cPublicVar.m_FavoriteVirtualPath, cPublicVar.m_FavoriteRegName, FlagFolderEditFrom)
                End If
            Case 3 '"新しいフォルダー"
                ' The source is recorded in cPublicVar.m_FlagMessagefrm, one value per source,
                ' before frmMessage is shown modally.
                If FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then
                    cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_TV1MakeNewFolder
                Else

                    If FlagFolderEditFrom = FolderEditFrom.FromTreeView2 Then
                        cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_TV2MakeNewFolder
                    Else
                        If FlagFolderEditFrom = FolderEditFrom.FromThumbNail Then
                            cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_ThumbnailMakeNewFolder
                        Else
                            If FlagFolderEditFrom = FolderEditFrom.FromListThumbNail Then
                                cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_ListThumbNailNewFolder
                            End If
                        End If
                    End If
                End If

                frmMessage.ShowDialog()
                ' On success the handler returns early and skips the node release below. On Cancel
                ' it falls through to that release and the tree refresh. In list mode the
                ' folder-thumbnail flag is cleared; otherwise the list-thumbnail flag is cleared.
                If cDrawPicture.m_ReturnDialog <> DialogResult.Cancel Then
                    If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                        FlagFolderThumbNailShown = False
                    Else
                        FlagListThumbNailShown = False
                    End If
                    Exit Sub
                End If

            Case 4 '"フォルダ名の変更"
                Dim strNewFolder As String
                ' Before a rename, the folder path is resolved and checked against the album data
                ' already shown. A folder that is shown gets an alert, and Exit Select drops to
                ' the node release without opening the dialog. Thumbnail sources resolve the path
                ' through GetShellFolderRealPath for the item at WorkIndex.
                If FlagFolderEditFrom = FolderEditFrom.FromThumbNail Then
                    strNewFolder = GetShellFolderRealPath(Q(WorkIndex), True)
                    If cRegisterAlbum.IsAlbumDataAlreadyShown(strNewFolder, False) Then
                        cRegisterAlbum.ShowAlertMessage(strNewFolder, AlertMessageType.MM_NotFolderNameChange)
                        Exit Select
                    End If
                    cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_ThumbnailFolderRename
                Else
                    If FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then
                        strNewFolder = cDrawPicture.m_strNodePath
                        ' Tree paths get a trailing cPublicVar.m_strPathSeparatorChar before the
                        ' check, so a path ending in "Photos" becomes "Photos" plus the separator.
                        ' m_strNodePath must not be empty here, because Substring would throw.
                        If strNewFolder.Substring(strNewFolder.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then strNewFolder = strNewFolder & cPublicVar.m_strPathSeparatorChar
                        If cRegisterAlbum.IsAlbumDataAlreadyShown(strNewFolder, False) Then
                            cRegisterAlbum.ShowAlertMessage(strNewFolder, AlertMessageType.MM_NotFolderNameChange)
                            Exit Select
                        End If
                        cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_TV1FolderReName
                    Else
                        If FlagFolderEditFrom = FolderEditFrom.FromTreeView2 Then
                            strNewFolder = cDrawPicture.m_strNodePath
                            If strNewFolder.Substring(strNewFolder.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then strNewFolder = strNewFolder & cPublicVar.m_strPathSeparatorChar
                            If cRegisterAlbum.IsAlbumDataAlreadyShown(strNewFolder, False) Then
                                cRegisterAlbum.ShowAlertMessage(strNewFolder, AlertMessageType.MM_NotFolderNameChange)
                                Exit Select
                            End If

                            cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_TV2FolderRename
                        Else
                            If FlagFolderEditFrom = FolderEditFrom.FromListThumbNail Then
                                strNewFolder = GetShellFolderRealPath(L(WorkIndex), True)
                                If cRegisterAlbum.IsAlbumDataAlreadyShown(strNewFolder, False) Then
                                    cRegisterAlbum.ShowAlertMessage(strNewFolder, AlertMessageType.MM_NotFolderNameChange)
                                    Exit Select
                                End If

                                cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_ListThumbNailFolderReName
                            End If
                        End If
                    End If
                End If
                frmMessage.ShowDialog()
                If cDrawPicture.m_ReturnDialog <> DialogResult.Cancel Then
                    ' After a confirmed rename, thumbnail sources store strModuleFolderName as the
                    ' item's entry in ThumbFileName and repaint from the off-screen image. Tree
                    ' sources only clear the shown flags. Both branches of the mode check clear
                    ' both flags, and the early exit again keeps clickedNode.
                    If FlagFolderEditFrom = FolderEditFrom.FromThumbNail Then
                        ThumbFileName(Q(WorkIndex)) = strModuleFolderName
                        ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)

                    Else
                        If FlagFolderEditFrom = FolderEditFrom.FromListThumbNail Then
                            ThumbFileName(L(WorkIndex)) = strModuleFolderName
                            ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)

                        End If
                    End If
                    If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                        FlagFolderThumbNailShown = False
                        FlagListThumbNailShown = False
                    Else
                        FlagFolderThumbNailShown = False
                        FlagListThumbNailShown = False
                    End If

                    Exit Sub
                End If
            Case 5 '"フォルダを削除"
                ' Deletion exits straight after, whatever the source, so the common release below
                ' never runs for Tag 5. Thumbnail sources also clear both shown flags, and the
                ' folder-thumbnail delete refreshes Tv1.
                If FlagFolderEditFrom = FolderEditFrom.FromThumbNail Then
                    ThumbNailFolderDelete()
                    FlagFolderThumbNailShown = False
                    FlagListThumbNailShown = False
                    Tv1.Refresh()
                Else
                    If FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then
                        TV1FolderDelete()
                        Tv1.Refresh()
                    Else
                        If FlagFolderEditFrom = FolderEditFrom.FromTreeView2 Then
                            TV2FolderDelete()
                            Tv2.Refresh()
                        Else
                            If FlagFolderEditFrom = FolderEditFrom.FromListThumbNail Then
                                ListThumbNailFolderDelete()
                                FlagFolderThumbNailShown = False
                                FlagListThumbNailShown = False
                            End If
                        End If
                    End If
                End If
                Exit Sub
            Case Else
                Exit Sub
        End Select
        ' This point is reached by the favourite action, by a cancelled new-folder or rename
        ' dialog, or by a rename refused because the folder is shown as album data.
        clickedNode = Nothing '一度クリックしたノードを解放する
        If FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then
            Tv1.Refresh()
        Else
            Tv2.Refresh()
        End If

    End Sub

    ''「お気に入りに登録」→「フォルダビュー」から
    Private Sub RegisterToFavoriteFromTreeView(ByVal objLV As ListView, ByVal panelMsg As System.Windows.Forms.Panel, ByRef tmpIntken As Integer, ByRef tmpRealPath() As String, ByRef tmpVirtualPath() As String, ByRef tmpRegName() As String, ByVal FromWhere As FolderEditFrom)

        Try
            ' The list counts as full when its row count equals IconColWidth, and then nothing is
            ' registered. In AlbumFavorite under a template, the template row counts toward that
            ' total.
            If objLV.Items.Count = IconColWidth Then
                MessageBox.Show("登録数は20個までです。これ以上登録できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim strVirtuPath As String
            ' Tree sources take the virtual path from the clicked node's Name, or use an empty
            ' string when no node is held. Thumbnail sources look up the fully qualified PIDL
            ' stored in cDrawPicture.m_colPidlFQ for the item at WorkIndex and get its name from
            ' GetPIDLNames.
            If FromWhere = FolderEditFrom.FromTreeView1 Or FromWhere = FolderEditFrom.FromTreeView2 Then
                If clickedNode IsNot Nothing Then
                    strVirtuPath = clickedNode.Name
                Else
                    strVirtuPath = String.Empty
                End If
            Else
                Dim objPidl As IntPtr
                If FromWhere = FolderEditFrom.FromThumbNail Then
                    objPidl = CType(cDrawPicture.m_colPidlFQ.Item(Q(WorkIndex)), IntPtr)
                Else
                    objPidl = CType(cDrawPicture.m_colPidlFQ.Item(L(WorkIndex)), IntPtr)
                End If
                strVirtuPath = cDrawPicture.GetPIDLNames(objPidl)
            End If

            Dim flag As Boolean = False, i As Integer, tmpIndex As Integer
            ' lvOff is 1 only for AlbumFavorite under an album template, whose row 0 is the
            ' template entry. So array slot i maps to list row i+lvOff: slot 2 is row 3 there and
            ' row 2 everywhere else.
            Dim lvOff As Integer = If(cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate AndAlso Object.ReferenceEquals(objLV, AlbumFavorite), 1, 0)
            ' Registered paths are compared case-insensitively through ToLower, so "Photos" and
            ' "PHOTOS" count as the same folder. The first match wins.
            If tmpIntken > 0 Then
                For i = 0 To tmpIntken - 1
                    If tmpVirtualPath(i).ToLower.Equals(strVirtuPath.ToLower) Then
                        tmpIndex = i
                        flag = True
                        Exit For
                    End If
                Next
            End If
            If flag Then
                ' The registered name is read from the list item of the matching array entry, one
                ' row lower where the template entry heads the album favourites.
                Dim dlgRtn As DialogResult = MessageBox.Show("このフォルダは、既に「お気に入りフォルダ」に登録名""" & objLV.Items(tmpIndex + lvOff).Text & """で登録されています。再度登録しますか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If dlgRtn = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' The folder's real and virtual paths and the source go into form fields before
            ' frmRegFavorite opens modally. After it closes, FavoriteRegFolderVirtualPath is
            ' compared with the original path to learn whether the dialog moved to another folder.
            FavoriteRegFolderPath = cDrawPicture.m_strNodePath
            FavoriteRegFolderVirtualPath = strVirtuPath

            RegFavoriteFromWhere = FromWhere
            frmRegFavorite.ShowDialog(Me)

            If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            Application.DoEvents()
            ' When the target changed, the search is repeated for the new path. A match marks the
            ' entry for replacement even when FlagAlreadyReged is False; in that case the loop
            ' goes on, and a later match overrides tmpIndex. Answering No copies the list row's
            ' text back into tmpRegName and leaves the list untouched.
            If Not FavoriteRegFolderVirtualPath.ToLower.Equals(strVirtuPath.ToLower) Then

                flag = False
                If tmpIntken > 0 Then
                    For i = 0 To tmpIntken - 1
                        If tmpVirtualPath(i).ToLower.Equals(FavoriteRegFolderVirtualPath.ToLower) Then
                            tmpIndex = i
                            flag = True
                            Dim dlgRtn As DialogResult
                            If FlagAlreadyReged Then
                                dlgRtn = MsgBox("このフォルダは、既に「お気に入りフォルダ」に登録名""" & tmpRegName(tmpIndex) & """で登録されています。再度登録しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation)
                                If dlgRtn = Windows.Forms.DialogResult.No Then
                                    tmpRegName(tmpIndex) = objLV.Items(tmpIndex + lvOff).Text
                                    Exit Sub
                                End If
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If

            panelMsg.Visible = False

            With objLV
                Dim flgSelectedItemsByKeyDown As Boolean

                ' Whether anything was selected before the change is recorded first. If nothing
                ' was, any selection present after the update is cleared, so the update never
                ' leaves a new selection behind.
                If .SelectedItems.Count > 0 Then
                    flgSelectedItemsByKeyDown = True
                Else
                    flgSelectedItemsByKeyDown = False
                End If


                ' A new entry is inserted at the top from tmpRegName(0), and the ByRef count grows
                ' by one. An existing entry is replaced in place by removing and re-inserting its
                ' row with the slot's name, which keeps the row order aligned with the arrays.
                If flag = False Then
                    AddFavariteItem(objLV, tmpRegName(0))
                    tmpIntken = tmpIntken + 1
                Else
                    .Items.RemoveAt(tmpIndex + lvOff)
                    .Items.Insert(tmpIndex + lvOff, tmpRegName(tmpIndex))
                End If
                ListFavoriteNoHScrollBar(objLV)

                If flgSelectedItemsByKeyDown = False Then
                    If Not .SelectedItems Is Nothing AndAlso .SelectedItems.Count > 0 Then
                        .SelectedItems.Clear()
                    End If
                End If
                .Refresh()
            End With
        Catch ex As Exception
            ' Any exception is reported in a message box, and the list is left as it stood at that
            ' point.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

    ''' <summary>
    ''' New favourites go to row 0. The exception is AlbumFavorite when the album data kind is
    ''' anything other than MM_AlbumData: there row 1 is used so that the template entry stays
    ''' first.
    ''' </summary>
    Private Sub AddFavariteItem(ByVal lst As ListView, ByVal tmpRegName As String)
        If Object.ReferenceEquals(lst, AlbumFavorite) Then
            If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                lst.Items.Insert(0, tmpRegName)
            Else
                lst.Items.Insert(1, tmpRegName)
            End If
        Else
            lst.Items.Insert(0, tmpRegName)
        End If
    End Sub

    ''「お気に入りに登録」から「表示中」または「選択中」
    Private Sub RegisterToFavorite(ByVal objLV As ListView, ByVal panelMsg As System.Windows.Forms.Panel, ByRef tmpIntken As Integer, ByRef tmpRealPath() As String, ByRef tmpVirtualPath() As String, ByRef tmpRegName() As String, ByVal FromWhere As FolderEditFrom)
        ' FavoriteIndex is the selected favourite row, and -1 means none. With no selection, the
        ' dialog starts from empty paths and strOldVirtual is empty.
        Dim strOldVirtual As String
        If FavoriteIndex <> -1 Then
            If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                FavoriteRegFolderPath = GetFavoriteRealPath(objLV, FavoriteIndex, tmpRealPath)
                FavoriteRegFolderVirtualPath = GetFavoriteVirtualPath(objLV, FavoriteIndex, tmpVirtualPath)
            Else
                If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate Then
                    If Object.ReferenceEquals(objLV, AlbumFavorite) Then

                        ' Row 0 of AlbumFavorite under a template is the template entry itself, so
                        ' its paths come from cPublicVar rather than from the arrays. Other rows
                        ' go through GetFavoriteRealPath and GetFavoriteVirtualPath with the row
                        ' index.
                        If FavoriteIndex = 0 Then
                            FavoriteRegFolderPath = cPublicVar.m_AlbumTemplateFolderPath
                            FavoriteRegFolderVirtualPath = cPublicVar.m_AlbumTemplateVirtualFolderPath
                        Else
                            FavoriteRegFolderPath = GetFavoriteRealPath(objLV, FavoriteIndex, tmpRealPath)
                            FavoriteRegFolderVirtualPath = GetFavoriteVirtualPath(objLV, FavoriteIndex, tmpVirtualPath)
                        End If
                    Else
                        FavoriteRegFolderPath = GetFavoriteRealPath(objLV, FavoriteIndex, tmpRealPath)
                        FavoriteRegFolderVirtualPath = GetFavoriteVirtualPath(objLV, FavoriteIndex, tmpVirtualPath)
                    End If
                End If
            End If
            ' strOldVirtual keeps the starting path, so that after the dialog an unchanged path
            ' can be told apart from a newly chosen one.
            strOldVirtual = FavoriteRegFolderVirtualPath
        Else
            FavoriteRegFolderPath = String.Empty
            FavoriteRegFolderVirtualPath = String.Empty
            strOldVirtual = String.Empty
        End If
        RegFavoriteFromWhere = FromWhere


        frmRegFavorite.ShowDialog(Me)

        If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then Exit Sub

        Dim flag As Boolean = False
        Dim tmpIndex As Integer
        Dim lvOff As Integer = If(cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate AndAlso Object.ReferenceEquals(objLV, AlbumFavorite), 1, 0)
        ' Unlike the tree-view version, a match is searched for only when FlagAlreadyReged is set.
        ' The capacity check comes after the dialog and applies only when a new row would be
        ' added, so replacing an entry in a full list still goes ahead.
        If FlagAlreadyReged Then
            If tmpIntken > 0 Then
                Dim i As Integer
                For i = 0 To tmpIntken - 1
                    If tmpVirtualPath(i).ToLower.Equals(FavoriteRegFolderVirtualPath.ToLower) Then
                        tmpIndex = i
                        flag = True
                        Exit For
                    End If
                Next
            End If
        End If
        Application.DoEvents()
        If flag = False Then
            If objLV.Items.Count = IconColWidth Then
                MessageBox.Show("登録数は20個までです。これ以上登録できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If
        ' Confirmation is asked only when the path is unchanged and already registered. Choosing
        ' No copies the list row's text back into tmpRegName(tmpIndex) and leaves the list as it
        ' was. If the dialog moved to a different registered path, that entry is replaced without
        ' asking.
        If FavoriteRegFolderVirtualPath.ToLower.Equals(strOldVirtual.ToLower) AndAlso FlagAlreadyReged Then
            Dim dlgRtn As DialogResult
            dlgRtn = MessageBox.Show("このフォルダは、既に「お気に入りフォルダ」に登録名""" & objLV.Items(tmpIndex + lvOff).Text & """で登録されています。再度登録しますか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If dlgRtn = Windows.Forms.DialogResult.No Then
                tmpRegName(tmpIndex) = objLV.Items(tmpIndex + lvOff).Text
                Exit Sub
            End If
        End If

        panelMsg.Visible = False


        With objLV

            Dim flgSelectedItems As Boolean
            If .SelectedItems.Count > 0 Then
                flgSelectedItems = True
            Else
                flgSelectedItems = False
            End If
            ' This is the same add-or-replace step as in RegisterToFavoriteFromTreeView. Here an
            ' unwanted new selection is cleared by deselecting only its first item.
            If flag = False Then
                AddFavariteItem(objLV, tmpRegName(0))
                tmpIntken = tmpIntken + 1

            Else
                .Items.RemoveAt(tmpIndex + lvOff)
                .Items.Insert(tmpIndex + lvOff, tmpRegName(tmpIndex))
            End If
            .Refresh()
            ListFavoriteNoHScrollBar(objLV)
            If flgSelectedItems = False Then
                If .SelectedItems.Count > 0 Then
                    .SelectedItems(0).Selected = False
                End If
            End If

            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' After the edit dialog, the list is rebuilt entirely from tmpRegName for the first tmpIntken
    ''' slots, with the template entry first for AlbumFavorite under a template. Whatever the dialog
    ''' left in the arrays and the count is therefore what the list shows.
    ''' </summary>
    Private Sub ShowFavoriteFolderEdit(ByVal objLV As ListView, ByVal panelMsg As System.Windows.Forms.Panel, ByRef lblMsg As System.Windows.Forms.Label, ByRef tmpIntken As Integer, ByRef tmpRealPath() As String, ByRef tmpVirtualPath() As String, ByRef tmpRegName() As String, ByVal FromWhere As FolderEditFrom)
        Dim i As Integer, SelectedIndex As Integer
        Dim SelectedFolderName As String = String.Empty

        With objLV
            ' The selected row is remembered by its text, not its index, because every row is
            ' cleared and added again below.
            If .SelectedItems.Count > 0 Then SelectedFolderName = .SelectedItems(0).Text
            RegFavoriteFromWhere = FromWhere
            frmFavoriteFolderEdit.ShowDialog()
            .Items.Clear()
            If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate AndAlso Object.ReferenceEquals(objLV, AlbumFavorite) Then
                .Items.Add("アルバムテンプレート(既定)")
            End If
            If tmpIntken > 0 Then
                For i = 0 To tmpIntken - 1
                    .Items.Add(tmpRegName(i))
                Next
            End If
            ListFavoriteNoHScrollBar(objLV)

            ' Reselection matches by text, and duplicate names select the first. If nothing
            ' matches, the loop leaves i equal to Items.Count (3 for three rows) and any selection
            ' is cleared. When tmpIntken is 0 the loop is skipped and i stays 0, so the selection
            ' is cleared only when the list is empty.
            If SelectedFolderName <> String.Empty Then
                If tmpIntken > 0 Then
                    For i = 0 To .Items.Count - 1
                        If SelectedFolderName = .Items(i).Text Then
                            .Items(i).Selected = True
                            Exit For
                        End If
                    Next
                End If
                If i = .Items.Count Then
                    If .SelectedItems.Count > 0 Then
                        .SelectedItems(0).Selected = False
                    End If
                End If
            End If

            ' An empty list shows the hint panel for that list: SetPanelMessage3 for ListFavorite,
            ' SetPanelMessage4 otherwise.
            If .Items.Count = 0 Then
                If Object.ReferenceEquals(objLV, ListFavorite) Then
                    SetPanelMessage3()
                Else
                    SetPanelMessage4()
                End If
            End If
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' Pressing on this toolbar, or on the toolbar and combo boxes handled below, first closes the
    ''' colour panel through PanelColorVisibleFalse.
    ''' </summary>
    Private Sub ToolStrip2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        PanelColorVisibleFalse()

    End Sub


    Private Sub ToolStrip3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        PanelColorVisibleFalse()

    End Sub

    Private Sub ComboFontName2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboFontName2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        PanelColorVisibleFalse()

    End Sub

    Private Sub ComboFontSize2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        PanelColorVisibleFalse()

    End Sub

    Private Sub ComboOuterLine2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboOuterLine2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        PanelColorVisibleFalse()
    End Sub

    Private Sub ComboOuterLine3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        PanelColorVisibleFalse()
    End Sub

    ''' <summary>
    ''' Saves the current mode in emOldFlagMode before switching to OnlyAlbumMode, so
    ''' btnWindow_Click can bring the earlier layout back. Nothing happens while preparing to print
    ''' or while an album is being saved or opened.
    ''' </summary>
    Private Sub btnFolderThumbnailMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        PanelColorVisibleFalse()
        emOldFlagMode = cPublicVar.m_FlagMode
        cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode
        SetToolbar1FlagModeChecked(cPublicVar.m_FlagMode)
        OnlyAlbumShow()

    End Sub


    ''' <summary>
    ''' Hides the folder tree, favourites, message panel and thumbnail buttons, and shows
    ''' btnMaximize and BackPanel6 in their place. It then redoes the layout for the current mode:
    ''' viewer and split modes use ViewerChange, and four other modes use ScreenChange.
    ''' </summary>
    Private Sub btnFolderMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelColorVisibleFalse()
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        FlagFolderMinimized = True

        SetBtnThumbNailVisible(False)
        ListFavorite.Visible = False
        PanelMessage3.Visible = False
        Tv1.Visible = False
        btnThumbNailMinimize.Enabled = False

        btnMaximize.Visible = True
        ToolTip1.SetToolTip(btnMaximize, "フォルダ欄を元のサイズに戻す")

        BackPanel6.Visible = True

        If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode Then
            ViewerChange(True)
        ElseIf cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.StandardMode Or cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ThumbnailMode Or _
                cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumMode Or cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode Then
            ScreenChange(True)
        ElseIf cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode Then
            OnlyAlbumShow()
        ElseIf cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode Then
            ViewerChange(True)
        End If

    End Sub


    ''' <summary>
    ''' flgMinimized captures FlagThumbNailMinimized before both minimized flags are cleared,
    ''' because the reload at the end depends on whether the thumbnails had been hidden.
    ''' </summary>
    Private Sub btnMaximize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        PanelColorVisibleFalse()
        mnuThumbnail.Enabled = True
        MenuStrip1.Refresh()

        Dim flgMinimized As Boolean = FlagThumbNailMinimized

        FlagFolderMinimized = False
        FlagThumbNailMinimized = False

        If cPublicVar.m_FlagFavoriteOnOff Then
            ListFavorite.Visible = True
            ListFavorite.Refresh()
        Else
            ListFavorite.Visible = False
        End If

        '【番号:C-1］（サムネイル全画面表示から戻ってきた時、画像のない画面下に白い帯ができる)
        FlagCheck = False
        Tv1.Visible = True
        Tv1.Refresh()
        btnFolderMinimize.Enabled = True
        btnThumbNailMinimize.Visible = True
        btnThumbNailMinimize.Enabled = True
        SetBtnThumbNailVisible(True)

        btnMaximize.Visible = False
        BackPanel6.Visible = False
        ' If the thumbnails were hidden while the tree moved to another folder, the old thumbnail
        ' bitmaps and the file, folder and total counts are dropped before the layout is redone,
        ' so the relayout starts with no thumbnails.
        If flgMinimized AndAlso ThumbNailShownNodePath <> cPublicVar.m_Tree1NodePath Then
            DeleteThumbBitmap()
            intFileKen = 0
            intFolderKen = 0
            intTotalKen = 0
        End If

        If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode Then
            ViewerChange(True)
        ElseIf cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.StandardMode Or cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ThumbnailMode Or _
             cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumMode Or cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode Then
            ScreenChange(True)
        ElseIf cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode Then
            OnlyAlbumShow()
        ElseIf cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode Then
            ViewerChange(True)
        End If
        ' After the layout, pending messages are processed and the thumbnails of the tree's
        ' current folder are loaded. When m_FlagRecycleBin is set, the recycle bin is searched and
        ' shown instead, using the PIDLs held by m_Csh1.
        If flgMinimized Then
            Application.DoEvents()
            If ThumbNailShownNodePath <> cPublicVar.m_Tree1NodePath Then
                If cPublicVar.m_FlagRecycleBin = False Then
                    ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
                Else


                    RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                    RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                End If
            End If

        End If

    End Sub


    ''' <summary>
    ''' Returns from the album-only or viewer layouts to the mode saved in emOldFlagMode. The ratio
    ''' arrays are indexed by mode: 0 standard, 1 thumbnail, 2 album, 3 folder-thumbnail up/down.
    ''' Viewer, album-only and split modes fall back to standard, and any other saved value keeps
    ''' the current mode and ratios.
    ''' </summary>
    Private Sub btnWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWindow.Click
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        PanelColorVisibleFalse()

        MenuCommandEnableChange(True)

        mnuSplitAlbum1.CheckState = CheckState.Checked
        mnuSplitAlbum0.CheckState = CheckState.Unchecked
        ' Any open frmAlbum window is closed first, and the split-album menu check moves to
        ' mnuSplitAlbum1.
        If cAlbum1.IsFormShown("frmAlbum") Then
            frmAlbum.Close()
        End If

        If emOldFlagMode = cPublicVar.AlbumModeSelection.ThumbnailMode Then
            cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ThumbnailMode
            BP0ratio = cPublicVar.psBP0(1)
            Tree1ratio = cPublicVar.psTree1(1)
            Tree2ratio = cPublicVar.psTree2(1)

        ElseIf emOldFlagMode = cPublicVar.AlbumModeSelection.AlbumMode Then

            cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumMode
            BP0ratio = cPublicVar.psBP0(2)
            Tree1ratio = cPublicVar.psTree1(2)
            Tree2ratio = cPublicVar.psTree2(2)

        ElseIf emOldFlagMode = cPublicVar.AlbumModeSelection.StandardMode Then

            cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.StandardMode
            BP0ratio = cPublicVar.psBP0(0)
            Tree1ratio = cPublicVar.psTree1(0)
            Tree2ratio = cPublicVar.psTree2(0)

        ElseIf emOldFlagMode = cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode Then

            cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode
            BP0ratio = cPublicVar.psBP0(3)
            Tree1ratio = cPublicVar.psTree1(3)
            Tree2ratio = cPublicVar.psTree2(3)

        Else
            If emOldFlagMode = cPublicVar.AlbumModeSelection.ViewerMode Or emOldFlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode Or emOldFlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode Then
                cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.StandardMode
                BP0ratio = cPublicVar.psBP0(0)
                Tree1ratio = cPublicVar.psTree1(0)
                Tree2ratio = cPublicVar.psTree2(0)
            End If
        End If
        SetToolbar1FlagModeChecked(cPublicVar.m_FlagMode)
        ' FlagResize is held True only for the duration of the ScreenChange call and is reset
        ' right after.
        FlagResize = True
        ScreenChange(True)
        FlagResize = False

    End Sub

    ''' <summary>
    ''' Like the folder-thumbnail minimize, the mode is saved in emOldFlagMode for btnWindow_Click.
    ''' The viewer layout is then used and the new-folder button is disabled.
    ''' </summary>
    Private Sub btnAlbumWindowMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        PanelColorVisibleFalse()
        emOldFlagMode = cPublicVar.m_FlagMode
        cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode
        btnNewFolder.Enabled = False
        btnNewFolder.Refresh()
        SetToolbar1FlagModeChecked(cPublicVar.m_FlagMode)
        ViewerChange(False)
    End Sub

    ''' <summary>
    ''' A press on this background panel closes the colour panel and disables toolbars 2 and 3.
    ''' </summary>
    Private Sub BackPanel5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BackPanel5.MouseDown
        PanelColorVisibleFalse()
        ToolBar2_Enabled_False()
        ToolBar3_Enabled_False()
    End Sub

    ''' <summary>
    ''' Checks every object slot of page tmpPageNum with both 0 and 1 as the first argument. Slots
    ''' are numbered across pages, starting after GetTotalKosu(tmpPageNum - 1) and running for
    ''' GetKosu(tmpPageNum) slots: a total of 8 and 4 on the page tests slots 9 to 12. A page with
    ''' no slots returns False.
    ''' </summary>
    Private Function IsAutoShapeExists(ByVal tmpPageNum As Integer) As Boolean
        Dim i As Integer
        Dim intTotal As Integer = cPageAttribute.GetTotalKosu(tmpPageNum - 1)
        Dim intKosu As Integer = cPageAttribute.GetKosu(tmpPageNum)

        For i = 1 To intKosu
            If cAlbumObjectDraw.IsObjectExists(0, intTotal + i) Then
                Return True
            End If
            If cAlbumObjectDraw.IsObjectExists(1, intTotal + i) Then
                Return True
            End If
        Next i

        Return False

    End Function

    ''' <summary>
    ''' Printing is possible when at least one of the m_AlbumTabNum album groups is not blank. With
    ''' no tabs, the result is False.
    ''' </summary>
    Public Function CanPrint() As Boolean
        Dim i As Integer
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            If Not cAlbumMultiShow.IsAlbumGroupBlank(i) Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region
End Class
End Namespace
