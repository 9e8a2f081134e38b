Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail

#Region "フォームの表示・大きさ"
    ''' <summary>
    ''' The window is on screen: the panes are laid out for the saved mode (MainFormControlInitialize),
    ''' the splash goes, and the start is recorded as complete.
    ''' </summary>
    Private Sub Thumbnail_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' .NET raises Shown once Load has returned (a posted message); Mono raises it inside Load,
        ' where Load shows the form (Thumbnail.FormLoad.vb), so the work is posted here the same way.
        BeginInvoke(New MethodInvoker(AddressOf ThumbnailShown))
    End Sub

    Private Sub ThumbnailShown()
        If emFlagLoadCompleted = False Then Exit Sub
        FlagFormLoad = True
        MainFormControlInitialize()
        FlagFormShown = True
        m_MainFormShow = True
        OldScaleWidth = ClientRectangle.Width
        OldScaleHeight = ClientRectangle.Height
        OldWindowState = WindowState
        If cPublicVar.m_FlagfrmSplashShow = True Then
            If cAlbum1.IsFormShown("frmSplash") Then frmSplash.Close()
            cPublicVar.m_FlagfrmSplashShow = False
        End If
        ' The start folder, on which MainFormControlInitialize put the tree without showing it
        ' (m_FlagTVSelected), is shown once, as choosing it in the tree does.
        TV1DoSelect(cPublicVar.m_Tree1LastVirtualPath, True, False)
        ' A file given on the command line (cDrawPicture.IsBootFromFile, during Load).
        Select Case cPublicVar.m_FlagBootFromFile
            Case cPublicVar.BootFileType.MM_PICTYPE
                ' its folder is the one shown: the picture is selected
                Dim n As Integer = GetBootFileNum(cDrawPicture.m_BootFilePath)
                If n >= 0 Then
                    SelectOneThumbNail(n)
                    FlagThumbnailSelected = True
                    PicPanel.Refresh()
                    StatusStripRefresh(StatusStrip1)
                End If
            Case cPublicVar.BootFileType.MM_ALBUMTYPE
                OpenBootAlbumFile(cDrawPicture.m_BootFilePath)
            Case cPublicVar.BootFileType.MM_ALBUMBACKUP
                ' 「復元する」 in frmAlbumBackUpInfo (Load kept the temporary folders)
                OpenAlbumBackUp()
        End Select
        ' A downloaded update notice waits until the window is shown.
        If FlagUpDateInfoFileDownLoaded And FlagDownLoadFileChecked = False Then
            CheckDownLoadedUpDateInfoFile()
            FlagDownLoadFileChecked = True
        End If
        ' The start finished: the next start does not warn (ReadLastBootKeyAndReturnSuccessOrNot).
        cDrawPicture.DeleteLastBootKeyValue()
    End Sub

    ''' <summary>
    ''' Reads the album (.alm) or template (.almt) the program was started with, as the open dialog
    ''' does with a chosen file (mFileOpenNew.AlbumOpenDialog): the kind follows the extension.
    ''' </summary>
    Private Sub OpenBootAlbumFile(ByVal strFilePath As String)
        If System.IO.Path.GetExtension(strFilePath).ToUpper = ".ALMT" Then
            cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate
            OptAlbumTemplate.Checked = True
        Else
            cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData
            OptAlbumData.Checked = True
        End If
        Dim strFolderPath As String = cDrawPicture.GetParentFolderPath(strFilePath)
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        ReadAlbumFile(strFilePath, strFolderPath, System.IO.Path.GetFileNameWithoutExtension(strFilePath))
    End Sub

    ''' <summary>
    ''' Reads back the album that the automatic backup left after an abnormal end: each group's data
    ''' in its temporary folder (the files IsAlbumBackUpDataValid checked) is opened as a backup (its
    ''' pictures are there already), into its own tab, in the order and with the names backupdata.alm
    ''' lists; the tabs show their names and photo counts, then the first group is shown.
    ''' </summary>
    Private Sub OpenAlbumBackUp()
        ' the group count of the backup (10 or 15), as the 最大グループ数 menu sets it
        If cAlbumMultiShow.m_AlbumTabNum <> cAlbumBackUp.GetBackUpAlbumTabNum() Then
            cAlbumMultiShow.m_AlbumTabNum = cAlbumBackUp.GetBackUpAlbumTabNum()
            cAlbumGroupNum.ChangeCustomTabControlTabNum(TabControl2)
        End If
        ' the groups' order and names as backupdata.alm's group list holds them (album number and name, tab by tab)
        Dim n, c As Integer, f() As Boolean = Nothing, g() As String = Nothing, no() As Integer = Nothing
        If mFileOpenNewest.GetGroupAlbumDataInfo(cPublicVar.m_AlbumTempDataParentFolderPath & cAlbumBackUp.m_BackUpDataFileName, n, f, g, no, c, False) Then
            For i As Integer = 0 To Math.Min(g.Length, cAlbumMultiShow.m_AlbumTabNum) - 1
                cAlbumMultiShow.mP(i) = CInt(Val(g(i).Substring(0, 2))) - 1
                cAlbumMultiShow.SetAlbumGroupName(i, g(i).Substring(2))
            Next
        End If
        For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            Dim strFolder As String = cAlbumMultiShow.GetAlbumTempDataFolderPath(i)
            Dim strFile As String = strFolder & cAlbumMultiShow.GetDefaultGroupFolderName(cAlbumMultiShow.GetAlbumIndex(i)) & ".alb"
            If System.IO.File.Exists(strFile) Then
                cAlbumMultiShow.m_AlbumTabIndex = i
                cPublicVar.m_AlbumTempDataFolderPath = strFolder
                mFileOpenNew.AlbumFileOpen(strFile, strFolder, False, True)
            End If
        Next
        cAlbumMultiShow.m_AlbumTabIndex = 0
        cPublicVar.m_AlbumTempDataFolderPath = cAlbumMultiShow.GetAlbumTempDataFolderPath(0)
        cAlbumMultiShow.AlbumMultiShowSetData(0)
        For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            cAlbumMultiShow.SetTabPageText(TabControl2, i, cPublicVar.m_FlagMode, True, False)
        Next
        OpenSubProc()
    End Sub

    ''' <summary>The panes follow the window's size (not while it is minimized or being dragged).</summary>
    Private Sub Thumbnail_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If FlagFormShown = False Then Exit Sub
        If WindowState = FormWindowState.Minimized Then
            FlagOldWindowStateMinimized = True
            Exit Sub
        End If
        If FlagResizing Then Exit Sub
        If WindowState <> OldWindowState Or FlagOldWindowStateMinimized Then
            FlagOldWindowStateMinimized = False
            OldWindowState = WindowState
            ArrangeForScreenMode()
        End If
    End Sub

    Private Sub Thumbnail_ResizeBegin(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeBegin
        FlagResizing = True
    End Sub

    Private Sub Thumbnail_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
        FlagResizing = False
        If FlagFormShown = False Then Exit Sub
        If ClientRectangle.Width <> OldScaleWidth Or ClientRectangle.Height <> OldScaleHeight Then
            ArrangeForScreenMode()
        End If
    End Sub

    ''' <summary>Lays the window out again with the routine of the present screen mode.</summary>
    Private Sub ArrangeForScreenMode()
        OldScaleWidth = ClientRectangle.Width
        OldScaleHeight = ClientRectangle.Height
        Select Case cPublicVar.m_FlagMode
            Case cPublicVar.AlbumModeSelection.ViewerMode, cPublicVar.AlbumModeSelection.AlbumSplitMode
                ViewerChange(False)
            Case cPublicVar.AlbumModeSelection.OnlyAlbumMode
                OnlyAlbumShow()
            Case Else
                ScreenChange(False)
        End Select
    End Sub

    ''' <summary>
    ''' Timer1 is declared with the window but no code of the program starts it or reads its state,
    ''' so a tick does no work: it only stops the timer, should it be started.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Timer1.Stop()
    End Sub

    ''' <summary>
    ''' A thumbnail dropped on a picture frame, or on a box without its own drop (a title, or a
    ''' comment beside a hidden small figure), is taken as a drop on picture m_DragOverIndex once the
    ''' drag has ended (as in frmAlbum).
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer3.Tick
        Timer3.Enabled = False
        Dim Index As Integer = m_DragOverIndex
        If Index < 0 Then Exit Sub
        DropThumbnailPictureToAlbum(Index)
        emFlagReserveThumbNailPicDragDrop = False
        m_DragOverIndex = -1
        cAlbum1.PagePanelRefresh()
    End Sub

    ''' <summary>A thumbnail dropped on picture frame Index (cAlbumLayout joins ExPic_DragDrop by its name): added there by Timer3.</summary>
    Private Sub ExPic_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If cPublicVar.m_FlagThumbNailPicDragDrop = False Then Exit Sub
        m_DragOverIndex = CType(sender, PictureBoxEx).Tag
        emFlagReserveThumbNailPicDragDrop = cPublicVar.m_FlagThumbNailPicDragDrop
        Timer3.Enabled = True
    End Sub

    ''' <summary>
    ''' A press on picture frame Index (joined by its name like ExPic_DragDrop) selects its picture
    ''' as a press on its title or comment does; the multi-selection follows the modifiers
    ''' (SetSelectedPicNumArrayForMouseDown, Ctrl on release in ExPic_MouseUp).
    ''' </summary>
    Private Sub ExPic_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        PanelColorVisibleFalse()
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Dim Index As Integer = CType(sender, PictureBoxEx).Tag
        Dim PicNum As Integer = cPageAttribute.GetPicNum(Index)
        Dim ctrl_key As Keys = Control.ModifierKeys
        If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage Then
            cPublicVar.m_FlagPageSelected = True
            cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + If(Index < cPageAttribute.GetKosu(cPublicVar.m_PageNumL), 0, 1)
            cAlbum1.SetPageAttribute(Me)
            MenuEnablePageHandle()
        End If
        FlagExPicMouseDown = True
        ExPicGotFocus(Index)
        cPublicVar.m_PicAddIndex = Index
        cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL
        cPublicVar.m_SelectedPicNum = PicNum
        If ctrl_key <> Keys.Control Then cAlbum1.PagePanelRefresh()
        cAlbum1.SetSelectedPicNumArrayForMouseDown(e.Button, ctrl_key, PicNum)
        ' A right press on several selected pictures opens their menu, as in the album list window.
        If e.Button = MouseButtons.Right Then
            If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0 Then PopUpMultiMenuEnableHandle()
            CType(sender, Control).ContextMenuStrip = If(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0, mnuMultiPicSelect, mnuPicture)
        End If
        StatusStripPicInfoShow(StatusStrip1, PicNum)
    End Sub

    Private Sub ExPic_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim PicNum As Integer = cPageAttribute.GetPicNum(CType(sender, PictureBoxEx).Tag)
        cAlbum1.SetSelectedPicNumArrayForMouseUp(e.Button, Control.ModifierKeys, PicNum)
        cAlbum1.PagePanelRefresh()
        MenuEnablePicHandle(PicNum)
    End Sub

    ''' <summary>A double click on a picture opens the photo detail editor on it, as the picture menu's first item does.</summary>
    Private Sub ExPic_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        mnuPictureEdit_Click(mnuPictureEdit(0), e)
    End Sub

    ''' <summary>Leaving the window closes the colour palette.</summary>
    Private Sub Thumbnail_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
        PanelColorVisibleFalse()
    End Sub

    ''' <summary>Load makes the folder / album-data tabs owner-drawn: their text, the selected one on white.</summary>
    Private Sub TabControl1_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles TabControl1.DrawItem
        Dim r As Rectangle = TabControl1.GetTabRect(e.Index)
        If e.Index = TabControl1.SelectedIndex Then
            e.Graphics.FillRectangle(Brushes.White, r)
        Else
            e.Graphics.FillRectangle(SystemBrushes.Control, r)
        End If
        Using sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString(TabControl1.TabPages(e.Index).Text, TabControl1.Font, SystemBrushes.ControlText, New RectangleF(r.X, r.Y, r.Width, r.Height), sf)
        End Using
    End Sub
