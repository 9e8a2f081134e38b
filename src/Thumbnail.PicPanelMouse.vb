' Handles pointer and drag activity over the thumbnail panel of the Thumbnail form.
' PicPanel_DragOver scrolls the view when the pointer is near the top or bottom edge. It then
' resolves the folder under the pointer and rejects targets that cannot take the drop.
' PicPanel_MouseMove has several jobs: resizing columns in list mode and catalog mode 2,
' highlighting the header cell under the pointer, starting file or folder drags, and choosing
' tooltips. The PtOn…LineHeader functions set the shared HeaderLineNO, which the matching
' Set…LineHeader routines then use as the divider to move. Drag state flags set in MouseMove
' before DoDragDrop are what DragOver reads while the drag runs.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Header row heights in pixels; they form the bottom edge of the hit rectangles around the
    ''' column dividers.
    ''' </summary>
    Private Const CatalogHeaderRowHeight As Integer = 25
    Private Const ListHeaderRowHeight As Integer = 22
    ''' <summary>
    ''' Sets e.Effect for drags that began on this panel or in Tv1. Each rejection sets None and
    ''' exits early, so a later check only runs if every earlier one passed.
    ''' </summary>
    Private Sub PicPanel_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PicPanel.DragOver
        Dim thissender As PictureBoxInPutKey = sender
        ' DragEventArgs coordinates are in screen space, so they are converted to panel client
        ' coordinates before the edge test and the GetIndex hit test.
        Dim MyPoint As Point = New Point(e.X, e.Y)
        Dim drop_point As Point = thissender.PointToClient(MyPoint)
        ' Static, so the time of the last auto-scroll survives between DragOver events.
        Static SaveTime As DateTime = Date.Now
        ' While an album save or open is in progress, no drop is accepted.
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' DragOver fires many times per second, so scrolling is throttled to one step per 300 ms
        ' or more. For example, events 150 ms apart scroll on every second event, because SaveTime
        ' is reset only when a scroll step is allowed.
        Dim longTime As Integer = CInt(Date.Now.Subtract(SaveTime).TotalMilliseconds)
        If longTime >= 300 Then
            If VScroll1.Visible Then
                ' Within MaxStep pixels of the top, the view scrolls up one step. Within MaxStep
                ' of the bottom, it scrolls down one step. With a height of 600 and MaxStep of 20,
                ' Y up to 20 scrolls up and Y above 580 scrolls down.
                If drop_point.Y <= MaxStep Then
                    PicPanelWheel(1)
                Else
                    If drop_point.Y > CType(sender, PictureBoxInPutKey).ClientRectangle.Height - MaxStep Then
                        PicPanelWheel(-1)
                    End If
                End If
            End If
            SaveTime = Date.Now
        End If

        Dim SelectedIndex, i, pos As Integer
        Dim strTargetFolderPath, strTargetFolderPath2, NodeText As String
        ' Only drags from panel pictures, panel folders or tree items are handled. Any other drag
        ' leaves e.Effect as it was.
        If Not cPublicVar.m_FlagThumbNailPicDragDrop And Not FlagTV1ItemDragDrop And Not FlagThumbNailFolderDragDrop Then
            If FlagAlbumPicDragDrop Then
                e.Effect = DragDropEffects.None
                Return
            End If
            If FlagThumbNailFolderDragDrop Then
                e.Effect = DragDropEffects.None
                Return
            End If
            Exit Sub
        End If
        ' Indices 0 to intFolderKen-1 are folder items, which this code resolves through
        ' GetShellFolderRealPath.
        SelectedIndex = GetIndex(drop_point.X, drop_point.Y)
        ' Pictures and folders dragged from the panel must land on a folder item. A tree-item drag
        ' outside a folder item falls through to the current folder, cDrawPicture.mstrPath.
        If cPublicVar.m_FlagThumbNailPicDragDrop Or FlagThumbNailFolderDragDrop Then
            If SelectedIndex < 0 Or SelectedIndex > intFolderKen - 1 Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        End If
        strTargetFolderPath = String.Empty : strTargetFolderPath2 = String.Empty
        If SelectedIndex >= 0 And SelectedIndex <= intFolderKen - 1 Then
            ' Q maps a display index to an item in the non-list modes and L does the same in list
            ' mode. The same split appears wherever an index is resolved to a path.
            If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                strTargetFolderPath = GetShellFolderRealPath(Q(SelectedIndex), True)
            Else
                strTargetFolderPath = GetShellFolderRealPath(L(SelectedIndex), True)
            End If
        Else
            strTargetFolderPath = cDrawPicture.mstrPath
        End If
        If strTargetFolderPath = String.Empty Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' Folders on a CD-ROM drive never accept a drop.
        If cAlbum1.GetDriveType(strTargetFolderPath) = IO.DriveType.CDRom Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' Adds a trailing separator so that the string comparisons below match paths regardless of
        ' how they were written.
        If Not strTargetFolderPath.Substring(strTargetFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            strTargetFolderPath += cPublicVar.m_strPathSeparatorChar
        End If

        ' For a panel folder drag, the source is the item recorded in ThumbNailArcIndex when
        ' MouseMove started the drag.
        If FlagThumbNailFolderDragDrop Then
            If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                strTargetFolderPath2 = GetShellFolderRealPath(Q(ThumbNailArcIndex), True)
            Else
                strTargetFolderPath2 = GetShellFolderRealPath(L(ThumbNailArcIndex), True)
            End If
            If strTargetFolderPath2 <> String.Empty Then
                If strTargetFolderPath2.Substring(strTargetFolderPath2.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    strTargetFolderPath2 += cPublicVar.m_strPathSeparatorChar
                End If
                ' A source ending in ":" plus a separator is a drive root such as C:\, and a drive
                ' root is never draggable.
                If strTargetFolderPath2.EndsWith(":" + cPublicVar.m_strPathSeparatorChar) Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            Else
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If strTargetFolderPath.Substring(strTargetFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                strTargetFolderPath += cPublicVar.m_strPathSeparatorChar
            End If
            ' Dropping a folder onto itself is refused.
            If strTargetFolderPath = strTargetFolderPath2 Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        ElseIf FlagTV1ItemDragDrop Then
            If m_nodeDrag Is Nothing Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            ' For a tree drag, the source path is read from the PIDL of the dragged node.
            strTargetFolderPath2 = cDrawPicture.GetPathFromPIDL(CInt(CType(m_nodeDrag.Tag, cShItem).PIDL))
            If strTargetFolderPath2 <> String.Empty Then
                If strTargetFolderPath2.Substring(strTargetFolderPath2.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    strTargetFolderPath2 += cPublicVar.m_strPathSeparatorChar
                End If
                If strTargetFolderPath2.EndsWith(":" + cPublicVar.m_strPathSeparatorChar) Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            Else
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            ' Dropping a tree folder into the folder that already contains it would change
            ' nothing, so it is refused.
            Dim ParentFolderName As String = cDrawPicture.GetParentFolderPath(strTargetFolderPath2)
            If ParentFolderName.Substring(ParentFolderName.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                ParentFolderName += cPublicVar.m_strPathSeparatorChar
            End If
            If ParentFolderName = strTargetFolderPath Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        End If
        ' Walks back through the target path and tests each prefix that ends in a separator
        ' against the source. Target D:\A\B\ with source D:\A\ gives D:\A\B\ first, then D:\A\,
        ' which matches, so a folder can never be moved into its own descendant.
        If FlagThumbNailFolderDragDrop Or FlagTV1ItemDragDrop Then
            NodeText = strTargetFolderPath
            If NodeText = String.Empty Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            pos = NodeText.Length - 1
            For i = pos To 0 Step -1
                If NodeText.Substring(i, 1) = cPublicVar.m_strPathSeparatorChar Then
                    NodeText = NodeText.Substring(0, i + 1)
                    If NodeText = strTargetFolderPath2 Then
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                End If
            Next i
        End If
        If strTargetFolderPath = String.Empty Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' The target must exist. Otherwise the effect is None.
        If cAlbum1.DirectoryExists(strTargetFolderPath) Then
            Dim target_di As New DirectoryInfo(strTargetFolderPath)
            ' A target whose attribute set is exactly ReadOnly refuses the drop.
            If (target_di.Attributes) = FileAttributes.ReadOnly Then
                e.Effect = DragDropEffects.None
            ElseIf m_FlagReadOnly = False Then
                ' Bit 8 of KeyState is the Ctrl key, which forces Copy. Without Ctrl, folder drags
                ' take the effect chosen for the source folder and picture drags Move; tree drags
                ' keep their current effect.
                If (e.KeyState And 8) = 8 Then
                    e.Effect = DragDropEffects.Copy
                Else
                    If FlagThumbNailFolderDragDrop Then
                        e.Effect = mSpecialFolder.SpecialFolderDragDropEffects(strTargetFolderPath2)
                    ElseIf cPublicVar.m_FlagThumbNailPicDragDrop Then
                        e.Effect = DragDropEffects.Move
                    End If
                End If
            Else
                ' When m_FlagReadOnly is set, only Copy is offered.
                e.Effect = DragDropEffects.Copy
            End If
        Else
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Reports whether the point lies within 5 pixels either side of one of the four list column
    ''' edges in the header row. It also records that edge in HeaderLineNO, or -1 on a miss. The
    ''' scroll offset is added first so the test uses content coordinates. With ListColWidth(1)=300,
    ''' HScrollValue=100 and x=203, content x is 303, which falls inside 295–305, so HeaderLineNO
    ''' becomes 1.
    ''' </summary>
    Private Function PtOnListLineHeader(ByVal x As Single, ByVal y As Single) As Boolean
        Dim rec2 As cAPIFunctions.RECTEx
        x = x + HScrollValue
        ' Reset first so that a miss, or any mode other than list mode, leaves -1.
        HeaderLineNO = -1
        If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
            'リストモード
            cAPIFunctions.SetRect(rec2, ListColWidth(0) - 5, 0, ListColWidth(0) + 5, ListHeaderRowHeight)
            If cAPIFunctions.PtInRect(rec2, CInt(x), CInt(y)) Then
                HeaderLineNO = 0
                Return True
            End If
            cAPIFunctions.SetRect(rec2, ListColWidth(1) - 5, 0, ListColWidth(1) + 5, ListHeaderRowHeight)
            If cAPIFunctions.PtInRect(rec2, CInt(x), CInt(y)) Then
                HeaderLineNO = 1
                Return True
            End If
            cAPIFunctions.SetRect(rec2, ListColWidth(2) - 5, 0, ListColWidth(2) + 5, ListHeaderRowHeight)
            If cAPIFunctions.PtInRect(rec2, CInt(x), CInt(y)) Then
                HeaderLineNO = 2
                Return True
            End If
            cAPIFunctions.SetRect(rec2, ListColWidth(3) - 5, 0, ListColWidth(3) + 5, ListHeaderRowHeight)
            If cAPIFunctions.PtInRect(rec2, CInt(x), CInt(y)) Then
                HeaderLineNO = 3
                Return True
            End If

        End If
        Return False
    End Function

    ''' <summary>
    ''' Moves the divider selected by HeaderLineNO to X, keeping at least IconColWidth from its
    ''' neighbours. A move outside that range is ignored, not clamped. The same offset is added to
    ''' every later edge, so the columns to the right keep their widths. With edges 100, 300, 450,
    ''' 600, divider 1 and X=320, the edges become 100, 320, 470, 620.
    ''' </summary>
    Private Sub SetListLineHeader(ByVal X As Single, ByVal Y As Single)

        X = X + HScrollValue
        If HeaderLineNO = 0 Then
            If X < IconColWidth Or X > ListColWidth(1) - IconColWidth Then Exit Sub
        ElseIf HeaderLineNO = 1 Then
            If X < ListColWidth(0) + IconColWidth Or X > ListColWidth(2) - IconColWidth Then Exit Sub
        ElseIf HeaderLineNO = 2 Then
            If X < ListColWidth(1) + IconColWidth Or X > ListColWidth(3) - IconColWidth Then Exit Sub
        ElseIf HeaderLineNO = 3 Then
            ' The last divider has no right-hand neighbour, so only its lower bound is checked.
            If X < ListColWidth(2) + IconColWidth Then Exit Sub
        End If
        Dim OldT_value As Integer = ListColWidth(HeaderLineNO)
        Dim offset As Integer = CType(X - OldT_value, Integer)
        PicPanel.Cursor = Cursors.VSplit
        For i As Integer = HeaderLineNO To 3
            ListColWidth(i) = ListColWidth(i) + offset
        Next i
        ' The last edge is the total content width, so it sizes the horizontal scroll bar.
        SetHScrollBar(ListColWidth(3), False)
        PicPanel.Refresh()
    End Sub
    ''' <summary>
    ''' Catalog mode 2 version of the divider hit test. It checks edges 1 to 5 against a 25-pixel
    ''' header, sets HeaderLineNO to the edge it finds, and never selects edge 0.
    ''' </summary>
    Private Function PtOnCatalog2LineHeader(ByVal X As Single, ByVal Y As Single) As Boolean
        Dim rec2 As cAPIFunctions.RECTEx
        X = X + HScrollValue
        HeaderLineNO = -1
        If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode2 Then
            'カタログモード２
            For I As Integer = 1 To 5
                cAPIFunctions.SetRect(rec2, CatalogModeColWidth2(I) - 5, 0, CatalogModeColWidth2(I) + 5, CatalogHeaderRowHeight)
                If cAPIFunctions.PtInRect(rec2, CInt(X), CInt(Y)) Then
                    HeaderLineNO = I
                    Return True
                End If
            Next I
        End If
        Return False
    End Function

    ''' <summary>
    ''' Moves catalog divider HeaderLineNO and every later one by the same offset. Only the left
    ''' bound, IconColWidth past the previous edge, is enforced. HeaderLineNO-1 stays in range
    ''' because the hit test only yields 1 to 5.
    ''' </summary>
    Private Sub SetCatalog2LineHeader(ByVal X As Single, ByVal Y As Single)
        X = X + HScrollValue
        If X < CatalogModeColWidth2(HeaderLineNO - 1) + IconColWidth Then Exit Sub

        PicPanel.Cursor = Cursors.VSplit
        Dim OldT_value As Integer = CatalogModeColWidth2(HeaderLineNO)
        Dim offset As Integer = CType(X - OldT_value, Integer)
        For i As Integer = HeaderLineNO To 5
            CatalogModeColWidth2(i) = CatalogModeColWidth2(i) + offset
        Next i
        SetHScrollBar(CatalogModeColWidth2(5), False)
        PicPanel.Refresh()
    End Sub
    ''' <summary>
    ''' Clears any header-cell highlight, repainting only if one was shown, and marks the pointer as
    ''' off the panel.
    ''' </summary>
    Private Sub PicPanel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles PicPanel.MouseLeave
        If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
            If InHeaderNo <> -1 Then
                InHeaderNo = -1
                PicPanel.Refresh()
            End If
        ElseIf cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode2 Then
            If InHeaderNo <> -1 Then
                InHeaderNo = -1
                PicPanel.Refresh()
            End If
        End If
        FlagMouseOnPicPanel = False
    End Sub
    ''' <summary>
    ''' Runs five stages in order: focus handling, column resize or cursor update, header hover,
    ''' drag start and tooltips. The whole body is wrapped so that errors are shown in a message box
    ''' instead of escaping the event.
    ''' </summary>
    Private Sub PicPanel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPanel.MouseMove
        Dim button As MouseButtons = e.Button
        Dim dataPaths() As String : Dim data As DataObject
        Try
            ' When no album data is being read and this form is the active, activated window, the
            ' panel takes focus, unless the address combo has it.
            If Not mFileOpenNew.m_FlagReadAlbumDataBusy Then
                Dim ActWin As Integer = cAPIFunctions.GetActiveWindow()
                If ActWin = Me.Handle.ToInt32 Then
                    If FlagFormActivated = True Then
                        If FlagPicPanelGetFocus = False Then
                            If ComboAddress.Focused = False Then
                                PicPanel.Select()
                            End If
                        End If
                    End If
                End If
            Else
                ' While album data is being read and the status form is open, the album form's
                ' cursor is reset to the default.
                If cAlbum1.IsFormShown("frmPicStatus") = True Then
                    cAlbum1.m_AlbumForm.Cursor = Cursors.Default
                End If
            End If
            If button = Windows.Forms.MouseButtons.Left Then
                ' While FlagLineMove is set, the left-button drag resizes a column and returns,
                ' skipping the drag and tooltip stages.
                If FlagLineMove = True Then
                    If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                        SetListLineHeader(e.X, e.Y)
                        Exit Sub
                    ElseIf cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode2 Then
                        SetCatalog2LineHeader(e.X, e.Y)
                        Exit Sub
                    End If
                Else
                    ' Left button held without a divider drag: only the cursor changes, to a split
                    ' cursor over a divider.
                    If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                        If PtOnListLineHeader(e.X, e.Y) = True Then
                            CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.VSplit
                        Else
                            CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Default
                        End If
                    ElseIf cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode2 Then
                        If PtOnCatalog2LineHeader(e.X, e.Y) = True Then
                            CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.VSplit
                        Else
                            CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Default
                        End If
                    End If
                End If
            Else
                ' No button held: hovering over a divider clears the header highlight. Elsewhere
                ' the header cell under the pointer is highlighted, and the panel repaints on
                ' every move inside a cell and once more when the pointer leaves one.
                Dim OldInHeaderNo As Integer
                If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                    OldInHeaderNo = InHeaderNo
                    If PtOnListLineHeader(e.X, e.Y) = True Then
                        CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.VSplit
                        If OldInHeaderNo <> -1 Then
                            InHeaderNo = -1
                            PicPanel.Refresh()
                        End If
                    Else
                        CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Default
                        InHeaderNo = GetListHeaderIndex(e.X, e.Y)
                        If InHeaderNo <> -1 Then
                            PicPanel.Refresh()
                        Else
                            If OldInHeaderNo <> -1 Then
                                PicPanel.Refresh()
                            End If
                        End If
                    End If
                ElseIf cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode2 Then
                    OldInHeaderNo = InHeaderNo
                    If PtOnCatalog2LineHeader(e.X, e.Y) = True Then
                        CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.VSplit
                        If OldInHeaderNo <> -1 Then
                            InHeaderNo = -1
                            PicPanel.Refresh()
                        End If
                    Else
                        CType(sender, System.Windows.Forms.PictureBox).Cursor = Cursors.Default
                        InHeaderNo = GetCatalog2HeaderIndex(e.X, e.Y)
                        If InHeaderNo <> -1 Then
                            PicPanel.Refresh()
                        Else
                            If OldInHeaderNo <> -1 Then
                                PicPanel.Refresh()
                            End If
                        End If
                    End If
                End If
            End If
            ' A drag starts once the pointer, with the left button held after a press on the
            ' panel, leaves dragBox.
            If FlagThumbnailMouseDown = True AndAlso button = MouseButtons.Left AndAlso dragBox <> Rectangle.Empty AndAlso Not dragBox.Contains(e.X, e.Y) Then
                If FlagThumbnailMouseDown = False Then Exit Sub
                ' Items are never dragged out of the recycle bin view.
                If cPublicVar.m_FlagRecycleBin Then Exit Sub
                Dim SelectedIndex As Integer = GetIndex(e.X, e.Y)
                If SelectedIndex = -1 Then Exit Sub

                Dim ret As DragDropEffects
                Dim i As Integer
                ' Recorded before DoDragDrop so that DragOver can identify the source while the
                ' drag runs.
                ThumbNailArcIndex = SelectedIndex
                m_nodeDrag = Tv1.SelectedNode
                ' A folder item is dragged as a single path. The flags are set first because
                ' DragOver reads them.
                If SelectedIndex <= intFolderKen - 1 Then
                    cPublicVar.m_FlagThumbNailPicDragDrop = False
                    FlagThumbNailFolderDragDrop = True
                    ReDim dataPaths(0)
                    If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                        dataPaths(0) = GetShellFolderRealPath(Q(ThumbNailArcIndex), True)
                    Else
                        dataPaths(0) = GetShellFolderRealPath(L(ThumbNailArcIndex), True)
                    End If
                    data = New DataObject(DataFormats.FileDrop, dataPaths)
                    ' DoDragDrop blocks until the drop completes or is cancelled, so the code
                    ' after it runs only once the drag has ended.
                    ret = CType(sender, System.Windows.Forms.PictureBox).DoDragDrop(data, DragDropEffects.Copy Or DragDropEffects.Move)
                Else
                    If CheckIfHEICFileInclude() Then
                        mWPD.ShowHEICMessage()
                    End If
                    ' A picture drag needs a selection. PicNumStorage is read from 1 with a +1
                    ' offset into strMyFile. For example, entries 0 and 4 give mstrPath plus
                    ' strMyFile(1) and strMyFile(5).
                    If cPublicVar.m_SelectedTotalNum = 0 Then Exit Sub
                    FlagThumbNailFolderDragDrop = False
                    cPublicVar.m_FlagThumbNailPicDragDrop = True
                    ReDim dataPaths(cPublicVar.m_SelectedTotalNum - 1)
                    For i = 1 To cPublicVar.m_SelectedTotalNum
                        dataPaths(i - 1) = cDrawPicture.mstrPath + cDrawPicture.strMyFile(cPublicVar.PicNumStorage(i) + 1)
                    Next i
                    data = New DataObject(DataFormats.FileDrop, dataPaths)
                    ret = CType(sender, System.Windows.Forms.PictureBox).DoDragDrop(data, DragDropEffects.Copy Or DragDropEffects.Move)
                End If
                dragBox = Rectangle.Empty
                ' If the first dragged path no longer exists after the drop, the current folder or
                ' recycle bin view is reloaded to reflect the change.
                If SelectedIndex <= intFolderKen - 1 Then
                    If Not IO.Directory.Exists(dataPaths(0)) Then
                        If m_Csh1 IsNot Nothing Then
                            If cPublicVar.m_FlagRecycleBin = False Then
                                ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
                            Else
                                RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                                RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                            End If
                        End If
                    End If
                Else
                    If Not IO.File.Exists(dataPaths(0)) Then
                        If m_Csh1 IsNot Nothing Then
                            If cPublicVar.m_FlagRecycleBin = False Then
                                ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
                            Else
                                RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                                RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                            End If
                        End If
                    End If
                End If
                ' Clears the tree highlight and all drag flags so that the next DragOver sees no
                ' drag in progress.
                clickedNode = Nothing : m_OldnodeHighlight = Nothing : m_nodeHighlight = Nothing
                Tv1.Refresh()
                FlagThumbNailFolderDragDrop = False : cPublicVar.m_FlagThumbNailPicDragDrop = False : mSSTabDefs.m_FlagNotCustomDraw = False
                dragBox = Rectangle.Empty
            End If
            If Not mFileOpenNew.m_FlagReadAlbumDataBusy Then
                If PicPanel.Visible = False Then Exit Sub
                If ComboAddress.Focused = False Then
                    PicPanel.Select()
                End If
                ' Tooltips are skipped while the album layout is drawing or no tooltip exists.
                If cAlbumLayout.m_FlagDraw Then Exit Sub
                If ToolTip1 Is Nothing Then Exit Sub
                Dim OnGPSmarker As Boolean = Me.OnGPSMarker(e.X, e.Y)
                Dim OnThumbAdd As Boolean = OnThumbAdded(e.X, e.Y)
                Dim LabelFileNameIndex As Integer = GetLabelFileNameRealIndex(e.X, e.Y)
                ' Tooltip priority runs GPS marker first, then the added-to-album mark, then the
                ' file-name label, then the date label.
                If OnGPSmarker Then
                    If ToolTip1.GetToolTip(PicPanel) <> "GPS情報あり" Then
                        ToolTip1.SetToolTip(PicPanel, "GPS情報あり")
                    End If
                ElseIf OnThumbAdd Then
                    If ToolTip1.GetToolTip(PicPanel) <> "アルバム追加済" Then
                        ToolTip1.SetToolTip(PicPanel, "アルバム追加済")
                    End If
                ElseIf LabelFileNameIndex <> -1 Then
                    If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ThumbNailMode Then
                        ToolTip1.SetToolTip(PicPanel, String.Empty)
                    End If
                    If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ThumbNailMode Then
                        ' The tooltip is cleared when the label index changes. It is rebuilt only
                        ' when the index differs from the cached m_LabelFileNameIndex, which
                        ' avoids recomputing file info on every move.
                        If OldLabelIndex <> LabelFileNameIndex Then
                            ToolTip1.SetToolTip(PicPanel, String.Empty)
                        End If
                        If ThumbFileName IsNot Nothing Then
                            If LabelFileNameIndex <> m_LabelFileNameIndex Then
                                ToolTip1.SetToolTip(PicPanel, GetThumbNailFileInfo(ThumbFileName(Q(LabelFileNameIndex)), LabelFileNameIndex))
                                m_LabelFileNameIndex = LabelFileNameIndex
                            End If
                        End If
                    End If
                Else
                    If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ThumbNailMode Then
                        ToolTip1.SetToolTip(PicPanel, String.Empty)
                    End If
                    If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ThumbNailMode Then
                        ' With FlagDate set, date labels show a tooltip with the item's update
                        ' time, cached by m_LabelFileDateIndex in the same way as the name
                        ' tooltip.
                        If FlagDate Then
                            LabelFileNameIndex = GetLabelFileDateRealIndex(e.X, e.Y)
                            If LabelFileNameIndex <> -1 Then
                                If OldLabelIndex <> LabelFileNameIndex Then
                                    ToolTip1.SetToolTip(PicPanel, String.Empty)
                                End If
                                If ThumbDateTime IsNot Nothing Then
                                    If LabelFileNameIndex <> m_LabelFileDateIndex Then
                                        ToolTip1.SetToolTip(PicPanel, "更新日時：" & VB.Space(1) & ThumbDateTime(Q(LabelFileNameIndex)))
                                        m_LabelFileDateIndex = LabelFileNameIndex
                                    End If
                                End If
                            Else
                                ToolTip1.SetToolTip(PicPanel, String.Empty)
                                m_LabelFileDateIndex = -1
                            End If
                        Else
                            ToolTip1.SetToolTip(PicPanel, String.Empty)
                        End If
                    End If
                    ' Resetting the name cache makes a return to the same name label rebuild its
                    ' tooltip.
                    m_LabelFileNameIndex = -1
                End If
                OldLabelIndex = LabelFileNameIndex
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the point lies on a GPS marker drawn at the bottom-left of a visible
    ''' thumbnail cell. Slot nn sits at column nn Mod m_colConst and row nn \ m_colConst. With
    ''' m_colConst=4, nn=5 is column 1, row 1; with MyW=120 and HBT=10, the cell's left edge is 140.
    ''' Adding m_PicRow*m_colConst turns a visible slot into an absolute index before Q maps it into
    ''' ThumbGPS.
    ''' </summary>
    Private Function OnGPSMarker(ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim mybit As cPublicVar.BitmapEx
        Dim i, k, m, n, nn As Integer
        Dim rec2 As cAPIFunctions.RECTEx
        Try
            If cDrawPicture.GetUbound(ThumbGPS, 0) = -1 Then Return False
            If FlagGPSTempMarker = False Then Return False
            If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ThumbNailMode Then
                ' The marker size comes from the bitmap. With no handle, mybit keeps zero width
                ' and height.
                If hGPSMarkerBitmap <> 0 Then
                    cAPIFunctions.GetBitmapObject(hGPSMarkerBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), mybit)
                End If
                Dim iWidth, iHeight As Integer
                iWidth = mybit.bmWidth : iHeight = mybit.bmHeight
                For nn = 0 To intThumbKen - 1
                    k = nn Mod m_colConst : m = nn \ m_colConst
                    n = k * (MyW + HBT) + HBT : i = m * totalBT + VBT
                    cAPIFunctions.SetRect(rec2, n, i + MyH - iHeight, n + iWidth, i + MyH)
                    ' Skips slots whose mapped index falls past the end of ThumbGPS.
                    If Not Q(nn + m_PicRow * m_colConst) > cDrawPicture.GetUbound(ThumbGPS, 0) Then
                        If ThumbGPS(Q(nn + m_PicRow * m_colConst)) Then
                            If cAPIFunctions.PtInRect(rec2, x, y) Then
                                Return True
                            End If
                        End If
                    End If
                Next nn
            End If
            Return False
        Catch
            ' Any error during the hit test counts as not on a marker.
            Return False
        End Try
    End Function

End Class
End Namespace
