' Mouse handling and owner drawing for the Thumbnail form's favorites list views and its two
' folder trees, plus what happens when a node is chosen in each tree, a registry lookup for file
' associations, and end-of-form cleanup. MouseDown records FavoriteSelectedIndex,
' OldFavoriteSelectedIndex and FlagFavoriteRightButton, and MouseUp reads them to restore or clear
' the list selection. The tree painters pick highlight colours from the shared clickedNode,
' m_nodeHighlight and m_OldnodeHighlight fields, then call DrawTreeViewIcon last. The
' node-selection handlers turn a shell item's PIDL into a folder path with a trailing separator
' and store it in cPublicVar for the rest of the program.
Imports System.IO
Imports System.IO.Directory
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal

Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    'マークのタグ

    ''フォームロードか否か。

    ' フォーム閉じるか否か。

    'サムネールGPSフラグ配列

    ' サムネール用ＰＩＤＬ配列

    '-------------------------------------------------------------------------------
    ' Local Variables
    '-------------------------------------------------------------------------------


    ' GPS存在検索中か否か

    ' AlbumFavorite 更新フラグ

    ''前回指定のアイコンサイズ

    Private Sub AlbumFavorite_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim Button As MouseButtons = e.Button
        Dim DragItem As ListViewItem

        'ドラッグアンドドロップで、複数のアルバムを移動するのはやめる

        PanelColorVisibleFalse()
        ' Reset on every press, so MouseUp sees -1 unless a left click lands on an item; a right
        ' click therefore always reaches the restore branch in MouseUp.
        FavoriteSelectedIndex = -1
        If DirectCast(sender, ListView).SelectedItems.Count > 0 Then
            ' Taken before the click changes anything, so MouseUp can put back the item that was
            ' selected when the mouse went down.
            OldFavoriteSelectedIndex = DirectCast(sender, ListView).SelectedIndices.Item(0)
        Else
            OldFavoriteSelectedIndex = -1
        End If
        If (Button = MouseButtons.Left) Then
            FlagFavoriteRightButton = False
            DragItem = DirectCast(sender, ListView).GetItemAt(e.X, e.Y)
            If Not DragItem Is Nothing Then
                FavoriteSelectedIndex = DragItem.Index
            Else
                ' A left click on empty space clears FavoriteIndex, not FavoriteSelectedIndex,
                ' which is already -1 from the reset above.
                FavoriteIndex = -1
            End If
        ElseIf Button = MouseButtons.Right Then
            ' With no items there is nothing to act on, so the context menu is not attached.
            If AlbumFavorite.Items.Count = 0 Then Exit Sub
            FlagFavoriteRightButton = True
            DragItem = DirectCast(sender, ListView).GetItemAt(e.X, e.Y)
            If Not DragItem Is Nothing Then
                ' The index and text under the pointer are kept for the context-menu commands; a
                ' right click on empty space leaves -1 and an empty text.
                FavoriteIndex = DragItem.Index
                ListFavoriteText = DragItem.Text
            Else
                FavoriteIndex = -1
                ListFavoriteText = String.Empty
            End If
            ' The fixed default-template entry cannot use the fourth menu entry (index 3), so that
            ' entry is disabled only for it.
            If ListFavoriteText = "アルバムテンプレート(既定)" Then
                mnuFavoriteEdit(3).Enabled = False
            Else
                mnuFavoriteEdit(3).Enabled = True
            End If

            RegFavoriteFromWhere = FolderEditFrom.FromTreeView2

            AlbumFavorite.ContextMenuStrip = mnuFavoriteList
        End If

    End Sub

    Private Sub AlbumFavorite_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Any failure while restoring the selection is swallowed, so a mouse release never raises.
        Try
            ''  ドラッグ用にクリックされた時

            If FavoriteSelectedIndex = -1 Then
                ' A right click on empty space with nothing selected before clears the selection;
                ' with a previous selection, that item is selected again by index.
                If FlagFavoriteRightButton Then
                    If OldFavoriteSelectedIndex = -1 Then
                        If AlbumFavorite.SelectedItems.Count > 0 Then
                            AlbumFavorite.SelectedItems.Clear()
                        End If
                    Else
                        ' The bounds check guards against the list having shrunk since MouseDown;
                        ' for example, with 3 items an old index of 3 is skipped.
                        If OldFavoriteSelectedIndex >= 0 And OldFavoriteSelectedIndex <= AlbumFavorite.Items.Count - 1 Then
                            DirectCast(sender, ListView).Items(OldFavoriteSelectedIndex).Selected = True
                        End If
                    End If
                Else
                    If OldFavoriteSelectedIndex >= 0 And OldFavoriteSelectedIndex <= AlbumFavorite.Items.Count - 1 Then
                        DirectCast(sender, ListView).Items(OldFavoriteSelectedIndex).Selected = True
                    End If
                End If
            End If
        Catch
        End Try
    End Sub

    Private Sub AlbumFavorite_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs)

        ListViewCustomDraw(DirectCast(sender, ListView), e)
    End Sub

    Private Sub AlbumFavorite_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs)

        CustomDrawColumnHeader(DirectCast(sender, ListView), e)
    End Sub

    Private Sub ListFavorite_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) _
        Handles ListFavorite.DrawItem

        ListViewCustomDraw(DirectCast(sender, ListView), e)
    End Sub

    Private Sub ListViewCustomDraw(ByVal lvw As ListView, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs)

        ' The colours are written onto the item before DrawBackground and DrawText, because both
        ' paint with the item's own colours; only when they change, as under Mono each write
        ' invalidates the item (a write in every paint painted it again without end).
        If e.Item.Selected Then
            If e.Item.ForeColor <> Color.White Then e.Item.ForeColor = Color.White
            If e.Item.BackColor <> ToColor(RGBGrayColor) Then e.Item.BackColor = ToColor(RGBGrayColor)
        Else
            If e.Item.ForeColor <> SystemColors.WindowText Then e.Item.ForeColor = SystemColors.WindowText
            If e.Item.BackColor <> SystemColors.Window Then e.Item.BackColor = SystemColors.Window
        End If
        ' Background first, then text, so the text lies over the freshly filled item colour.
        e.DrawBackground()
        e.DrawText()

    End Sub

    Private Sub ListFavorite_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) _
                     Handles ListFavorite.DrawColumnHeader

        CustomDrawColumnHeader(DirectCast(sender, ListView), e)
    End Sub

    Private Sub CustomDrawColumnHeader(ByVal lvw As ListView, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs)

        Dim f As Font
        Dim rect As Rectangle
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center

        ' The header area is filled with the Control colour and closed with a dark line at Bottom
        ' - 1, because Bottom itself lies just outside the header bounds.
        e.DrawBackground()
        e.Graphics.FillRectangle(New SolidBrush(SystemColors.Control), e.Bounds)
        e.Graphics.DrawLine(New Pen(SystemColors.ControlDark), _
            e.Bounds.Left, e.Bounds.Bottom - 1, _
            e.Bounds.Right, e.Bounds.Bottom - 1)

        ' Drawn at a fixed point (1,1) of the header Graphics rather than relative to e.Bounds, so
        ' the icon sits at the left of the header row.
        e.Graphics.DrawIcon(My.Resources.お気に入り, 1, 1)


        f = e.Font
        rect = e.Bounds
        ' The text is shifted right by IconColWidth to clear the icon and up by one pixel; for
        ' bounds (0,0,120,20) the text rectangle becomes (IconColWidth,-1,120,20).
        rect.Offset(Thumbnail.IconColWidth, -1)
        e.Graphics.DrawString(e.Header.Text, f, Brushes.Black, rect, sf)

    End Sub

    ''' <summary>
    ''' Adds an extra icon only for nodes whose cShItem is flagged as an album data folder; other
    ''' nodes and nodes without a cShItem tag get nothing.
    ''' </summary>
    Private Sub DrawTreeViewIcon(ByVal g As Graphics, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs)

        Dim csi As cShItem
        Dim tmpIcon As Icon

        Try
            csi = DirectCast(e.Node.Tag, cShItem)

            If csi Is Nothing Then Exit Sub
            tmpIcon = Nothing

            If csi.FlagAlbumDataFolder Then
                tmpIcon = emAlbumDataTreeViewIcon

                ' The icon is placed just left of the node text: with Bounds.Left 40 and
                ' emSmallIconWidth 16 it starts at x = 22, and one pixel below the node top.
                e.Graphics.DrawIcon(tmpIcon, New System.Drawing.Rectangle(e.Node.Bounds.Left - emSmallIconWidth - 2, e.Node.Bounds.Top + 1, emSmallIconWidth, emSmallIconHeight))
            End If
        Catch
        End Try

    End Sub

    Private Sub Tv1_DrawNode(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) _
                Handles Tv1.DrawNode

        TVCustomDraw1(sender, e)
    End Sub

    ''' <summary>
    ''' Paints a Tv1 node by hand: background, text, an optional picture count, a focus frame for
    ''' the selected node, then the album-data icon.
    ''' </summary>
    Private Sub TVCustomDraw1(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs)

        Dim ForeColor As Color
        Dim BackColor As Color

        Dim csi As cShItem

        ForeColor = Tv1.ForeColor
        BackColor = Tv1.BackColor
        Try

            ' Precedence: while clickedNode is set, only that node is highlighted; otherwise the
            ' hover pair decides; only when all three are empty does the real selection get the
            ' highlight colours.
            If Not clickedNode Is Nothing Then
                If e.Node Is clickedNode Then
                    ForeColor = Color.White
                    BackColor = ToColor(RGBGrayColor)
                End If
            ElseIf (Not m_nodeHighlight Is Nothing) Or (Not m_OldnodeHighlight Is Nothing) Then
                If Not m_nodeHighlight Is Nothing AndAlso e.Node Is m_nodeHighlight Then
                    ForeColor = Color.White
                    BackColor = ToColor(RGBGrayColor)
                End If
                ' Checked after m_nodeHighlight, so if both fields hold the same node it is
                ' painted in the tree's normal colours.
                If Not m_OldnodeHighlight Is Nothing Then
                    If e.Node Is m_OldnodeHighlight Then
                        ' ここは必要ない　Ellipsisが消えてしまう
                        ForeColor = Tv1.ForeColor
                        BackColor = Tv1.BackColor
                    End If
                End If
                ' ここは必要ない　Ellipsisが消えてしまう

            Else
                If e.Node.IsSelected Then
                    ForeColor = Color.White
                    BackColor = ToColor(RGBGrayColor)
                End If

            End If
            Using bgBrush As New SolidBrush(BackColor)
                e.Graphics.FillRectangle(bgBrush, e.Node.Bounds)
            End Using

            'ノード上のテキストを白色で描画
            Dim sb As SolidBrush
            Dim NodeFont As Font
            Dim NumText As String
            Dim iNum As Integer
            sb = New SolidBrush(ForeColor)

            NodeFont = e.Node.NodeFont
            If NodeFont Is Nothing Then
                ' Nodes without their own font fall back to the sending tree's font, so text
                ' measurement and drawing match the tree.
                NodeFont = DirectCast(sender, TreeView).Font
            End If

            e.Graphics.DrawString(e.Node.Text, NodeFont, sb, e.Node.Bounds.Left, e.Node.Bounds.Top + 1)
            sb.Dispose()

            If cPublicVar.m_FlagShowPicNumOnOff Then
                csi = DirectCast(e.Node.Tag, cShItem)

                ' A node without a cShItem tag ends painting here, so it gets neither the focus
                ' frame nor the extra icon.
                If csi Is Nothing Then Exit Sub
                iNum = csi.PicNumInFolder
                ' A count of -1 or 0 shows nothing; 12 is shown as "(12)", drawn in blue just past
                ' the node's right edge.
                If iNum = -1 Or iNum = 0 Then
                    NumText = String.Empty
                Else
                    NumText = "(" + iNum.ToString + ")"
                End If

            Else
                NumText = String.Empty
            End If

            'ノード上のテキストを青色で描画
            sb = New SolidBrush(Color.Blue)
            e.Graphics.DrawString(NumText, NodeFont, sb, e.Node.Bounds.Right, e.Node.Bounds.Top + 1)
            sb.Dispose()
            '--------------------------------------'

            If e.Node.IsSelected Then
                Dim p As Pen
                p = New Pen(Color.Black)
                With e.Node.Bounds
                    ' The closed path uses Right - 1 and Bottom - 1 so the frame stays inside the
                    ' node bounds; a solid black pass is followed by a dotted ControlLight pass,
                    ' leaving a two-tone dashed frame.
                    Dim pts() As Point = { _
                                        New Point(.Left, .Top), New Point(.Right - 1, .Top), _
                                        New Point(.Right - 1, .Bottom - 1), _
                                        New Point(.Left, .Bottom - 1), _
                                        New Point(.Left, .Top)}
                    e.Graphics.DrawLines(p, pts)
                    p.Color = System.Drawing.SystemColors.ControlLight
                    p.DashStyle = Drawing.Drawing2D.DashStyle.Dot
                    e.Graphics.DrawLines(p, pts)
                    p.Dispose()
                End With
            End If
            DrawTreeViewIcon(e.Graphics, e)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs when a Tv1 node is selected: it resets the per-folder thumbnail state, works out the
    ''' folder path and button states, and shows the thumbnails unless m_FlagTVSelected is set.
    ''' </summary>
    Private Sub AfterNodeSelect(ByVal pathNames As String, ByVal tmpNode As TreeNode, ByVal CSI As cShItem) _
        Handles Tv1.ExpTreeNodeSelected

        ' The button is enabled only when the selected node has a parent.
        If tmpNode.Parent Is Nothing Then
            一つ上の階層へButton1.Enabled = False
        Else
            一つ上の階層へButton1.Enabled = True
        End If

        ' GPS and thumbnail-shown state belong to the previous folder, so they are cleared before
        ' the new folder is loaded.
        FlagGPSSearchingCompleted = False
        FlagGPSTempMarker = False

        ThumbGPS = Nothing
        ThumbAdded = Nothing
        FlagFolderThumbNailShown = False
        FlagListThumbNailShown = False

        DeleteFolderhIcon()


        Me.Cursor = System.Windows.Forms.Cursors.Default

        'ドラッグエンドドロップの時は、スキップ

        If cPublicVar.m_FlagTVSelected = False Then

            cAlbum1.ImageViewClose()

            ' The panorama-making form is closed on a folder change, except while the panorama
            ' save form is open.
            If Not cAlbum1.IsFormShown("frmPanoramaSave") Then
                If cAlbum1.IsFormShown("frmMakePanorama") Then
                    frmMakePanorama.Close()
                End If
            End If

        End If

        Dim cItem As cShItem
        cItem = DirectCast(tmpNode.Tag, cShItem)

        m_Csh1 = cItem
        cPublicVar.m_Tree1LastVirtualPath = tmpNode.Name

        ' The recycle bin has no file-system folder, so the node path is cleared, editing buttons
        ' are disabled and the method ends after recording the old mode and path.
        If tmpNode.Name.Equals(cPublicVar.m_RecycleBinVirtualPath) Then
            cPublicVar.m_FlagRecycleBin = True
            cPublicVar.m_Tree1NodePath = String.Empty

            If Not cPublicVar.m_FlagTVSelected Then
                RecycleBinShow(cItem.PIDL, cItem.relPIDL)
            End If

            m_OldThumbNailMode = cPublicVar.m_ThumbNailMode
            m_OldTree1LastVirtualPath = cPublicVar.m_Tree1LastVirtualPath
            btnThumbNailPicEdit.Enabled = False
            btnPicResize.Enabled = False
            btnReName.Enabled = False
            btnMakePanorama.Enabled = False
            btnThumbNailAutoLevel.Enabled = False
            btnThumbNailPicEdit.Enabled = False

            Exit Sub
        End If
        cPublicVar.m_FlagRecycleBin = False


        Dim Path As String = GetPathFromPIDL(cItem.PIDL)

        ' For a network host-name drive the path handed in by the tree is used instead of the path
        ' from the PIDL.
        If IsNetworkHostNameDrive(pathNames) Then
            Path = pathNames
        End If

        ' A folder that does not exist leaves an empty path, so later steps see no folder and the
        ' editing buttons are disabled.
        If Not DirectoryExists(Path) Then
            Path = String.Empty
            cPublicVar.m_Tree1NodePath = String.Empty

            btnThumbNailPicEdit.Enabled = False
            btnPicResize.Enabled = False
            btnReName.Enabled = False
            btnMakePanorama.Enabled = False
            btnThumbNailAutoLevel.Enabled = False
            btnThumbNailPicEdit.Enabled = False
        Else
            ' A trailing separator is added when missing: "C:\Pics" becomes "C:\Pics\", while
            ' "C:\" is kept as is.
            If Path <> String.Empty AndAlso _
               Not Path.Substring(Path.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                Path = Path & cPublicVar.m_strPathSeparatorChar
            End If
            cPublicVar.m_Tree1NodePath = Path
            mFileSave.m_frmThumbNailPicEditSaveAsFolderPath = Path

            btnThumbNailPicEdit.Enabled = True
            btnPicResize.Enabled = True
            btnReName.Enabled = True
            btnMakePanorama.Enabled = True
            btnThumbNailAutoLevel.Enabled = True
            btnThumbNailPicEdit.Enabled = True
        End If
        ' Tested on m_Tree1NodePath, which is empty when the folder does not exist.
        If IsAlbumTempDataFolder(cPublicVar.m_Tree1NodePath) Then
            cPublicVar.m_FlagTempFolder = True
        Else
            cPublicVar.m_FlagTempFolder = False
        End If

        If cPublicVar.m_FlagTVSelected = False Then
            If ThumbNailShow(Path, cItem.PIDL, cItem.relPIDL, True) = False Then

                ' End stops the whole program at once when the form was closed while thumbnails
                ' were loading.
                If FlagFormClosed Then End

                m_OldThumbNailMode = cPublicVar.m_ThumbNailMode
                m_OldTree1LastVirtualPath = cPublicVar.m_Tree1LastVirtualPath
                Exit Sub
            End If
        End If

        ' FlagTV1NewNodeSelected is only set when a real folder was found and intFileKen is at
        ' least 1.
        If Path <> String.Empty AndAlso intFileKen >= 1 Then
            FlagTV1NewNodeSelected = True
        End If

        ' The mode and virtual path are recorded on each of the three exits, so the next selection
        ' can compare against them.
        m_OldThumbNailMode = cPublicVar.m_ThumbNailMode
        m_OldTree1LastVirtualPath = cPublicVar.m_Tree1LastVirtualPath
    End Sub

    ''' <summary>
    ''' Shown only when Tv2 displays picture counts; it is centred horizontally in Split5.Panel2
    ''' using the label width and placed a third of the way down Tv2: with panel width 300, label
    ''' width 100, Tv2.Top 50 and height 300, it lands at (100, 150).
    ''' </summary>
    Public Sub ShowAlbumDataSearchBusy()

        If Not Tv2.ShowPicNum Then Exit Sub

        PanelAlbumDataNumSearch.Location = New Point( _
                CInt((Split5.Panel2.ClientRectangle.Width - lblAlbumDataSearchTV2Busy.Width) / 2), _
                CInt(Tv2.Top + (Tv2.Height / 3)))

        PanelAlbumDataNumSearch.Visible = True
        PanelAlbumDataNumSearch.BringToFront()
        ' Refresh paints at once, so the panel is visible even if the UI thread stays busy right
        ' after.
        PanelAlbumDataNumSearch.Refresh()
        lblAlbumDataSearchTV2Busy.Refresh()
        Label4.Refresh()
        Label4.BringToFront()

    End Sub
    Public Sub HideAlbumDataTV2Busy()
        PanelAlbumDataNumSearch.Visible = False
    End Sub

    Private Sub Tv2_BeforeSelect _
        (ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) _
        Handles Tv2.BeforeSelect

        ' While an album is being saved or opened, Tv2 selection changes are refused.
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            e.Cancel = True
        End If
    End Sub

    Private Sub Tv2_DrawNode(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) _
                Handles Tv2.DrawNode

        TVCustomDraw2(sender, e)
    End Sub

    ''' <summary>
    ''' Same painting steps as for Tv1, but only clickedNode or the real selection are highlighted,
    ''' the count depends on m_FlagShowAlbumDataNumOnOff and is drawn in red, and the starting
    ''' colours are taken from Tv1.
    ''' </summary>
    Private Sub TVCustomDraw2(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs)

        Dim ForeColor As Color
        Dim BackColor As Color

        Dim csi As cShItem

        ForeColor = Tv1.ForeColor
        BackColor = Tv1.BackColor

        Try
            If Not clickedNode Is Nothing Then
                If e.Node Is clickedNode Then
                    ForeColor = Color.White
                    BackColor = ToColor(RGBGrayColor)
                End If
            ElseIf e.Node.IsSelected Then
                ForeColor = Color.White
                BackColor = ToColor(RGBGrayColor)
            End If

            Using bgBrush As New SolidBrush(BackColor)
                e.Graphics.FillRectangle(bgBrush, e.Node.Bounds)
            End Using

            'ノード上のテキストを白色で描画
            Dim sb As SolidBrush
            Dim NodeFont As Font
            Dim NumText As String
            Dim iNum As Integer
            sb = New SolidBrush(ForeColor)

            NodeFont = e.Node.NodeFont
            If NodeFont Is Nothing Then
                NodeFont = DirectCast(sender, TreeView).Font
            End If

            e.Graphics.DrawString(e.Node.Text, NodeFont, sb, e.Node.Bounds.Left, e.Node.Bounds.Top + 1)
            sb.Dispose()

            If m_FlagShowAlbumDataNumOnOff Then
                csi = DirectCast(e.Node.Tag, cShItem)

                ' As in Tv1, a node without a cShItem tag ends painting here, without the focus
                ' frame or icon.
                If csi Is Nothing Then Exit Sub

                iNum = csi.PicNumInFolder
                If iNum = -1 Or iNum = 0 Then
                    NumText = String.Empty
                Else
                    NumText = "(" + iNum.ToString + ")"
                End If

            Else
                NumText = String.Empty
            End If

            'ノード上のテキストを白色で描画
            sb = New SolidBrush(Color.White)
            sb.Dispose()
            'ノード上のテキストを赤色で描画
            sb = New SolidBrush(Color.Red)
            e.Graphics.DrawString(NumText, NodeFont, sb, e.Node.Bounds.Right, e.Node.Bounds.Top + 1)
            sb.Dispose()

            If e.Node.IsSelected Then
                Dim p As Pen

                p = New Pen(Color.Black)
                With e.Node.Bounds
                    Dim pts() As Point = { _
                                        New Point(.Left, .Top), New Point(.Right - 1, .Top), _
                                        New Point(.Right - 1, .Bottom - 1), _
                                        New Point(.Left, .Bottom - 1), _
                                        New Point(.Left, .Top)}
                    e.Graphics.DrawLines(p, pts)
                    p.Color = System.Drawing.SystemColors.ControlLight
                    p.DashStyle = Drawing.Drawing2D.DashStyle.Dot
                    e.Graphics.DrawLines(p, pts)
                    p.Dispose()
                End With
            End If
            ''-------------------------
            DrawTreeViewIcon(e.Graphics, e)
        Catch
        End Try

    End Sub

    Private Sub Tv2_ExpTreeNodeSelected(ByVal pathNames As String, ByVal tmpNode As TreeNode, ByVal Item As cShItem) _
       Handles Tv2.ExpTreeNodeSelected

        ' Selections that happen before FlagFormLoad is set are ignored.
        If FlagFormLoad = False Then Exit Sub

        Me.Cursor = System.Windows.Forms.Cursors.Default

        Dim cItem As cShItem
        cItem = DirectCast(tmpNode.Tag, cShItem)

        m_Csh2 = cItem
        cPublicVar.m_Tree2LastVirtualPath = tmpNode.Name

        Dim Path As String = GetPathFromPIDL(cItem.PIDL)
        ' Same path rule as for Tv1: a missing folder gives an empty path, an existing one gets a
        ' trailing separator.
        If DirectoryExists(Path) = False Then
            Path = String.Empty
            cPublicVar.m_Tree2NodePath = String.Empty
        Else
            If Path <> String.Empty AndAlso _
                    Not Path.Substring(Path.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                Path = Path & cPublicVar.m_strPathSeparatorChar
            End If
            cPublicVar.m_Tree2NodePath = Path
        End If

        ' FlagCombo is True only while the address text is set here, marking that change as coming
        ' from the tree.
        FlagCombo = True

        If Path <> String.Empty Then
            ' The address box shows the path without its trailing separator: "D:\Album\" becomes
            ' "D:\Album".
            ComboAddress.Text = Path.Substring(0, Path.Length - 1)
        Else
            ComboAddress.Text = String.Empty
        End If

        FlagCombo = False
        ComboAddress.Refresh()

        If cPublicVar.m_FlagTVSelected = False Then
            AlbumFolderSearch(cPublicVar.m_Tree2NodePath)
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the file's extension is registered under HKEY_CLASSES_ROOT and that
    ''' file type has a command key for the verb given in extra; for example "a.jpg" with "open"
    ''' checks ".jpg", then the type name stored there followed by \shell\open\command.
    ''' </summary>
    Public Function FindAssociatedExecutableFile(ByVal fileName As String, ByVal extra As String) As Boolean
        Dim association As String
        Dim keyRoot As RegistryKey
        Dim command As String

        ' 拡張子に関連付けられているファイル形式を調べる
        ' (例: ".txt" -> ""txtfile"")
        association = Path.GetExtension(fileName)
        keyRoot = Registry.ClassesRoot.OpenSubKey(association)
        ' An unregistered extension ends the lookup with False.
        If keyRoot Is Nothing Then
            ' 拡張子が登録されていない場合
            Return (False)
        End If

        ' デフォルト値を取得する
        association = CStr(keyRoot.GetValue(String.Empty))
        keyRoot.Close()

        ' ファイル形式に割り当てられている動作に対するコマンドを調べる
        keyRoot = Registry.ClassesRoot.OpenSubKey( _
            String.Format("{0}\shell\{1}\command", association, extra))
        ' A file type with no command for the requested verb also gives False.
        If keyRoot Is Nothing Then
            ' 動作が登録されていない場合
            Return (False)
        End If

        ' デフォルト値を取得する
        command = CStr(keyRoot.GetValue(String.Empty))
        keyRoot.Close()

        Return (True)
        ' 実行ファイルのパスとコマンド ラインの書式が得られた
    End Function

    Private Sub ThumbNailPIDLFree()
        Dim i As Integer
        ' Frees each thumbnail PIDL from index 0 up to the upper bound reported by GetUbound.
        For i = 0 To GetUbound(ThumbNailpidlFQ, 0)
            FreePIDL(ThumbNailpidlFQ(i))
        Next
    End Sub

    ''' <summary>
    ''' Form-end cleanup: the thumbnail bitmaps are released first, then the catalog file is closed
    ''' only when catalogs are in use, and finally the collection PIDLs and thumbnail PIDLs are
    ''' freed.
    ''' </summary>
    Private Sub ThumbnailEndProc()
        DeleteThumbBitmap()

        If cPublicVar.m_FlagUseCatalog Then
            CloseCatalogFile()
        End If

        CollectionPIDLFree()
        ThumbNailPIDLFree()

    End Sub

End Class
End Namespace