#End Region

#Region "サムネイル欄のマウス"
    ''' <summary>
    ''' Selects thumbnails: a click selects one, Ctrl adds or removes one, Shift selects the range from
    ''' the last one. A right click on a picture keeps the selection and opens the picture menu; on
    ''' the empty pane the paste menu. A left press may start dragging the selection.
    ''' </summary>
    Private Sub PicPanel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PicPanel.MouseDown
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        PanelColorVisibleFalse()
        FlagPicPanelGetFocus = True
        PicPanel.Select()

        Dim Pos As Integer = GetThumbNailPosAt(e.X, e.Y)
        If Pos < 0 Then
            ' Empty part of the pane.
            If e.Button = MouseButtons.Left Then
                ThumbNailPictFolderDeselect()
                cPublicVar.m_SelectedTotalNum = 0
                FlagThumbnailSelected = False
                cAlbum1.写真追加EnabledChange(False)
                PicPanel.Refresh()
                StatusStripRefresh(StatusStrip1)
            ElseIf e.Button = MouseButtons.Right Then
                PicPanel.ContextMenuStrip = If(mstrPath <> String.Empty, mnuThumbNailPaste, Nothing)
            End If
            Exit Sub
        End If

        If Pos < intFolderKen Then
            ' A folder tile.
            FolderLabelNameIndex = Pos
            FlagFolderLabelNameSelected = True
            WorkIndex = Pos
            cPublicVar.m_SelectedTotalNum = 0
            FlagThumbnailSelected = False
            If e.Button = MouseButtons.Left Then FlagThumbnailMouseDown = True
            If e.Button = MouseButtons.Right Then
                FlagFolderEditFrom = If(m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode, FolderEditFrom.FromListThumbNail, FolderEditFrom.FromThumbNail)
                PicPanel.ContextMenuStrip = mnuFolderEdit
            End If
            PicPanel.Refresh()
            Exit Sub
        End If

        FlagFolderLabelNameSelected = False
        Dim FileIndex As Integer = Pos - intFolderKen
        WorkIndex = Pos
        FlagThumbNailEditFrom = If(m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode, ThumbNailEditFrom.FromListThumbNail, ThumbNailEditFrom.FromThumbNail)

        Dim already As Boolean = IsThumbIndexSelected(FileIndex)
        If e.Button = MouseButtons.Right Then
            If Not already Then SelectOneThumbNail(FileIndex)
            PicPanel.ContextMenuStrip = mnuThumbNailEdit
        ElseIf (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            If already Then
                RemoveThumbSelection(FileIndex)
            Else
                cPublicVar.m_SelectedTotalNum += 1
                EnsurePicNumStorage(cPublicVar.m_SelectedTotalNum)
                cPublicVar.PicNumStorage(cPublicVar.m_SelectedTotalNum) = FileIndex
            End If
            cAlbum1.m_LastSelectedNum = FileIndex
        ElseIf (Control.ModifierKeys And Keys.Shift) = Keys.Shift AndAlso cPublicVar.m_SelectedTotalNum > 0 Then
            Dim first As Integer = cAlbum1.m_LastSelectedNum
            Dim a As Integer = Math.Min(first, FileIndex)
            Dim b As Integer = Math.Max(first, FileIndex)
            cPublicVar.m_SelectedTotalNum = 0
            EnsurePicNumStorage(b - a + 1)
            For i As Integer = a To b
                cPublicVar.m_SelectedTotalNum += 1
                cPublicVar.PicNumStorage(cPublicVar.m_SelectedTotalNum) = i
            Next
        Else
            If Not already Then SelectOneThumbNail(FileIndex)
            If e.Button = MouseButtons.Left Then
                FlagThumbnailMouseDown = True
                Dim dragSize As Size = SystemInformation.DragSize
                dragBox = New Rectangle(New Point(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2)), dragSize)
            End If
        End If
        FlagThumbnailSelected = cPublicVar.m_SelectedTotalNum > 0
        ThumbViewMouseDownIndex = FileIndex
        cAlbum1.写真追加EnabledChange(cPublicVar.m_SelectedTotalNum >= 1)
        PicPanel.Refresh()
        PicThumbView.Refresh()
        StatusStripRefresh(StatusStrip1)
    End Sub

    Private Sub PicPanel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PicPanel.MouseUp
        FlagThumbnailMouseDown = False
        dragBox = Rectangle.Empty
        PicPanel.Cursor = Cursors.Default
    End Sub

    ''' <summary>The display position (folders first, scroll included) under the point, or -1.</summary>
    Private Function GetThumbNailPosAt(ByVal X As Integer, ByVal Y As Integer) As Integer
        If intTotalKen <= 0 Or m_colConst < 1 Then Return -1
        Dim col As Integer, row As Integer
        Select Case m_ThumbNailMode
            Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
                Dim xx As Integer = X + HScrollValue - HBT
                If xx < 0 Then Return -1
                col = xx \ (MyW + HBT)
                If xx - col * (MyW + HBT) > MyW Then Return -1
                row = (Y - VBT) \ Math.Max(1, totalBT)
                If Y < VBT Then Return -1
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
                col = (X + HScrollValue) \ Math.Max(1, CatalogModeColWidth1(1))
                row = Y \ Math.Max(1, CatalogModeRowHeight)
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
                If Y < CatalogHeaderRowHeight Then Return -1
                col = 0
                row = (Y - CatalogHeaderRowHeight) \ Math.Max(1, CatalogModeRowHeight)
            Case Else
                If Y < ListHeaderRowHeight Then Return -1
                col = 0
                row = (Y - ListHeaderRowHeight) \ ListRowHeight
        End Select
        If col >= m_colConst Then Return -1
        Dim pos As Integer = (row + m_PicRow) * m_colConst + col
        If pos < 0 Or pos > intTotalKen - 1 Then Return -1
        Return pos
    End Function

    ''' <summary>全選択 (also mnuAllSelect): every file of the folder is selected, as Shift-clicks from the first to the last do.</summary>
    Friend Sub btnAllSelect_Click(ByVal sender As Object, ByVal e As EventArgs)
        If intFileKen = 0 Then Exit Sub
        EnsurePicNumStorage(intFileKen)
        For i As Integer = 0 To intFileKen - 1
            cPublicVar.PicNumStorage(i + 1) = i
        Next
        cPublicVar.m_SelectedTotalNum = intFileKen
        FlagThumbnailSelected = True
        FlagFolderLabelNameSelected = False
        cAlbum1.写真追加EnabledChange(True)
        PicPanel.Refresh()
        StatusStripRefresh(StatusStrip1)
    End Sub

    Private Sub EnsurePicNumStorage(ByVal n As Integer)
        If cPublicVar.PicNumStorage Is Nothing OrElse cPublicVar.PicNumStorage.Length <= n Then
            ReDim Preserve cPublicVar.PicNumStorage(Math.Max(n, intFileKen) + 1)
        End If
    End Sub

    Private Sub SelectOneThumbNail(ByVal FileIndex As Integer)
        EnsurePicNumStorage(1)
        cPublicVar.m_SelectedTotalNum = 1
        cPublicVar.PicNumStorage(1) = FileIndex
        cAlbum1.m_LastSelectedNum = FileIndex
    End Sub

    Private Sub RemoveThumbSelection(ByVal FileIndex As Integer)
        Dim n As Integer = 0
        For i As Integer = 1 To cPublicVar.m_SelectedTotalNum
            If cPublicVar.PicNumStorage(i) <> FileIndex Then
                n += 1
                cPublicVar.PicNumStorage(n) = cPublicVar.PicNumStorage(i)
            End If
        Next
        cPublicVar.m_SelectedTotalNum = n
    End Sub

    ''' <summary>The display position whose file-name label (under the picture) holds the point, or -1.</summary>
    Private Function GetLabelFileNameRealIndex(ByVal X As Integer, ByVal Y As Integer) As Integer
        Return GetThumbNailLabelPosAt(X, Y, 0)
    End Function

    ''' <summary>The same for the date label below the file name.</summary>
    Private Function GetLabelFileDateRealIndex(ByVal X As Integer, ByVal Y As Integer) As Integer
        Return GetThumbNailLabelPosAt(X, Y, 1)
    End Function

    Private Function GetThumbNailLabelPosAt(ByVal X As Integer, ByVal Y As Integer, ByVal LabelRow As Integer) As Integer
        If m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ThumbNailMode Then Return -1
        If m_colConst < 1 Then Return -1
        For nn As Integer = 0 To intThumbKen - 1
            Dim k As Integer = nn Mod m_colConst
            Dim m As Integer = nn \ m_colConst
            Dim l As Integer = k * (MyW + HBT) + HBT - HScrollValue
            Dim t As Integer = m * totalBT + VBT + MyH + LBT + LabelRow * MyLH
            If X >= l And X < l + MyW And Y >= t And Y < t + MyLH Then
                Dim pos As Integer = nn + m_PicRow * m_colConst
                If pos <= intTotalKen - 1 Then Return pos
            End If
        Next
        Return -1
    End Function

    Private Sub Tv1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Tv1.MouseDown
        PanelColorVisibleFalse()
        FlagTv1GetFocus = True
        If e.Button = MouseButtons.Right Then
            Dim node As TreeNode = Tv1.GetNodeAt(e.X, e.Y)
            If node IsNot Nothing Then
                RightButtonClickedNode = node
                clickedNode = node
                FlagFolderEditFrom = FolderEditFrom.FromTreeView1
                cDrawPicture.m_strNodePath = cDrawPicture.GetPathFromPIDL(CType(node.Tag, cShItem).PIDL)
                node.ContextMenuStrip = mnuFolderEdit
            End If
        End If
    End Sub
#End Region

#Region "サムネイルの削除・貼り付け"
    ''' <summary>
    ''' Deletes the selected pictures of the shown folder (to the recycle bin) after asking, then
    ''' reads the folder again. True when files were deleted.
    ''' </summary>
    Private Function ThumbnailPicDelete(ByVal frm As Thumbnail) As Boolean
        If cPublicVar.m_SelectedTotalNum <= 0 Then Return False
        If mstrPath = String.Empty Then Return False
        Dim msg As String
        If cPublicVar.m_SelectedTotalNum = 1 Then
            msg = "選択した画像ファイル""" & strMyFile(cPublicVar.PicNumStorage(1) + 1) & """を削除しますか？"
        Else
            msg = "選択した" & cPublicVar.m_SelectedTotalNum.ToString & "個の画像ファイルを削除しますか？"
        End If
        If MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return False
        Dim deleted As Boolean = False
        For i As Integer = 1 To cPublicVar.m_SelectedTotalNum
            Dim idx As Integer = cPublicVar.PicNumStorage(i) + 1
            If idx < 1 Or idx > cDrawPicture.GetUbound(strMyFile, 0) Then Continue For
            Dim strFile As String = mstrPath & strMyFile(idx)
            Try
                If File.Exists(strFile) Then
                    ' to the recycle bin through the shell, as folders go (asked above)
                    If Del_Fold(strFile, False) <> 0 Then Continue For
                    DeleteThumbAddedFile(strMyFile(idx))
                    deleted = True
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Next
        If deleted Then
            cPublicVar.m_SelectedTotalNum = 0
            FlagThumbnailSelected = False
            FlagFolderThumbNailShown = False
            FlagListThumbNailShown = False
            btnThumbNailRefresh.PerformClick()
            SetPicFileNumInFolder(m_Tree1NodePath, Tv1.SelectedNode)
        End If
        Return deleted
    End Function

    Private Sub ListThumbnailPicDelete(ByVal frm As Thumbnail)
        ThumbnailPicDelete(frm)
    End Sub

    ''' <summary>Deletes the folder whose tile was chosen (to the recycle bin) and reads the folder again.</summary>
    Private Sub ThumbNailFolderDelete()
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Dim strPath As String = GetShellFolderRealPath(Q(WorkIndex), True)
        If strPath = String.Empty Then Exit Sub
        If cRegisterAlbum.IsAlbumDataAlreadyShown(strPath, False) = True Then
            cRegisterAlbum.ShowAlertMessage(strPath, cDrawPicture.AlertMessageType.MM_NotFolderDelete)
            Exit Sub
        End If
        Dim FlagAlbumFolder As Boolean = IsAlbumFolder(strPath)
        MessageBeep(48)
        If Del_Fold(strPath, True) <> 0 Then Exit Sub
        Application.DoEvents()
        FlagFolderLabelNameSelected = False
        cPublicVar.m_SelectedTotalNum = 0
        FlagThumbnailSelected = False
        FlagFolderThumbNailShown = False
        btnThumbNailRefresh.PerformClick()
        If Tv1.SelectedNode IsNot Nothing Then
            RefreshNode(Tv1, Tv1.SelectedNode)
            Tv1.Refresh()
        End If
        If FlagNewTab1 AndAlso FlagAlbumFolder Then TV2Refresh()
    End Sub

    ''' <summary>True when a selected picture is a HEIC/HEIF file.</summary>
    Private Function CheckIfHEICFileInclude() As Boolean
        For i As Integer = 1 To cPublicVar.m_SelectedTotalNum
            Dim idx As Integer = cPublicVar.PicNumStorage(i) + 1
            If idx < 1 Or idx > cDrawPicture.GetUbound(strMyFile, 0) Then Continue For
            Select Case Path.GetExtension(strMyFile(idx)).ToUpper
                Case ".HEIC", ".HEIF"
                    Return True
            End Select
        Next
        Return False
    End Function

    ''' <summary>Camera/phone folders: none is attached here, so there is nothing to copy or delete.</summary>
    Private Sub DeleteTempWPDFolder()
        Dim p As String = GetPhotomasterAppDataFilePath("WPDTemp")
        Try
            If Directory.Exists(p) Then Directory.Delete(p, True)
        Catch
        End Try
    End Sub

    Private Sub GetWPDPicFile(ByVal strDevicePath As String, ByRef FolderNum As Integer, ByRef FileNum As Integer)
        FolderNum = 0
        FileNum = 0
    End Sub

    Private Sub DeleteSelectedWPDFile()
        MessageBox.Show("ポータブルデバイスが接続されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>The paste menu of the empty pane: what the clipboard holds decides what can be pasted.</summary>
    Private Sub mnuThumbNailPaste_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuThumbNailPaste.Opening
        If mstrPath = String.Empty Or m_FlagRecycleBin Then
            e.Cancel = True
            Exit Sub
        End If
        mnuPaste.Enabled = Clipboard.ContainsImage()
        mnuFileFolderPaste.Enabled = Clipboard.ContainsFileDropList()
    End Sub

    ''' <summary>Saves the clipboard's picture as a new JPEG file in the shown folder.</summary>
    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPaste.Click
        If mstrPath = String.Empty Then Exit Sub
        If Not Clipboard.ContainsImage() Then Exit Sub
        Dim img As Image = Clipboard.GetImage()
        If img Is Nothing Then Exit Sub
        Dim n As Integer = 1
        Dim strFile As String
        Do
            strFile = mstrPath & "貼り付け画像" & n.ToString & ".jpg"
            n += 1
        Loop While File.Exists(strFile)
        Try
            img.Save(strFile, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            img.Dispose()
        End Try
        AppDragDropPictureShow(New String() {strFile}, DragDropEffects.Copy)
    End Sub

    ''' <summary>Puts the selected pictures on the clipboard as files to copy.</summary>
    Private Sub mnuFileFolderCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileFolderCopy.Click
        If cPublicVar.m_SelectedTotalNum = 0 Then
            MessageBox.Show("写真が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim strFileNames(cPublicVar.m_SelectedTotalNum - 1) As String
        For nIndex As Integer = 1 To cPublicVar.m_SelectedTotalNum
            strFileNames(nIndex - 1) = cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(nIndex) + 1)
        Next
        SetClipBoard(strFileNames, DragDropEffects.Copy)
    End Sub

    ''' <summary>Pastes the clipboard's files into the shown folder (moved when they were cut).</summary>
    Private Sub mnuFileFolderPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileFolderPaste.Click
        If mstrPath = String.Empty Then Exit Sub
        Dim files() As String = GetClipBoardFiles()
        If files Is Nothing Then Exit Sub
        AppDragDropPictureShow(files, GetClipBoardEffect())
    End Sub

    ''' <summary>The folder the folder menu was opened on.</summary>
    Private Function GetFolderEditTargetPath() As String
        If FlagFolderEditFrom = FolderEditFrom.FromThumbNail Then
            Return GetShellFolderRealPath(Q(WorkIndex), True)
        ElseIf FlagFolderEditFrom = FolderEditFrom.FromListThumbNail Then
            Return GetShellFolderRealPath(L(WorkIndex), True)
        End If
        Dim node As TreeNode = If(RightButtonClickedNode, clickedNode)
        If node Is Nothing Then Return String.Empty
        Dim item As cShItem = TryCast(node.Tag, cShItem)
        If item Is Nothing Then Return String.Empty
        Return item.Path
    End Function

    Private Sub mnuFileFolderCut2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileFolderCut2.Click
        Dim p As String = GetFolderEditTargetPath()
        If p = String.Empty OrElse Not Directory.Exists(p) Then Exit Sub
        SetClipBoard(New String() {p.TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray)}, DragDropEffects.Move)
    End Sub

    Private Sub mnuFileFolderCopy2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileFolderCopy2.Click
        Dim p As String = GetFolderEditTargetPath()
        If p = String.Empty OrElse Not Directory.Exists(p) Then Exit Sub
        SetClipBoard(New String() {p.TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray)}, DragDropEffects.Copy)
    End Sub

    ''' <summary>Pastes the clipboard's files and folders into the folder the menu was opened on.</summary>
    Private Sub mnuFileFolderPaste2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileFolderPaste2.Click
        Dim dest As String = GetFolderEditTargetPath()
        If dest = String.Empty OrElse Not Directory.Exists(dest) Then Exit Sub
        Dim files() As String = GetClipBoardFiles()
        If files Is Nothing Then Exit Sub
        Dim fMove As Boolean = (GetClipBoardEffect() = DragDropEffects.Move)
        For Each src As String In files
            Try
                Dim target As String = Path.Combine(dest, Path.GetFileName(src))
                If Directory.Exists(src) Then
                    If fMove Then
                        My.Computer.FileSystem.MoveDirectory(src, target, FileIO.UIOption.AllDialogs)
                    Else
                        My.Computer.FileSystem.CopyDirectory(src, target, FileIO.UIOption.AllDialogs)
                    End If
                ElseIf File.Exists(src) Then
                    If fMove Then
                        My.Computer.FileSystem.MoveFile(src, target, FileIO.UIOption.AllDialogs)
                    Else
                        My.Computer.FileSystem.CopyFile(src, target, FileIO.UIOption.AllDialogs)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Next
        If Tv1.SelectedNode IsNot Nothing Then RefreshNode(Tv1, Tv1.SelectedNode)
        ' The folders of the tree that lost (the sources' parents) or got (the destination) a folder.
        For Each p As String In files.Select(Function(s) cDrawPicture.GetParentFolderPath(s)).Concat({dest})
            For Each node As TreeNode In Tv1.Nodes.Find(cDrawPicture.GetVirtualFolderPathFromFolderRealPath(p), True)
                RefreshNode(Tv1, node)
            Next
        Next
        FlagFolderThumbNailShown = False
        btnThumbNailRefresh.PerformClick()
    End Sub

    Private Function GetClipBoardFiles() As String()
        If Not Clipboard.ContainsFileDropList() Then Return Nothing
        ' The names as a String array, as SetClipBoard (and Windows) put them: Mono's GetFileDropList
        ' takes the data for a StringCollection and throws InvalidCastException.
        Dim files() As String = TryCast(Clipboard.GetData(DataFormats.FileDrop), String())
        If files Is Nothing OrElse files.Length = 0 Then Return Nothing
        Return files
    End Function

    ''' <summary>Move when the files were cut ("Preferred DropEffect" 2), otherwise Copy.</summary>
    Private Function GetClipBoardEffect() As DragDropEffects
        Try
            Dim ms As MemoryStream = TryCast(Clipboard.GetData("Preferred DropEffect"), MemoryStream)
            If ms IsNot Nothing Then
                Dim b(3) As Byte
                ms.Read(b, 0, 4)
                If (BitConverter.ToInt32(b, 0) And 2) = 2 Then Return DragDropEffects.Move
            End If
        Catch
        End Try
        Return DragDropEffects.Copy
    End Function

    ''' <summary>The folder menu: items that need the clipboard or a real folder are enabled accordingly.</summary>
    Private Sub mnuFolderEdit_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuFolderEdit.Opening
        Dim p As String = GetFolderEditTargetPath()
        Dim isFolder As Boolean = (p <> String.Empty AndAlso Directory.Exists(p))
        mnuFolderSetting3.Enabled = isFolder
        mnuFolderSetting4.Enabled = isFolder
        mnuFolderSetting5.Enabled = isFolder
        mnuFileFolderCut2.Enabled = isFolder
        mnuFileFolderCopy2.Enabled = isFolder
        mnuFileFolderPaste2.Enabled = isFolder AndAlso Clipboard.ContainsFileDropList()
    End Sub
#End Region

#Region "アドレス欄・最近使ったアルバム"
    Private Sub btnAddressMove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddressMove.Click
        Dim p As String = ComboAddress.Text.Trim
        If p = String.Empty Then Exit Sub
        If ComboAddress.SelectedIndex >= 0 AndAlso ComboAddress.Items(ComboAddress.SelectedIndex).ToString = p Then
            AddressMove(ComboAddress.SelectedIndex, False)
            Exit Sub
        End If
        If Not Directory.Exists(p) Then
            MessageBox.Show("'" & Space(1) & p & Space(1) & "'" & "が見つかりません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim strVirtual As String = cDrawPicture.GetVirtualFolderPathFromFolderRealPath(p)
        If TabControl1.SelectedIndex = 0 Then
            TV1DoSelect(strVirtual, True, False)
        Else
            TV2DoSelect(strVirtual, True, False)
        End If
    End Sub

    Private Sub btnAddressMove_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnAddressMove.MouseMove
        ToolTipComboAddress.Hide(ComboAddress)
        ToolTip1.SetToolTip(btnAddressMove, "入力したフォルダへ移動")
    End Sub

    Private Sub btnAddressCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddressCopy.Click
        If ComboAddress.Text <> String.Empty Then Clipboard.SetText(ComboAddress.Text)
    End Sub

    Private Sub btnAddressPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddressPaste.Click
        If Clipboard.ContainsText() Then
            FlagCombo = True
            ComboAddress.Text = Clipboard.GetText().Trim
            FlagCombo = False
            btnAddressMove.PerformClick()
        End If
    End Sub

    Private Sub btnRecentAlbumDataVisibleChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecentAlbumDataVisibleChange.Click
        cPublicVar.m_FlagSplit7Panel2Minimized = Not cPublicVar.m_FlagSplit7Panel2Minimized
        FlagSplitter = True
        SetSplit7()
        FlagSplitter = False
    End Sub

    Private Sub LVRecentAlbumData_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles LVRecentAlbumData.MouseDown
        PanelColorVisibleFalse()
        Dim item As ListViewItem = LVRecentAlbumData.GetItemAt(e.X, e.Y)
        If item IsNot Nothing Then item.Selected = True
        Dim has As Boolean = (item IsNot Nothing)
        開くToolStripMenuItem.Enabled = has
        移動ToolStripMenuItem.Enabled = has
    End Sub

    Private Sub 開くToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 開くToolStripMenuItem.Click
        btnRecentAlbumFileOpen.PerformClick()
    End Sub

    Private Sub 移動ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 移動ToolStripMenuItem.Click
        btnRecentAlbumFoderMove.PerformClick()
    End Sub

    Private Sub 履歴全消去ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 履歴全消去ToolStripMenuItem.Click
        btnRecentAlbumFolderClean.PerformClick()
    End Sub
#End Region

#Region "アルバム欄"
    ''' <summary>Marks the thumbnails whose pictures are already in an album group.</summary>
    Private Sub btnThumbAdded_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnThumbAdded.Click
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        CheckThumbAddedAll(True)
    End Sub

    ''' <summary>After an album is read, the thumbnails already in it are marked when the option asks for it.</summary>
    Public Sub CheckAutoPicAdded(ByVal FlagCheck As Boolean)
        If FlagCheck = False Then Exit Sub
        If intFileKen = 0 Then Exit Sub
        CheckThumbAddedAll(True)
    End Sub

    Private Sub CheckThumbAddedAll(ByVal FlagAllGroup As Boolean)
        If intFileKen = 0 Then Exit Sub
        ResetThumbAdded()
        Dim mArray() As Integer = If(m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode, Q, L)
        If mArray Is Nothing Then Exit Sub
        For k As Integer = 1 To intFileKen
            If k > cDrawPicture.GetUbound(strMyFile, 0) Then Exit For
            Dim found As Boolean = False
            If FlagAllGroup Then
                For g As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    If IsAlbumIncludeFile(g, strMyFile(k)) Then found = True : Exit For
                Next
            Else
                found = IsAlbumIncludeFile(cAlbumMultiShow.m_AlbumTabIndex, strMyFile(k))
            End If
            If found Then
                Dim pos As Integer = k - 1 + intFolderKen
                If pos <= cDrawPicture.GetUbound(mArray, 0) Then
                    Dim PicIndex As Integer = mArray(pos)
                    If PicIndex >= 0 And PicIndex <= cDrawPicture.GetUbound(ThumbAdded, 0) Then ThumbAdded(PicIndex) = True
                End If
            End If
        Next
        PicPanel.Refresh()
    End Sub

    Private Sub mnuAlbumGroup_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs) Handles mnuAlbumGroup.Closed
        TabControl2.Refresh()
    End Sub

    ''' <summary>The header boxes are made as high as their text (frmFormat's 最適化).</summary>
    Private Sub mnuOptimizeHF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOptimizeHF.Click
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        frmFormat.ShowDialog()
        Refresh()
    End Sub

    ''' <summary>The focus is on a title/comment/header/footer box of the album pane.</summary>
    Private Function IsAlbumCtrlFocused() As Boolean
        For Each arr As Control() In New Control()() {ExTitle, ExComment, TextHeader, TextFooter, ExPic, ExMamezu}
            If arr Is Nothing Then Continue For
            For Each c As Control In arr
                If c IsNot Nothing AndAlso c.Focused Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>The focus is on the format tool bars, their combos or the colour palette.</summary>
    Private Function IsToolStripFocused() As Boolean
        If LabelColor IsNot Nothing Then
            For Each de As Label In LabelColor
                If de IsNot Nothing AndAlso de.Focused Then Return True
            Next
        End If
        If ToolStrip2.Focused Or ToolStrip3.Focused Then Return True
        If ComboFontName2.Focused Or ComboFontSize2.Focused Then Return True
        Return False
    End Function

    ''' <summary>A header box got the focus: it becomes the selected header and the tool bars follow it.</summary>
    Private Sub TextHeaderGotFocus(ByVal Index As Integer)
        FlagHGetFocus = True
        FlagFGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader
        cPublicVar.m_FlagHeaderSelectedIndex = Index
        cPublicVar.m_FlagFooterSelectedIndex = -1
        cPublicVar.m_GetFocusPTCIndex = Index
        SetTextHeaderSel(Index)
    End Sub

    ''' <summary>A picture of the album pane got the focus: it becomes the selected picture.</summary>
    Private Sub ExPicGotFocus(ByVal Index As Integer)
        FlagPicGetFocus = True
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
        cPublicVar.m_GetFocusPTCIndex = Index
        cPublicVar.m_FlagPicSelected = True
        LayoutChangeButtonEnabled()
    End Sub

    ''' <summary>The layout can be changed only when the album holds pictures.</summary>
    Public Sub LayoutChangeButtonEnabled()
        Dim en As Boolean = (cPublicVar.LastPicNum > 0)
        レイアウト変更ToolStripButton2.Enabled = en
        mnuLayoutChange.Enabled = en
        mnuSelectedLayout.Enabled = en
    End Sub

    ''' <summary>The colour of the split button's colour bar for the colour chosen (border or font).</summary>
    Private Sub ShowPicColor(ByVal btn As ToolStripSplitButton, ByVal ColorSelect As cPublicVar.EnumColorSelect)
        cPublicVar.m_ColorSelect = ColorSelect
        Dim ts As ToolStrip = btn.Owner
        PanelColor.Location = Me.PointToClient(ts.PointToScreen(New Point(btn.Bounds.Left, btn.Bounds.Bottom)))
        PanelColor.Visible = True
        PanelColor.BringToFront()
        FlagPanelColorShow = True
    End Sub

    ''' <summary>Drags over a picture: the drop frame (FlagDragOverDrawRectangle) is drawn on the page panels.</summary>
    Private Sub ThumbnailDropOverDrawRectangle(ByVal Index As Integer, ByRef Effect As DragDropEffects, ByVal State As cPublicVar.DragOverState, ByVal PHFTC As cPublicVar.EnumPHFTC)
        Select Case State
            Case cPublicVar.DragOverState.mm_vbEnter, cPublicVar.DragOverState.mm_vbOver
                Effect = DragDropEffects.Copy
                FlagDragOverDrawRectangle = True
                m_DragOverIndex = Index
            Case Else
                FlagDragOverDrawRectangle = False
                m_DragOverIndex = -1
        End Select
        For i As Integer = 0 To PagePanel.Length - 1
            If PagePanel(i) IsNot Nothing Then PagePanel(i).Refresh()
        Next
    End Sub

    ''' <summary>The drop frame round picture DragOverIndex on page panel Index.</summary>
    Private Sub DrawRectangleDropOverFromThumbnail(ByVal g As Graphics, ByVal Index As Integer, ByVal DragOverIndex As Integer, ByVal PageNum As Integer)
        If ExPic Is Nothing OrElse DragOverIndex < 0 OrElse DragOverIndex > ExPic.Length - 1 Then Exit Sub
        If ExPic(DragOverIndex) Is Nothing Then Exit Sub
        Dim r As Rectangle = ExPic(DragOverIndex).Bounds
        r.Inflate(2, 2)
        Using p As New Pen(cAlbum2.ToColor(RGB(255, 0, 255)), 3)
            g.DrawRectangle(p, r)
        End Using
    End Sub

    ''' <summary>The frame lines of the page's boxes, in the colours set for the page side (m_AlbumAngleInfo).</summary>
    Private Sub DrawAlbumAngle(ByVal g As Graphics, ByVal Index As Integer)
        If PagePanel Is Nothing OrElse Index > PagePanel.Length - 1 OrElse PagePanel(Index) Is Nothing Then Exit Sub
        Dim ang As EnumAngle
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            ang = EnumAngle.mm_Single
        ElseIf Index = 0 Then
            ang = EnumAngle.mm_Left
        Else
            ang = EnumAngle.mm_Right
        End If
        Dim info = cAlbumLayout.m_AlbumAngleInfo(ang)
        For Each c As Control In PagePanel(Index).Controls
            If Not c.Visible Then Continue For
            Dim colorIndex As Integer = -1
            If TypeOf c Is PictureBoxEx Then
                colorIndex = info.tmpPicStyleColor
            ElseIf ExTitle IsNot Nothing AndAlso Array.IndexOf(ExTitle, c) >= 0 Then
                colorIndex = info.tmpTitleStyleColor
            ElseIf ExComment IsNot Nothing AndAlso Array.IndexOf(ExComment, c) >= 0 Then
                colorIndex = info.tmpCommentStyleColor
            ElseIf TextHeader IsNot Nothing AndAlso Array.IndexOf(TextHeader, c) >= 0 Then
                colorIndex = info.tmpHeaderStyleColor
            ElseIf TextFooter IsNot Nothing AndAlso Array.IndexOf(TextFooter, c) >= 0 Then
                colorIndex = info.tmpFooterStyleColor
            ElseIf ExMamezu IsNot Nothing AndAlso Array.IndexOf(ExMamezu, c) >= 0 Then
                colorIndex = info.tmpMamezuStyleColor
            End If
            If colorIndex < 0 Then Continue For
            Dim r As Rectangle = c.Bounds
            r.Inflate(1, 1)
            Using p As New Pen(cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(colorIndex)), 1)
                g.DrawRectangle(p, r)
            End Using
        Next
    End Sub

    ''' <summary>The undo and redo buttons of the album tool bar.</summary>
    Private Sub GetReDoUnDoToolButton(ByRef tsb As ToolStripButton, ByRef tsbR As ToolStripButton)
        tsb = アンドゥToolStripButton
        tsbR = リドゥToolStripButton
    End Sub

    ''' <summary>
    ''' Saves the selected album picture with its drawn objects under a name chosen in a save
    ''' dialog that opens in the extraction folder (which then follows the chosen folder).
    ''' </summary>
    Private Sub SaveAlbumPictureWithAutoShape()
        Dim PicNum As Integer = m_SelectedPicNum
        If PicNum < 1 OrElse PicNum > cDrawPicture.GetUbound(PicArray, 0) OrElse PicArray(PicNum) = String.Empty Then
            MessageBox.Show("保存する写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Using dlg As New SaveFileDialog
            dlg.Title = "画像を別名で保存(オブジェクトを含む)"
            dlg.Filter = "JPEGファイル (*.jpg)|*.jpg|ビットマップファイル (*.bmp)|*.bmp|PNGファイル (*.png)|*.png|TIFFファイル (*.tif)|*.tif"
            dlg.FilterIndex = Math.Max(1, Array.IndexOf(New String() {".jpg", ".bmp", ".png", ".tif"}, cAlbumObjectDraw.m_AlbumSaveExt.ToLower) + 1)
            If IO.Directory.Exists(cAlbumObjectDraw.m_AlbumExtractSaveFolderPath) Then dlg.InitialDirectory = cAlbumObjectDraw.m_AlbumExtractSaveFolderPath
            dlg.FileName = IO.Path.GetFileNameWithoutExtension(PicArray(PicNum))
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            Dim ok As Boolean = cAlbumObjectDraw.SaveAlbumPictureWithObjects(PicNum, dlg.FileName)
            Me.Cursor = Cursors.Default
            If ok Then
                cAlbumObjectDraw.m_AlbumExtractSaveFolderPath = IO.Path.GetDirectoryName(dlg.FileName)
                cAlbumObjectDraw.m_AlbumSaveExt = IO.Path.GetExtension(dlg.FileName).ToLower
            Else
                MessageBox.Show("画像を保存できませんでした。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Using
    End Sub

    ''' <summary>The move cursor of the group tabs is released at closing.</summary>
    Private Sub DisposeCursor()
        If GroupMoveCursor IsNot Nothing Then
            GroupMoveCursor.Dispose()
            GroupMoveCursor = Nothing
        End If
    End Sub

    ''' <summary>Closing: this instance's number is given back (the album-data register of cRegisterAlbum).</summary>
    Private Sub SubInstanceNo()
        cRegisterAlbum.DeleteRegAlbumDataName()
    End Sub

    Private Function PIDLClone(ByVal pidl As IntPtr) As IntPtr
        Return cShItem.PIDLClone(pidl)
    End Function

    ''' <summary>Makes PrinterName the default printer of the user (winspool).</summary>
    Private Sub SetDefaultPrinter(ByVal PrinterName As String)
        Try
            SetDefaultPrinterW(PrinterName)
        Catch
        End Try
    End Sub

    Private Declare Unicode Function SetDefaultPrinterW Lib "winspool.drv" Alias "SetDefaultPrinterW" (ByVal pszPrinter As String) As Boolean
