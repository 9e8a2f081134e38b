' Tears down this album form's dynamically built controls when it closes, hands album editing back
' to the Thumbnail form, and handles the group tab strip's context menu and mouse dragging.
' FormClosed drives the shutdown: it restores the current group's data, unhooks and disposes
' controls through ControlHandlerDispose, then resets the Thumbnail form's tabs, menus and page
' state. The group menu handlers (delete, rename, copy, move, show order) share one pattern. They
' exit while cAlbumLayout is drawing or pre-printing, read a modal dialog's outcome from
' m_ReturnDialog, then refresh tab captions. Tab dragging spans MouseMove and MouseUp, which share
' FlagTabMouseDown, dragBox, FlagGroupTabMove and GroupMoveCursor.
Namespace FreePhotomasterPro.NET
Partial Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks every control array built at run time, removes its Click or CheckedChanged handler,
    ''' disposes each element and sets its slot to Nothing. Empty slots are skipped, and after a
    ''' full pass every slot is Nothing, so a second call detaches and disposes nothing more.
    ''' Removing handlers before Dispose keeps a stray event from reaching this form once the item
    ''' is gone.
    ''' </summary>
    Private Sub ControlHandlerDispose()

        Dim Index As Integer
        Dim RowIndex As Integer
        Dim ColIndex As Integer

        ' Each block below repeats the same detach, dispose and clear steps for one menu array and
        ' its own Click handler; a new array needs its own block with the matching handler name.
        For Index = 0 To mnuPictureEdit.Length - 1
            If mnuPictureEdit(Index) IsNot Nothing Then
                RemoveHandler mnuPictureEdit(Index).Click, AddressOf mnuPictureEdit_Click
                Me.mnuPictureEdit(Index).Dispose()
                mnuPictureEdit(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuPictureChange.Length - 1
            If mnuPictureChange(Index) IsNot Nothing Then
                RemoveHandler mnuPictureChange(Index).Click, AddressOf mnuPictureChange_Click
                Me.mnuPictureChange(Index).Dispose()
                mnuPictureChange(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuAlbumPageEdit.Length - 1
            If mnuAlbumPageEdit(Index) IsNot Nothing Then
                RemoveHandler mnuAlbumPageEdit(Index).Click, AddressOf mnuAlbumPageEdit_Click
                Me.mnuAlbumPageEdit(Index).Dispose()
                mnuAlbumPageEdit(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuSelectedLayoutChange.Length - 1
            If mnuSelectedLayoutChange(Index) IsNot Nothing Then
                RemoveHandler mnuSelectedLayoutChange(Index).Click, AddressOf mnuSelectedLayoutChange_Click
                Me.mnuSelectedLayoutChange(Index).Dispose()
                mnuSelectedLayoutChange(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuSubAlbum1.Length - 1
            If mnuSubAlbum1(Index) IsNot Nothing Then
                RemoveHandler mnuSubAlbum1(Index).Click, AddressOf mnuSubAlbum1_Click
                Me.mnuSubAlbum1(Index).Dispose()
                mnuSubAlbum1(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuAlbumPageMove.Length - 1
            If mnuAlbumPageMove(Index) IsNot Nothing Then
                RemoveHandler mnuAlbumPageMove(Index).Click, AddressOf mnuAlbumPageMove_Click
                Me.mnuAlbumPageMove(Index).Dispose()
                mnuAlbumPageMove(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuSubAlbum2.Length - 1
            If mnuSubAlbum2(Index) IsNot Nothing Then
                RemoveHandler mnuSubAlbum2(Index).Click, AddressOf mnuSubAlbum2_Click
                Me.mnuSubAlbum2(Index).Dispose()
                mnuSubAlbum2(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuPictureViewChange.Length - 1
            If mnuPictureViewChange(Index) IsNot Nothing Then
                RemoveHandler mnuPictureViewChange(Index).Click, AddressOf mnuPictureViewChange_Click
                Me.mnuPictureViewChange(Index).Dispose()
                mnuPictureViewChange(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuTextSetting1.Length - 1
            If mnuTextSetting1(Index) IsNot Nothing Then
                RemoveHandler mnuTextSetting1(Index).Click, AddressOf mnuTextSetting1_Click
                Me.mnuTextSetting1(Index).Dispose()
                mnuTextSetting1(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuCommentStep.Length - 1
            If mnuCommentStep(Index) IsNot Nothing Then
                RemoveHandler mnuCommentStep(Index).Click, AddressOf mnuCommentStep_Click
                Me.mnuCommentStep(Index).Dispose()
                mnuCommentStep(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuTextSetting2.Length - 1
            If mnuTextSetting2(Index) IsNot Nothing Then
                RemoveHandler mnuTextSetting2(Index).Click, AddressOf mnuTextSetting2_Click
                Me.mnuTextSetting2(Index).Dispose()
                mnuTextSetting2(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuMamezuEdit.Length - 1
            If mnuMamezuEdit(Index) IsNot Nothing Then
                RemoveHandler mnuMamezuEdit(Index).Click, AddressOf mnuMamezuEdit_Click
                Me.mnuMamezuEdit(Index).Dispose()
                mnuMamezuEdit(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuGroupe.Length - 1
            If mnuGroupe(Index) IsNot Nothing Then
                RemoveHandler mnuGroupe(Index).Click, AddressOf mnuGroupe_Click
                Me.mnuGroupe(Index).Dispose()
                mnuGroupe(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuHFGroupe.Length - 1
            If mnuHFGroupe(Index) IsNot Nothing Then
                RemoveHandler mnuHFGroupe(Index).Click, AddressOf mnuHFGroupe_Click
                Me.mnuHFGroupe(Index).Dispose()
                mnuHFGroupe(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuHFContentsEdit.Length - 1
            If mnuHFContentsEdit(Index) IsNot Nothing Then
                RemoveHandler mnuHFContentsEdit(Index).Click, AddressOf mnuHFContentsEdit_Click
                Me.mnuHFContentsEdit(Index).Dispose()
                mnuHFContentsEdit(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuPageEdit.Length - 1
            If mnuPageEdit(Index) IsNot Nothing Then
                RemoveHandler mnuPageEdit(Index).Click, AddressOf mnuPageEdit_Click
                Me.mnuPageEdit(Index).Dispose()
                mnuPageEdit(Index) = Nothing
            End If
        Next Index
      
        For Index = 0 To mnuMamezuEdit2.Length - 1
            If mnuMamezuEdit2(Index) IsNot Nothing Then
                RemoveHandler mnuMamezuEdit2(Index).Click, AddressOf mnuMamezuEdit2_Click
                Me.mnuMamezuEdit2(Index).Dispose()
                mnuMamezuEdit2(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuMamezuAlignH.Length - 1
            If mnuMamezuAlignH(Index) IsNot Nothing Then
                RemoveHandler mnuMamezuAlignH(Index).Click, AddressOf mnuMamezuAlignH_Click
                Me.mnuMamezuAlignH(Index).Dispose()
                mnuMamezuAlignH(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuMamezuEdit3.Length - 1
            If mnuMamezuEdit3(Index) IsNot Nothing Then
                RemoveHandler mnuMamezuEdit3(Index).Click, AddressOf mnuMamezuEdit3_Click
                Me.mnuMamezuEdit3(Index).Dispose()
                mnuMamezuEdit3(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuPictureAttribute.Length - 1
            If mnuPictureAttribute(Index) IsNot Nothing Then
                RemoveHandler mnuPictureAttribute(Index).Click, AddressOf mnuPictureAttribute_Click
                Me.mnuPictureAttribute(Index).Dispose()
                mnuPictureAttribute(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuRegWord.Length - 1
            If mnuRegWord(Index) IsNot Nothing Then
                RemoveHandler mnuRegWord(Index).Click, AddressOf mnuRegWord_Click
                Me.mnuRegWord(Index).Dispose()
                mnuRegWord(Index) = Nothing
            End If
        Next Index

        For Index = 0 To mnuHFRegWord.Length - 1
            If mnuHFRegWord(Index) IsNot Nothing Then
                RemoveHandler mnuHFRegWord(Index).Click, AddressOf mnuHFRegWord_Click
                Me.mnuHFRegWord(Index).Dispose()
                mnuHFRegWord(Index) = Nothing
            End If
        Next Index        

        ' OptGyokan holds option buttons, so the handler detached here is CheckedChanged rather
        ' than Click.
        For Index = 0 To OptGyokan.Length - 1
            If OptGyokan(Index) IsNot Nothing Then
                RemoveHandler OptGyokan(Index).CheckedChanged, AddressOf OptGyokan_CheckedChanged
                Me.OptGyokan(Index).Dispose()
                OptGyokan(Index) = Nothing
            End If
        Next Index

        ' The two owner-draw handlers are hooked on the inner ComboBox of each ComboOuterLine item
        ' and are only detached here; the combo items themselves are not disposed.
        RemoveHandler ComboOuterLine2.ComboBox.DrawItem, AddressOf ComboBoxOuterLine2_DrawItem
        RemoveHandler ComboOuterLine3.ComboBox.DrawItem, AddressOf ComboBoxOuterLine3_DrawItem

        ' LabelColor is read as a 5-by-8 grid stored flat, at index RowIndex * 8 + ColIndex. For
        ' example, row 2, column 3 is slot 19, and the last slot reached is 4 * 8 + 7 = 39.
        For RowIndex = 0 To 4
            For ColIndex = 0 To 7
                RemoveHandler LabelColor(RowIndex * 8 + ColIndex).Click, AddressOf LabelColor_Click
                If LabelColor(RowIndex * 8 + ColIndex) IsNot Nothing Then
                    Me.LabelColor(RowIndex * 8 + ColIndex).Dispose()
                    LabelColor(RowIndex * 8 + ColIndex) = Nothing
                End If
            Next ColIndex
        Next RowIndex

        ' The bound of the recent-folder array comes from cDrawPicture.GetUbound for dimension 0
        ' rather than from Length, unlike the loops above.
        For Index = 0 To cDrawPicture.GetUbound(mnuRecentAlbumFolder, 0)
            If mnuRecentAlbumFolder(Index) IsNot Nothing Then
                RemoveHandler mnuRecentAlbumFolder(Index).Click, AddressOf mnuRecentAlbumFolder_Click
                Me.mnuRecentAlbumFolder(Index).Dispose()
                mnuRecentAlbumFolder(Index) = Nothing
            End If
        Next Index

        ' The reset entry and the separator of the recent-folder menu are single items, each
        ' disposed and cleared once if still present; the separator has no handler to remove.
        If Me.mnuRecentAlbumFolderReset IsNot Nothing Then
            RemoveHandler mnuRecentAlbumFolderReset.Click, AddressOf mnuRecentAlbumFolderReset_Click
            Me.mnuRecentAlbumFolderReset.Dispose()
            Me.mnuRecentAlbumFolderReset = Nothing
        End If

        If Me.mnuRecentAlbumFolderSeparator IsNot Nothing Then            
            Me.mnuRecentAlbumFolderSeparator.Dispose()
            mnuRecentAlbumFolderSeparator = Nothing
        End If

        ' mnuOtherRegWord is disposed without removing any handler, because none is detached for
        ' it here.
        If Me.mnuOtherRegWord IsNot Nothing Then
            Me.mnuOtherRegWord.Dispose()            
            Me.mnuOtherRegWord = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Runs after the album form has closed and returns the application to Thumbnail viewer mode.
    ''' Every step sits in one Try with an empty Catch, so an exception ends the handler there and
    ''' the steps after it do not run.
    ''' </summary>
    Private Sub frmAlbum_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)

        Try

            ' Restores the data of the group on the current tab before the tab captions below are
            ' rebuilt from it.
            cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
            ' Thumbnail's tabs take the names and picture counts of the groups changed here.
            For Index As Integer = 0 To m_AlbumTabNum - 1
                cAlbumMultiShow.SetTabPageText(Thumbnail.TabControl2, Index, m_FlagMode, True, False)
            Next

            ' Only closes the album thumbnail window when cAlbum1.IsFormShown reports it open.
            If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                frmAlbumThumbnail.Close()
            End If

            ' Re-enables the Thumbnail form's detail-view button that stays disabled while this
            ' form is in use.
            Thumbnail.アルバム欄詳細表示ToolStripButton2.Enabled = True

            'CustomTabControlのTAB毎にGDI表示するコントロールを削除

            cAlbum1.AllAlbumControlDispose(Me)

            ' Controls are disposed before album ownership switches back to Thumbnail, so handlers
            ' cannot fire on this form during the rebuild that follows.
            ControlHandlerDispose()

            cAlbumPageSlideLayout.DeletehViewBitmap()

            'ThubnailForm用のアルバムリセット

            cAlbum1.m_AlbumForm = Thumbnail

            ' At this point cAlbum1.m_AlbumForm already points at Thumbnail, so the cAlbum1 calls
            ' below, including SetPageAttribute, act on the Thumbnail form rather than this one.
            With Thumbnail

                ' Mode returns to ViewerMode before the toolbar and menus are reset, since they
                ' are set according to m_FlagMode.
                m_FlagMode = AlbumModeSelection.ViewerMode

                ' The tab strip is rebuilt only when the group count has changed, for example when
                ' groups were added while this form was open; otherwise the existing tabs are
                ' reused.
                If m_AlbumTabNum <> Thumbnail.TabControl2.TabPages.Count Then
                    cAlbumGroupNum.SetCustomTabControlTabNum(Thumbnail.TabControl2, Thumbnail.PageBackPanel, Thumbnail)
                End If

                ' Selects the group that was active here on the Thumbnail tab strip.
                .SetTabIndex(m_AlbumTabIndex, -1, False)

                .SetToolBar1FlagMode()

                ' Marks the second split-album entry as checked and clears the first; each entry
                ' is touched only if it exists.
                If .mnuSplitAlbum(1) IsNot Nothing Then
                    .mnuSplitAlbum(1).Checked = True
                End If

                If .mnuSplitAlbum(0) IsNot Nothing Then
                    .mnuSplitAlbum(0).Checked = False
                End If

                .MenuCommandEnableChange(True)

                .FlagfrmAlbumLoadJustOver = True

                .MenuEnableFalse()

                ' The date-insert button is enabled only when LastPicNum is above zero; with no
                ' pictures, 0 disables it.
                If LastPicNum > 0 Then
                    .撮影日等の挿入削除ToolStripButton2.Enabled = True
                Else
                    .撮影日等の挿入削除ToolStripButton2.Enabled = False
                End If

            End With

            '先頭ページで固定
            If LayoutType = LayoutPage.SinglePage Then          '片面表示時
                ' Single-page and single/double layouts start at page 1, while any other layout
                ' uses 0 for the left page number.
                m_PageNumL = 1
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then      '見開き表示
                m_PageNumL = 1
            Else
                m_PageNumL = 0
            End If

            ' The first page becomes the selected page, matching the page-number reset above.
            m_FlagPageSelected = True
            m_SelectedPageNum = 1

            cAlbum1.ReSetAlbumSelectedFlag()

            ' Page attributes are applied to cAlbum1.m_AlbumForm, which is now the Thumbnail form.
            cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)

            DeleteTabControl2()

            ' A minimized window is put back to Normal so the next open does not start minimized.
            ' FlagResize is raised for just that one assignment and lowered afterwards.
            If Me.WindowState = FormWindowState.Minimized Then
                FlagResize = True
                Me.WindowState = FormWindowState.Normal
                FlagResize = False
            End If

            '取消
            m_FlagKeyDown = False
            'TextBoxの中に入っているかのフラグをもとに戻す
            m_FlagKillLeave = False
            'マウスのクリックでTextBoxの中に入ったことが検知された場合
            'そのボックス以外をクリックしてもm_FlagKillLeave = TrueとしたここのIf文が通る
            m_FlagKillEnter = False
            'TextBoxのWordWrap禁止
            m_FlagKillWordWrap = False

            ' Redo and undo buttons are set from the history of the group that was active.
            SetReDoUnDoToolStripButtonEnabedChange(m_AlbumTabIndex)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Runs before the close goes through.
    ''' </summary>
    Private Sub frmAlbum_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        ' DoOpacity is called on the form first.
        DoOpacity(Me)
        ' The window state is stored before the form closes, so it stays readable after the form
        ' is gone.
        m_frmAlbumWindowState = Me.WindowState

    End Sub

#Region "TabControl"

    ''' <summary>
    ''' Clears every picture, comment and other entry of the group whose tab is under the mouse,
    ''' after a Yes/No confirmation, and records the action for undo.
    ''' </summary>
    Private Sub mnuGroupDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupDelete.Click

        Dim s As System.Windows.Forms.DialogResult

        Dim AlbumFolderPath As String
        Dim AlbumPath As String
        Dim AlbumName As String
        Dim FlagSaveAs As Boolean

        ' Nothing is done while the layout is drawing or pre-printing; every group menu handler
        ' below starts with the same two checks.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        ' emMouseOnTabIndex must name an existing tab, from 0 to TabCount - 1; otherwise the
        ' handler exits without asking.
        If emMouseOnTabIndex < 0 Then Exit Sub
        If emMouseOnTabIndex > TabControl2.TabCount - 1 Then Exit Sub

        '----- グループ内全消去 ----
        s = System.Windows.Forms.MessageBox.Show("グループ内の全情報(写真、コメント等のすべて)を削除しますか？", _
                                                 "グループ内全消去", System.Windows.Forms.MessageBoxButtons.YesNo, _
                                                 System.Windows.Forms.MessageBoxIcon.Information)

        ' Answering No leaves the group untouched.
        If s = Windows.Forms.DialogResult.No Then Exit Sub

        Application.DoEvents()

        'アルバムデータ保存されている情報をTemp領域に確保
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then

            AlbumFolderPath = mFileSave.m_AlbumFolderPath
            ' The album paths are copied here and written back after the group reset, so the open
            ' album keeps its folder, path, name and saved flag whatever the reset does to these. Which
            ' set is used depends on the album data kind, and the restore below must follow the
            ' same branch.
            AlbumPath = mFileSave.m_AlbumPath
            AlbumName = mFileSave.m_AlbumName
            FlagSaveAs = cPublicVar.m_AlbumSaveAs

        Else

            AlbumFolderPath = mFileSave.m_AlbumFrameFolderPath
            AlbumPath = mFileSave.m_AlbumFramePath
            AlbumName = mFileSave.m_AlbumFrameName
            FlagSaveAs = cPublicVar.m_AlbumFrameSaveAs

        End If

        'Close Album
        cAlbumMultiShow.InitializeIndicatedAlbumGroup(Me.TabControl2, emMouseOnTabIndex, False, True)

        ' Pictures are renewed after the group reset so the display matches the emptied group
        ' before its tab caption is rewritten.
        cAlbum1.PictureRenewal()

        cAlbumMultiShow.SetTabPageText(Me.TabControl2, _
                                       emMouseOnTabIndex, _
                                       m_FlagMode, True, False)

        'アルバムデータ保存されている情報をTemp領域から復元

        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            ' Writes back the values saved before the reset, choosing the same album-data-kind
            ' branch as the save step.
            mFileSave.m_AlbumFolderPath = AlbumFolderPath
            mFileSave.m_AlbumPath = AlbumPath
            mFileSave.m_AlbumName = AlbumName
        Else
            mFileSave.m_AlbumFrameFolderPath = AlbumFolderPath
            mFileSave.m_AlbumFramePath = AlbumPath
            mFileSave.m_AlbumFrameName = AlbumName
        End If
        ' The saved-as flag is restored in both branches through mFileOpenNew.SetAlbumSaveAs
        ' rather than assigned directly.
        mFileOpenNew.SetAlbumSaveAs(FlagSaveAs)

        ' The album data label is reset to the name kept from before the reset.
        SetLabelAlbumDataText(Me.LabelAlbumData, AlbumName)

        ' The undo entry is reserved only after the reset has finished, keyed to the cleared tab
        ' index.
        ReserveAlbumReDoUnDo(emMouseOnTabIndex, EnumAlbumReDoUnDoKind.MM_OneGroupeDelete, 0, 0)

    End Sub

    ''' <summary>
    ''' Renames the current group through frmMessage and updates the thumbnail window's tab when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub mnuGroupReName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupReName.Click

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        ' m_FlagMessagefrm chooses the mode frmMessage opens in; it must be set before ShowDialog.
        m_FlagMessagefrm = MessageFrom.mm_GroupRename
        frmMessage.ShowDialog(Me)

        ' frmMessage reports its result through m_ReturnDialog rather than the return value of
        ' ShowDialog.
        If m_ReturnDialog = DialogResult.OK Then

            Application.DoEvents()

            If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                frmAlbumThumbnail.SetTabPageText(m_AlbumTabIndex)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies the current group to the destination picked in frmGroupMove and confirms the copy
    ''' with a message naming both groups.
    ''' </summary>
    Private Sub mnuGroupCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupCopy.Click

        Dim RetObj As Boolean
        Dim Message As String
        Dim DialogMessage As String

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        ' frmGroupMove serves both copy and move; m_GroupOperation tells it which one to offer.
        ' The dialog leaves the target in m_GroupCopyDestIndex and the side in
        ' m_PageMoveInfo.PageMoveWhere.
        m_GroupOperation = EnumGroupOperation.MM_Copy
        frmGroupMove.ShowDialog()

        Application.DoEvents()

        ' Only Cancel stops here; any other result goes on to the copy.
        If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Cursor = Cursors.WaitCursor

        ' The copy runs from the current tab to the chosen target under a wait cursor.
        RetObj = CopyAlbumGroup(cAlbumMultiShow.m_AlbumTabIndex, _
                                m_GroupCopyDestIndex)

        Cursor = Cursors.Default

        ' When CopyAlbumGroup returns False, the handler exits without showing any message.
        If RetObj = False Then Exit Sub

        ' The message text depends on the side chosen in the dialog: "の前方" for MM_MoveForward,
        ' "の後方" for any other value.
        If m_PageMoveInfo.PageMoveWhere = EnumPageMoveWhere.MM_MoveForward Then
            Message = "の前方"
        Else
            Message = "の後方"
        End If
        DialogMessage = _
                   """" & _
                   GetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex) & _
                   """のアルバムデータを""" & _
                   GetAlbumGroupName(m_GroupCopyDestIndex) & _
                   """" & Message & _
                   "へコピーしました。"
        System.Windows.Forms.MessageBox.Show(DialogMessage, "フリー版フォトマスターII Pro", _
                                             System.Windows.Forms.MessageBoxButtons.OK, _
                                             System.Windows.Forms.MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Moves every page of the current group to the group chosen in frmGroupMove, then reports the
    ''' move. Unlike copy, no result is checked before the message is shown.
    ''' </summary>
    Private Sub mnuGroupMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupMove.Click

        Dim Message As String
        Dim DialogMessage As String

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        m_GroupOperation = EnumGroupOperation.MM_Move
        frmGroupMove.ShowDialog()

        Application.DoEvents()

        ' Only Cancel stops here.
        If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The source range is set to pages 1 through m_TotalpageNum, so the whole group moves; for
        ' example, with 12 pages, pages 1 to 12.
        m_PageMoveInfo.PageSrcFrom = 1
        m_PageMoveInfo.PageSrcTo = m_TotalpageNum

        Me.Cursor = Cursors.WaitCursor

        ' PageMoveToOtherAlbumPage reads the range set just above and the target group index.
        PageMoveToOtherAlbumPage(m_GroupCopyDestIndex)

        Me.Cursor = Cursors.Default

        ' The front or back wording follows the same rule as in the copy handler.
        If m_PageMoveInfo.PageMoveWhere = EnumPageMoveWhere.MM_MoveForward Then
            Message = "の前方"
        Else
            Message = "の後方"
        End If
        DialogMessage = _
               """" & GetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex) & _
               """のアルバムデータを""" & _
               GetAlbumGroupName(m_GroupCopyDestIndex) & _
               """" & Message & _
               "へ移動しました。"
        System.Windows.Forms.MessageBox.Show(DialogMessage, "フリー版フォトマスターII Pro", _
                                             System.Windows.Forms.MessageBoxButtons.OK, _
                                             System.Windows.Forms.MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Redraws the tab strip once the group drop-down menu has closed.
    ''' </summary>
    Private Sub mnuAlbumGroup_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles mnuAlbumGroup.Closed

        Me.TabControl2.Refresh()

    End Sub

    ''' <summary>
    ''' Opens the group show-order dialog and, on OK, re-lays out the album and refreshes every tab
    ''' caption.
    ''' </summary>
    Private Sub mnuGroupShowOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupShowOrder.Click

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        frmGroupShowOrderSetting.ShowDialog()

        Application.DoEvents()

        If m_ReturnDialog = DialogResult.OK Then

            ' The selected page is reset to the current left page before the album attributes are
            ' set for it.
            m_SelectedPageNum = m_PageNumL

            cAlbum1.SetAlbumAttribute(Me, m_PageNumL)

            FlagLayoutChange = True
            ' FlagLayoutChange is raised just before LayoutChange(True) runs.
            LayoutChange(True)

            cAlbum1.PictureRenewal()

            ' The per-group picture numbering is refreshed after the pictures are renewed, before
            ' the tab captions that show counts are rebuilt.
            GroupSeriesPicNumArrayRefresh()

            ' Every tab caption is rewritten, because a new order can change any group's tab.
            For Index As Integer = 0 To m_AlbumTabNum - 1
                cAlbumMultiShow.SetTabPageText(Me.TabControl2, Index, m_FlagMode, True, False)
            Next

            ' The thumbnail window is updated only if it is open.
            If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                frmAlbumThumbnail.SetTabPageText(m_AlbumTabIndex)
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the group rename by double-clicking a tab. It does nothing while frmPicStatus is shown
    ''' or when no tab is under the mouse.
    ''' </summary>
    Private Sub TabControl2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        If IsFormShown("frmPicStatus") = True Then Exit Sub

        If emMouseOnTabIndex >= 0 Then
            ' PerformClick goes through mnuGroupReName_Click, so the same drawing and pre-printing
            ' checks apply.
            mnuGroupReName.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Mouse move over the tab strip serves two jobs. With the left button held, it detects when a
    ''' drag leaves dragBox and swaps in the group-move cursor. With no button held, it keeps a
    ''' tooltip showing the full group name of the tab under the pointer.
    ''' </summary>
    Private Sub TabControl2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim MouseButton As Windows.Forms.MouseButtons = e.Button
        Dim CustomTabControl As CustomTabControl = sender

        Dim cp As New Point(e.X, e.Y)
        ' IsCursorOnTab is given screen coordinates, so the client point is converted first.
        Dim sp As Point = CustomTabControl.PointToScreen(cp)

        Dim Index As Integer

        ' Mouse moves are ignored until the form has been shown and while the layout is drawing,
        ' pre-printing, or an album is being saved or opened.
        If FlagfrmAlbumShown = False Then Exit Sub

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        ' The strip is repainted on every accepted mouse move.
        CType(sender, CustomTabControl).Refresh()

        'マウス左ボタンが押されている
        If MouseButton = Windows.Forms.MouseButtons.Left Then

            ' A drag only counts when FlagTabMouseDown is set and dragBox is not empty; MouseUp
            ' empties dragBox again.
            If FlagTabMouseDown = True Then

                If dragBox <> Rectangle.Empty Then

                    'ドラッグの範囲外に出たかどうかを確認
                    If Not dragBox.Contains(e.X, e.Y) Then
                        '範囲外に出た場合

                        If IsCursorOnTab(TabControl2, sp.X, sp.Y, Index) = True Then

                            ' FlagGroupTabMove marks that the drag has left dragBox over a tab;
                            ' MouseUp acts on it to swap groups.
                            FlagGroupTabMove = True
                            Dim IconFileName As System.Drawing.Icon

                            CType(sender, TabControl).Refresh()

                            ' The group-move cursor is built from the resource icon only once per
                            ' drag; later moves reuse it until it is disposed.
                            If GroupMoveCursor Is Nothing Then
                                IconFileName = My.Resources.グループ移動
                                GroupMoveCursor = New System.Windows.Forms.Cursor(IconFileName.Handle)

                                CType(sender, CustomTabControl).Cursor = GroupMoveCursor

                            End If

                        Else

                            ' Off the tabs, or back inside dragBox, the default cursor returns and
                            ' the custom cursor is disposed. FlagGroupTabMove is not cleared here.
                            CType(sender, CustomTabControl).Cursor = System.Windows.Forms.Cursors.Default

                            If Not GroupMoveCursor Is Nothing Then
                                GroupMoveCursor.Dispose()
                                GroupMoveCursor = Nothing
                            End If

                        End If

                    Else

                        CType(sender, CustomTabControl).Cursor = System.Windows.Forms.Cursors.Default

                        If Not GroupMoveCursor Is Nothing Then
                            GroupMoveCursor.Dispose()
                            GroupMoveCursor = Nothing
                        End If

                    End If

                End If

            End If

            'マウスボタンが押されていない
        ElseIf MouseButton = Windows.Forms.MouseButtons.None Then

            ' Index is set to -1 to mean no tab, for the checks below when IsCursorOnTab finds
            ' none.
            Index = -1

            IsCursorOnTab(CType(sender, CustomTabControl), sp.X, sp.Y, Index)
            ' Moving to a different tab, or off the tabs, clears the tooltip so the old group's
            ' name does not linger.
            If Index <> m_OldTabIndex Then
                ToolTip1.SetToolTip(CType(sender, CustomTabControl), String.Empty)
            End If

            ' The tooltip text is worked out only when the pointer reaches a new tab, not on every
            ' move over the same one.
            If Index <> -1 Then

                If Index <> m_MouseOnTabIndex Then

                    Dim PicNum As Integer
                    Dim PicNumStr As String
                    Dim TabName As String

                    ' The expected caption is the group name plus " (count)" when the group has
                    ' pictures. For example, a group with 12 pictures gives "Name (12)", and a
                    ' group with 0 pictures gives just the name.
                    PicNum = GetPicFileNum(Index, False)
                    If PicNum > 0 Then
                        PicNumStr = Space(1) & "(" & PicNum.ToString & ")"
                    Else
                        PicNumStr = String.Empty
                    End If

                    TabName = GetAlbumGroupName(Index) & PicNumStr

                    ' The tooltip appears only when the tab caption differs from that expected
                    ' text, so the full name is offered when the caption shows something else.
                    If TabName <> CType(sender, CustomTabControl).TabPages(Index).Text Then

                        ToolTip1.SetToolTip(CType(sender, CustomTabControl), GetAlbumGroupName(Index))

                    End If

                    m_MouseOnTabIndex = Index
                End If

            Else
                ' Off the tabs, the hovered index becomes -1 so returning to any tab counts as a
                ' new tab.
                m_MouseOnTabIndex = -1
                ToolTip1.SetToolTip(TabControl2, String.Empty)
            End If

            ' m_OldTabIndex keeps this move's tab for the change test on the next move.
            m_OldTabIndex = Index

        End If

    End Sub

    ''' <summary>
    ''' Ends a tab drag: it restores the default cursor, and if the drag was marked as a group move
    ''' over another tab, exchanges that group with the current one.
    ''' </summary>
    Private Sub TabControl2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim MouseButton As Windows.Forms.MouseButtons = e.Button

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        ' dragBox is emptied first, so a later move cannot be taken for a drag until a new press
        ' sets it.
        dragBox = Rectangle.Empty

        CType(sender, CustomTabControl).Cursor = System.Windows.Forms.Cursors.Default

        If Not GroupMoveCursor Is Nothing Then
            GroupMoveCursor.Dispose()
            GroupMoveCursor = Nothing
        End If

        'マウス左ボタンが押されている
        If MouseButton = Windows.Forms.MouseButtons.Left Then

            ' Only a left-button release after MouseMove set FlagGroupTabMove leads to an
            ' exchange.
            If FlagGroupTabMove = True Then

                Dim cp As New Point(e.X, e.Y)
                Dim sp As Point = CType(sender, CustomTabControl).PointToScreen(cp)
                Dim DestTabIndex As Integer

                If IsCursorOnTab(CType(sender, CustomTabControl), sp.X, sp.Y, DestTabIndex) = True Then

                    CType(sender, CustomTabControl).Refresh()

                    ' Dropping onto the group's own tab changes nothing; any other tab exchanges
                    ' the current group with the target group.
                    If DestTabIndex <> cAlbumMultiShow.m_AlbumTabIndex Then

                        ExchangeGroup(CType(sender, CustomTabControl), cAlbumMultiShow.m_AlbumTabIndex, DestTabIndex, m_FlagMode)

                    End If

                End If

            End If

        End If

        ' Both drag flags are cleared after any button is released, so the next press starts a
        ' fresh drag.
        FlagGroupTabMove = False
        FlagTabMouseDown = False

    End Sub

#End Region

End Class
End Namespace