#End Region

#Region "リスト表示の並べ替え"
    ''' <summary>Puts the files of the list back in the order they were read (the twin of SortArrayReset over L).</summary>
    Private Sub ListThumbNailSortReset()
        Dim TempFolderKen As Integer = intFolderKen
        Dim TempFileKen As Integer = intFileKen
        If TempFileKen = 0 Then Exit Sub
        Dim OrderMin As Integer = 100000, OrderMax As Integer = -1
        Dim LUBound As Integer = cDrawPicture.GetUbound(L, 0) + 1
        Dim names(TempFileKen) As String
        For i As Integer = 1 To TempFileKen
            names(i) = strMyFile(i)
        Next
        For i As Integer = TempFolderKen To LUBound - 1
            If OrderMin > L(i) Then OrderMin = L(i)
            If OrderMax < L(i) Then OrderMax = L(i)
        Next
        Dim order(TempFileKen - 1) As Integer
        Dim j As Integer = 0
        For v As Integer = OrderMin To OrderMax
            Dim pos As Integer = ArcLEx(v, LUBound - 1)
            If pos <> -1 AndAlso j <= order.Length - 1 Then
                strMyFile(j + 1) = names(pos - TempFolderKen + 1)
                order(j) = v
                j += 1
            End If
        Next
        For i As Integer = TempFolderKen To intTotalKen - 1
            L(i) = order(i - TempFolderKen)
        Next
    End Sub

    Private Sub ListThumbNailSortByPicSize(ByVal emSortOrder As SortOrder)
        ListThumbNailSortByKey(emSortOrder, Function(i As Integer) PicSizeKey(ListThumbPicSize(i)))
    End Sub

    Private Sub ListThumbNailSortByPicDate(ByVal emSortOrder As SortOrder)
        ListThumbNailSortByKey(emSortOrder, Function(i As Integer) DateKey(ListThumbPicDate(i)))
    End Sub

    Private Shared Function PicSizeKey(ByVal s As String) As Double
        If s Is Nothing Then Return -1
        Dim p() As String = s.Split("×"c)
        If p.Length < 2 Then Return -1
        Return Val(p(0)) * Val(p(1))
    End Function

    Private Shared Function DateKey(ByVal s As String) As Double
        Dim d As Date
        If s IsNot Nothing AndAlso Date.TryParse(s.Trim, d) Then Return d.Ticks
        Return -1
    End Function

    ''' <summary>Sorts the files of the list by the key of each file (ties by name), keeping L and strMyFile in step.</summary>
    Private Sub ListThumbNailSortByKey(ByVal emSortOrder As SortOrder, ByVal key As Func(Of Integer, Double))
        ListThumbNailSortReset()
        Dim FolderKen As Integer = intFolderKen
        Dim FileKen As Integer = intFileKen
        If FileKen = 0 Then Exit Sub
        Dim idx(FileKen - 1) As Integer
        Dim keys(FileKen - 1) As Double
        For i As Integer = 0 To FileKen - 1
            idx(i) = i
            keys(i) = key(i)
        Next
        Dim names(FileKen - 1) As String
        Dim ls(FileKen - 1) As Integer
        For i As Integer = 0 To FileKen - 1
            names(i) = strMyFile(i + 1)
            ls(i) = L(i + FolderKen)
        Next
        Array.Sort(idx, Function(a As Integer, b As Integer)
                            Dim r As Integer = keys(a).CompareTo(keys(b))
                            If r = 0 Then r = String.Compare(names(a), names(b), True)
                            If emSortOrder = SortOrder.Descending Then r = -r
                            Return r
                        End Function)
        For i As Integer = 0 To FileKen - 1
            strMyFile(i + 1) = names(idx(i))
            L(i + FolderKen) = ls(idx(i))
        Next
    End Sub
#End Region

End Class
End Namespace
