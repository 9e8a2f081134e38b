' Handles the Thumbnail form's events for picture tags, the album's maximum group count, the
' switch between album data and album templates, separator painting, tab hover tracking, and the
' panorama, GPS map and help dialogs. Nearly every handler first returns if
' cAlbumLayout.m_FlagDraw or m_FlagPrePrint is set. The single-picture tag handlers also require
' OnlyAlbumMode or AlbumSplitMode and a selected index within m_AlbumPicInfo's upper bound. A tag
' edit writes tmpTagIndexInfo, calls cAlbum1.PictureRenewal to redraw and SetAlbumDirty to mark
' unsaved changes, and most tag edits then record an MM_Tag undo entry. The two radio handlers
' share FlagCheck and the saved tree-2 paths, so switching to templates and back restores the
' earlier folder.
Option Strict Off
Option Explicit On
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Pastes the tag info held by cAlbumTag onto the selected picture, and does nothing unless
    ''' m_FlagCopyTagIndexInfo shows something was copied first. The guards run in a fixed order:
    ''' mode, then draw and pre-print, then bound. With an upper bound of 5, a selection of 6 exits
    ''' before the array is indexed.
    ''' </summary>
    Private Sub mnuPicTagPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicTagPaste.Click

        If m_FlagMode <> AlbumModeSelection.OnlyAlbumMode And m_FlagMode <> AlbumModeSelection.AlbumSplitMode Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        If cAlbumTag.m_FlagCopyTagIndexInfo = False Then Exit Sub
        ' DoEvents lets pending window messages, such as the closing menu's repaint, be processed
        ' before the array is changed and the album redrawn.
        Application.DoEvents()
        m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo = cAlbumTag.m_CopyTagIndexInfo
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
        ' The undo entry is recorded after the change, for the current album tab, with kind MM_Tag
        ' and zero for both trailing arguments.
        Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub
    ''' <summary>
    ''' Removes the selected picture's tag through cAlbumTag.DeleteTag, behind the same mode, busy
    ''' and bound guards as paste, then redraws, marks the album dirty and records an undo entry.
    ''' </summary>
    Private Sub mnuDeleteThisPicTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteThisPicTag.Click

        If m_FlagMode <> AlbumModeSelection.OnlyAlbumMode And m_FlagMode <> AlbumModeSelection.AlbumSplitMode Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        Application.DoEvents()
        cAlbumTag.DeleteTag(m_SelectedPicNum)
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
        Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub
    ''' <summary>
    ''' Clears the tags on all pictures through cAlbumTag.DeleteAllTag. It needs no selection, so
    ''' there is no bound check.
    ''' </summary>
    Private Sub mnuAllPicTagDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllPicTagDelete.Click

        If m_FlagMode <> AlbumModeSelection.OnlyAlbumMode And m_FlagMode <> AlbumModeSelection.AlbumSplitMode Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        cAlbumTag.DeleteAllTag()
        cAlbum1.SetAlbumDirty()
        Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub
    ''' <summary>
    ''' Sets only the colour field of the selected picture's tag, leaving its size and other fields
    ''' as they were. The red handler below is identical except for the colour value.
    ''' </summary>
    Private Sub mnuPicTagYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicTagYellow.Click

        If m_FlagMode <> AlbumModeSelection.OnlyAlbumMode And m_FlagMode <> AlbumModeSelection.AlbumSplitMode Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        Application.DoEvents()
        m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpTagColor = EnumTagColor.MM_Yellow
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
    End Sub
    Private Sub mnuPicTagRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicTagRed.Click

        If m_FlagMode <> AlbumModeSelection.OnlyAlbumMode And m_FlagMode <> AlbumModeSelection.AlbumSplitMode Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        Application.DoEvents()
        m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpTagColor = EnumTagColor.MM_Red
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
    End Sub
    ''' <summary>
    ''' Sets the selected picture's tag size and also writes it to cAlbumTag.m_ReservedTagIndexInfo,
    ''' so the reserved tag info holds the last size chosen here. The small-size handler mirrors
    ''' this.
    ''' </summary>
    Private Sub mnuPicTagStandardSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicTagStandardSize.Click

        If m_FlagMode <> AlbumModeSelection.OnlyAlbumMode And m_FlagMode <> AlbumModeSelection.AlbumSplitMode Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        Application.DoEvents()
        m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpTagSize = EnumTagSize.MM_Standard
        cAlbumTag.m_ReservedTagIndexInfo.tmpTagSize = EnumTagSize.MM_Standard
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
        Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub
    Private Sub mnuPicTagSmallSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicTagSmallSize.Click

        If m_FlagMode <> AlbumModeSelection.OnlyAlbumMode And m_FlagMode <> AlbumModeSelection.AlbumSplitMode Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        Application.DoEvents()
        m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpTagSize = EnumTagSize.MM_Small
        cAlbumTag.m_ReservedTagIndexInfo.tmpTagSize = EnumTagSize.MM_Small
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
        Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub
    ''' <summary>
    ''' Asks a Yes/No question before resizing, and No returns with nothing changed. The loop starts
    ''' at index 1, so entry 0 of m_AlbumPicInfo is never touched. With an upper bound of 0 the loop
    ''' body does not run, but the album is still redrawn, marked dirty and given an undo entry.
    ''' </summary>
    Private Sub mnuAllTagStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllTagStandard.Click

        Dim s As String
        Dim i As Integer
        Dim retDialog As System.Windows.Forms.DialogResult

        s = "すべての付箋のサイズを「標準」にします。よろしいですか?"
        retDialog = MessageBox.Show(s, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If retDialog = Windows.Forms.DialogResult.No Then Exit Sub
        Application.DoEvents()
        For i = 1 To cDrawPicture.GetUbound(m_AlbumPicInfo, 0)
            If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) >= i Then
                m_AlbumPicInfo(i).tmpTagIndexInfo.tmpTagSize = EnumTagSize.MM_Standard
            End If
        Next i
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
        Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub
    ''' <summary>
    ''' Same as the standard-size handler, writing MM_Small to every entry from index 1 to the upper
    ''' bound.
    ''' </summary>
    Private Sub mnuAllTagSmall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllTagSmall.Click

        Dim s As String
        Dim i As Integer
        Dim retDialog As System.Windows.Forms.DialogResult

        s = "すべての付箋のサイズを「小」にします。よろしいですか?"
        retDialog = MessageBox.Show(s, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If retDialog = Windows.Forms.DialogResult.No Then Exit Sub
        Application.DoEvents()
        For i = 1 To cDrawPicture.GetUbound(m_AlbumPicInfo, 0)
            If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) >= i Then
                m_AlbumPicInfo(i).tmpTagIndexInfo.tmpTagSize = EnumTagSize.MM_Small
            End If
        Next i
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
        Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub
    ''' <summary>
    ''' Switches the album to the smaller group count. Only when the count is currently 15 does it
    ''' check for a changed group display order; in that case it beeps, shows
    ''' frmGroupNumChangeMessage and stops. Otherwise it asks OK/Cancel, because dropping to 10
    ''' discards groups 11 to 15. When the count is not 15, it goes straight to the assignment with
    ''' no prompt.
    ''' </summary>
    Private Sub mnu10Group_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu10Group.Click

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        If cAlbumMultiShow.m_AlbumTabNum = 15 Then
            If cAlbum1.IsGroupNumShowOrderChanged Then
                cAPIFunctions.MessageBeep(48)
                frmGroupNumChangeMessage.ShowDialog()
                Me.TabControl2.Refresh()
                Exit Sub
            End If
            Dim s As String
            Dim retDialog As System.Windows.Forms.DialogResult
            s = "アルバムのグループ数を15→10に変更します。" & VB.vbCrLf
            s = s & "グループ数の変更に伴い、グループ11～グループ15内のアルバムデータはすべて削除されます。一度削除すると元に戻すことはできません。よろしいですか？"
            retDialog = MessageBox.Show(s, "グループ数の変更", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            If retDialog = Windows.Forms.DialogResult.Cancel Then Me.TabControl2.Refresh() : Exit Sub
            Application.DoEvents()
        End If
        ' mnuMaxGroupNum_DropDownOpening reads MaxStep as the 10-group setting. Layout and redraw
        ' run only if ChangeCustomTabControlTabNum returns True, but the confirmation message and
        ' the dirty mark follow either way.
        cAlbumMultiShow.m_AlbumTabNum = MaxStep
        If cAlbumGroupNum.ChangeCustomTabControlTabNum(Me.TabControl2) = True Then
            LayoutChange(True)
            cAlbum1.PictureRenewal()
        End If
        MessageBox.Show("アルバムの最大グループ数を10グループに設定しました。", "グループ数の変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
        cAlbum1.SetAlbumDirty()
    End Sub
    ''' <summary>
    ''' Growing to 15 groups discards no data, so there is no confirmation. The tab count is then
    ''' applied the same way as in the 10-group handler.
    ''' </summary>
    Private Sub mnu15Group_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu15Group.Click

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        cAlbumMultiShow.m_AlbumTabNum = 15
        If cAlbumGroupNum.ChangeCustomTabControlTabNum(Me.TabControl2) = True Then
            LayoutChange(True)
            cAlbum1.PictureRenewal()
        End If
        MessageBox.Show("アルバムの最大グループ数を15グループに設定しました。", "グループ数の変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
        cAlbum1.SetAlbumDirty()

    End Sub
    ''' <summary>
    ''' Sets the check marks from m_AlbumTabNum just before the submenu opens. MaxStep checks the
    ''' 10-group item, and any other value checks the 15-group item.
    ''' </summary>
    Private Sub mnuMaxGroupNum_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMaxGroupNum.DropDownOpening
        If cAlbumMultiShow.m_AlbumTabNum = MaxStep Then
            mnu10Group.Checked = True
            mnu15Group.Checked = False
        Else
            mnu10Group.Checked = False
            mnu15Group.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' Keeps PicIcon 3 pixels inside the list view's top-left corner. A list view moved to (10, 20)
    ''' puts the icon at (13, 23), and BringToFront keeps it above the list.
    ''' </summary>
    Private Sub ListView1_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.LocationChanged
        With CType(sender, ListView)
            PicIcon.Location = New System.Drawing.Point(.Left + 3, .Top + 3)
            PicIcon.BringToFront()
            PicIcon.Refresh()

        End With
    End Sub
    ''' <summary>
    ''' Opens the PC information dialog modally, with this form as owner, unless drawing or
    ''' pre-printing is under way.
    ''' </summary>
    Private Sub mnuPCInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPCInfo.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        frmPCInfo.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Cancels a tab switch while the album is drawing, pre-printing, saving or opening, or before
    ''' the form has been shown. FlagSplitter is set True even when the switch is cancelled;
    ''' SelectedIndexChanged sets it back to False.
    ''' </summary>
    Private Sub TabControl1_Selecting(sender As Object, e As System.Windows.Forms.TabControlCancelEventArgs)
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Or m_FlagAlbumSaveOrOpenBusy Or FlagFormShown = False Then e.Cancel = True
        FlagSplitter = True
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Code that sets FlagTab arranges the tab itself. The album-data tab is arranged, and the first
        ' time it opens its tree shows the last album-data folder; each tab fills its own recent list.
        If FlagTab Then Exit Sub
        If TabControl1.SelectedIndex = 1 Then
            ' Arranges the page for the wider of the current client width and OldScaleWidth. A
            ' client width of 800 with OldScaleWidth 1024 passes 1024.
            TabPage2Arrange(Math.Max(ClientRectangle.Width, OldScaleWidth))
            ' FlagNewTab1 limits TV2Refresh to the first visit to this tab.
            If FlagNewTab1 = False Then
                FlagNewTab1 = True
                TV2Refresh()
            End If
        End If
        SetComboAddress()
        FlagSplitter = False
    End Sub
    ''' <summary>
    ''' Follows the same guard pattern as the PC information menu, but shows the compression dialog
    ''' without an owner argument.
    ''' </summary>
    Private Sub mnuAlbumDataCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumDataCompress.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        frmAlbumDataCompress.ShowDialog()
    End Sub
    ''' <summary>
    ''' Unlike the menu handlers, the help button has no DoEvents step; it opens the template
    ''' explanation dialog modally.
    ''' </summary>
    Private Sub btnHelp_Click(sender As Object, e As System.EventArgs) Handles btnHelp.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        frmWhatsAlbumTemplate.ShowDialog()
    End Sub
    ''' <summary>
    ''' Switches the left pane to album data. The guards stop it during busy work, before
    ''' FlagFormLoad is set, and while FlagCheck shows a radio handler is already running. Setting
    ''' FlagCheck and disabling OptAlbumTemplate keeps the other handler out until this one ends.
    ''' For the radio being unchecked, Checked is False and nothing happens.
    ''' </summary>
    Private Sub OptAlbumData_CheckedChanged(sender As Object, e As System.EventArgs) Handles OptAlbumData.CheckedChanged
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If FlagCheck = True Then Exit Sub
        If FlagFormLoad = False Then Exit Sub
        Dim cb As RadioButton
        cb = CType(sender, RadioButton)
        If cb.Checked = True Then
            FlagCheck = True
            OptAlbumTemplate.Enabled = False
            m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData
            ' Restores normal colours and selects the first recent entry, if any, undoing the
            ' grey, unselected state the template handler leaves.
            LVRecentAlbumData.BackColor = System.Drawing.SystemColors.Window
            LVRecentAlbumData.ForeColor = System.Drawing.SystemColors.WindowText
            If LVRecentAlbumData.Items.Count > 0 Then
                LVRecentAlbumData.Items.Item(0).Selected = True
                LVRecentAlbumData.Items.Item(0).Focused = True
            End If
            LVRecentAlbumData.Enabled = True
            LVRecentAlbumData.Refresh()
            mnuAlbumFolder.Enabled = True
            ' frmAlbum's own folder menu item is updated only when that form is open.
            If cAlbum1.IsFormShown("frmAlbum") = True Then
                frmAlbum.mnuAlbumFolder.Enabled = True
            End If
            SetlblMessage2Text()
            btnAlbumAdd.Enabled = True

            ListView1.Items.Clear()
            ListView1.BackColor = System.Drawing.SystemColors.Window
            ListView1.Refresh()
            lblMessage2.BackColor = ListView1.BackColor
            Dim i As Integer
            ' Removes the default-template entry that the template handler inserted. The text must
            ' match that handler's literal exactly, and Exit For stops after the first match, so
            ' the loop never indexes past the shortened list.
            For i = 0 To AlbumFavorite.Items.Count - 1
                If AlbumFavorite.Items.Item(i).Text = "アルバムテンプレート(既定)" Then
                    AlbumFavorite.Items.RemoveAt(i)
                    Exit For
                End If
            Next i


            'ツリー2は、アルバムテンプレートから戻ったときは常にスタート地点に返す
            SetListView1()
            ListView1.BeginUpdate()
            ' Returns tree 2 to emOldTree2LastVirtualPath, which the template handler saved.
            ' BeginUpdate and EndUpdate hold list repaints until the selection has filled
            ' ListView1.
            TV2DoSelect(emOldTree2LastVirtualPath, True, False)
            ListView1.EndUpdate()
            Call DoRefresh1(True, False)
            ' FlagCheck is cleared last, so events raised during the refresh above are still
            ' ignored by both radio handlers.
            FlagCheck = False
            OptAlbumTemplate.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Switches the left pane to album templates, with the same guards and FlagCheck handshake as
    ''' OptAlbumData_CheckedChanged. It greys and deselects the recent-album list, disables the
    ''' folder menus and moves tree 2 to the template virtual folder.
    ''' </summary>
    Private Sub OptAlbumTemplate_CheckedChanged(sender As Object, e As System.EventArgs) Handles OptAlbumTemplate.CheckedChanged
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If FlagCheck = True Then Exit Sub
        If FlagFormLoad = False Then Exit Sub
        Dim cb As RadioButton
        cb = CType(sender, RadioButton)
        If cb.Checked = True Then
            FlagCheck = True
            OptAlbumData.Enabled = False
            m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumTemplate
            LVRecentAlbumData.BackColor = System.Drawing.SystemColors.Control
            ' Only the first selected recent item is deselected.
            If LVRecentAlbumData.SelectedItems IsNot Nothing Then
                If LVRecentAlbumData.SelectedItems.Count > 0 Then
                    LVRecentAlbumData.Items(LVRecentAlbumData.SelectedIndices(0)).Selected = False
                End If
            End If
            LVRecentAlbumData.ForeColor = System.Drawing.Color.Gray
            mnuAlbumFolder.Enabled = False
            LVRecentAlbumData.Refresh()
            If cAlbum1.IsFormShown("frmAlbum") = True Then
                frmAlbum.mnuAlbumFolder.Enabled = False
            End If
            SetlblMessage2Text()

            Dim FlagHave As Boolean
            Dim i As Integer
            'アルバムテンプレート(既定)をレジストリを保存せずに登録
            FlagHave = False
            ' Adds the default-template entry at the top of AlbumFavorite only if it is absent, so
            ' repeated switches do not add it twice.
            For i = 0 To AlbumFavorite.Items.Count - 1
                If AlbumFavorite.Items.Item(i).Text = "アルバムテンプレート(既定)" Then
                    FlagHave = True
                    Exit For
                End If
            Next i
            If FlagHave = False Then
                AlbumFavorite.Items.Insert(0, "アルバムテンプレート(既定)")
            End If
            btnAlbumAdd.Enabled = False
            btnPreview.Enabled = False


            ListView1.Items.Clear()
            ' A pale yellow background marks the template view, and lblMessage2 takes the same
            ' colour so the label matches the list.
            ListView1.BackColor = cAlbum2.ToColor(RGB(255, 255, 220))
            ListView1.Refresh()
            lblMessage2.BackColor = ListView1.BackColor
            'ツリー2は、アルバムテンプレートから戻ったときにアップルデートするため
            emOldTree2LastVirtualPath = m_Tree2LastVirtualPath
            ' Both tree-2 paths are stored so OptAlbumData_CheckedChanged can return to the last
            ' album-data location.
            emOldTree2NodePath = m_Tree2NodePath
            SetListView1()
            ListView1.BeginUpdate()
            TV2DoSelect(m_AlbumTemplateVirtualFolderPath, True, False)
            ListView1.EndUpdate()
            ' Setting Enabled fires the EnabledChanged handlers below, which recolour the buttons.
            ' In template mode btnPreview ends enabled and btnAlbumAdd stays disabled.
            btnAlbumAdd.Enabled = False
            btnPreview.Enabled = True
            ' FlagAlbumFavorite is True only while this loop selects the default-template entry.
            ' Every item with that text is selected, not only the first.
            FlagAlbumFavorite = True
            For i = 0 To AlbumFavorite.Items.Count - 1
                If AlbumFavorite.Items.Item(i).Text = "アルバムテンプレート(既定)" Then
                    AlbumFavorite.Items(i).Selected = True
                End If
            Next i
            FlagAlbumFavorite = False

            Call DoRefresh1(True, False)
            FlagCheck = False
            OptAlbumData.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Passes each paint of the group box border to cAlbum1.GroupBoxDraw3DStyle with the event's
    ''' Graphics.
    ''' </summary>
    Private Sub GroupBox1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub
    ''' <summary>
    ''' A disabled button gets the system control colour with dark grey text. An enabled button gets
    ''' a light blue-violet from RGB(192, 192, 255) through cAlbum2.ToColor, with normal control
    ''' text.
    ''' </summary>
    Private Sub btnAlbumAdd_EnabledChanged(sender As Object, e As System.EventArgs) Handles btnAlbumAdd.EnabledChanged
        With CType(sender, Button)
            If .Enabled = False Then
                .BackColor = Color.FromKnownColor(KnownColor.Control)
                .ForeColor = Color.DarkGray
            Else
                .BackColor = cAlbum2.ToColor(RGB(192, 192, 255))
                .ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Applies the same colouring rule as btnAlbumAdd_EnabledChanged.
    ''' </summary>
    Private Sub btnPreview_EnabledChanged(sender As Object, e As System.EventArgs) Handles btnPreview.EnabledChanged
        With CType(sender, Button)
            If .Enabled = False Then
                .BackColor = Color.FromKnownColor(KnownColor.Control)
                .ForeColor = Color.DarkGray
            Else
                .BackColor = cAlbum2.ToColor(RGB(192, 192, 255))
                .ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Re-enables the three tool strips and clears the draw, pre-print and save/open flags that the
    ''' handlers here test before acting. btnFlagReset calls it to recover the form when those flags
    ''' stay set.
    ''' </summary>
    Private Sub AllFlagFalse()
        ToolStrip1.Enabled = True
        ToolStrip2.Enabled = True
        ToolStrip3.Enabled = True
        cAlbumLayout.m_FlagDraw = False
        m_FlagAlbumSaveOrOpenBusy = False
        cAlbumLayout.m_FlagPrePrint = False
    End Sub
    Private Sub btnFlagReset_Click(sender As Object, e As System.EventArgs) Handles btnFlagReset.Click
        AllFlagFalse()
    End Sub
    ''' <summary>
    ''' Draws one vertical separator halfway across the gap between btnTurnPage's right edge and
    ''' PanelButton1's left edge. With Left 10, Width 80 and PanelButton1.Left 100, x = 90 + 10 / 2
    ''' = 95. The line runs from 4 pixels below the button's top to its bottom.
    ''' </summary>
    Private Sub PanelButton_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelButton.Paint
        Dim SepaColor As Color = m_SeparatorColor
        Dim x As Single = btnTurnPage.Left + btnTurnPage.Width + (PanelButton1.Left - (btnTurnPage.Left + btnTurnPage.Width)) / 2
        Dim y1 As Single = btnTurnPage.Top + 4
        Dim y2 As Single = btnTurnPage.Top + btnTurnPage.Height
        ' Using disposes the pen once the line is drawn.
        Using SepaPen As New Pen(SepaColor)
            e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
        End Using
    End Sub
    ''' <summary>
    ''' Draws four separators, each centred in the gap after one button and before the next. Each
    ''' runs from 2 pixels inside the top to 2 pixels inside the bottom of the left button. The
    ''' pairs are page move/search and replace, resize/auto level, auto level/yellow tag, and red
    ''' tag/page indicator.
    ''' </summary>
    Private Sub PanelButton1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelButton1.Paint
        Dim SepaColor As Color = m_SeparatorColor
        ' The empty Catch swallows any exception, and no separator after the failing step is drawn
        ' in that paint.
        Try
            Dim x As Single = btnPageMove.Left + btnPageMove.Width + (btnSearchAndReplace.Left - (btnPageMove.Left + btnPageMove.Width)) / 2
            Dim y1 As Single = btnPageMove.Top + 2
            Dim y2 As Single = btnPageMove.Top + btnPageMove.Height - 2
            Using SepaPen As New Pen(SepaColor)
                e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
            End Using

            x = btnAlbumResize.Left + btnAlbumResize.Width + (btnAutoLevel.Left - (btnAlbumResize.Left + btnAlbumResize.Width)) / 2
            y1 = btnAlbumResize.Top + 2
            y2 = btnAlbumResize.Top + btnAlbumResize.Height - 2
            Using SepaPen As New Pen(SepaColor)
                e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
            End Using

            x = btnAutoLevel.Left + btnAutoLevel.Width + (btnTagYellow.Left - (btnAutoLevel.Left + btnAutoLevel.Width)) / 2
            y1 = btnAutoLevel.Top + 2
            y2 = btnAutoLevel.Top + btnAutoLevel.Height - 2
            Using SepaPen As New Pen(SepaColor)
                e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
            End Using

            x = btnTagRed.Left + btnTagRed.Width + (btnPageIndicate.Left - (btnTagRed.Left + btnTagRed.Width)) / 2
            y1 = btnTagRed.Top + 2
            y2 = btnTagRed.Top + btnTagRed.Height - 2
            Using SepaPen As New Pen(SepaColor)
                e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
            End Using

        Catch

        End Try
    End Sub
    Private Sub mnuPhotomasterViewerDownLoad_Click(sender As Object, e As System.EventArgs) Handles mnuPhotomasterViewerDownLoad.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        frmPhotomasterViewerDownLoad.ShowDialog()
    End Sub
    ''' <summary>
    ''' Converts the tab page's mouse position to TabControl1 coordinates by adding the page's Left
    ''' and Top, then runs the shared hover check.
    ''' </summary>
    Private Sub TabPage1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SetFlagMouseTabIn(TabPage1.Left + e.X, TabPage1.Top + e.Y)
    End Sub
    ''' <summary>
    ''' Also hides the ComboAddress tooltip whenever the mouse moves over the tab control.
    ''' </summary>
    Private Sub TabControl1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SetFlagMouseTabIn(e.X, e.Y)
        ToolTipComboAddress.Hide(ComboAddress)
    End Sub
    ''' <summary>
    ''' Tracks whether the mouse is over an unselected tab header, invalidating TabControl1 only
    ''' when that state flips. FlagMouseTabIn is one flag for all tabs. Take tab 0 selected, the
    ''' flag True and the mouse over tab 2. Tab 1 clears the flag and invalidates, then tab 2 sets
    ''' it again and invalidates a second time.
    ''' </summary>
    Private Sub SetFlagMouseTabIn(ByVal X As Single, ByVal Y As Single)
        Dim i As Integer
        Dim r As Rectangle
        For i = 0 To TabControl1.TabPages.Count - 1
            If TabControl1.SelectedIndex <> i Then
                r = TabControl1.GetTabRect(i)
                If FlagMouseTabIn = True Then
                    If r.Contains(X, Y) = False Then
                        FlagMouseTabIn = False
                        ' FlagDrawItem is True only around the Invalidate call.
                        FlagDrawItem = True
                        TabControl1.Invalidate()
                        FlagDrawItem = False
                    End If
                Else
                    If r.Contains(X, Y) = True Then
                        FlagMouseTabIn = True
                        FlagDrawItem = True
                        TabControl1.Invalidate()
                        FlagDrawItem = False
                    End If
                End If
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Clears the hover flag and repaints once when the mouse leaves the control, since no later
    ''' MouseMove will do it.
    ''' </summary>
    Private Sub TabControl1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If FlagMouseTabIn = True Then
            FlagMouseTabIn = False
            FlagDrawItem = True
            TabControl1.Invalidate()
            FlagDrawItem = False
        End If

    End Sub
    ''' <summary>
    ''' Both panorama menu items go through the button with PerformClick, so the button's draw and
    ''' pre-print guards apply to them too.
    ''' </summary>
    Private Sub パノラマ写真の作成2点指示法ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles パノラマ写真の作成2点指示法ToolStripMenuItem.Click
        Application.DoEvents()
        btnMakePanorama.PerformClick()
    End Sub
    Private Sub btnMakePanorama_Click(sender As Object, e As System.EventArgs) Handles btnMakePanorama.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        ' Shows the panorama form modelessly, with this form as owner, unlike the modal dialogs
        ' elsewhere in this class.
        frmMakePanorama.Show(Me)
    End Sub
    Private Sub パノラマ写真の作成ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles パノラマ写真の作成ToolStripMenuItem.Click
        Application.DoEvents()
        btnMakePanorama.PerformClick()
    End Sub
    ''' <summary>
    ''' m_Flag_Thumb_Or_Album must be set before ShowMakeGPSThumbNail runs. It records whether the
    ''' pictures come from the album or from the thumbnails.
    ''' </summary>
    Private Sub アルバム撮影位置図の自動作成ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles アルバム撮影位置図の自動作成ToolStripMenuItem.Click
        Application.DoEvents()
        m_Flag_Thumb_Or_Album = PicFromWhere.mm_Album
        Call ShowMakeGPSThumbNail()
    End Sub
    Private Sub 撮影位置図の自動作成ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles 撮影位置図の自動作成ToolStripMenuItem.Click
        Application.DoEvents()
        m_Flag_Thumb_Or_Album = PicFromWhere.mm_Thumbnail
        Call ShowMakeGPSThumbNail()
    End Sub
    ''' <summary>
    ''' The toolbar button always uses the album as source, and also refuses while an album save or
    ''' open is busy.
    ''' </summary>
    Private Sub btnMakeGPSThumbNail_Click(sender As Object, e As System.EventArgs) Handles btnMakeGPSThumbNail.Click
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        m_Flag_Thumb_Or_Album = PicFromWhere.mm_Album
        Call ShowMakeGPSThumbNail()
    End Sub
    ''' <summary>
    ''' Runs two modal dialogs in turn. Each reports its outcome through
    ''' cDrawPicture.m_ReturnDialog, not through the ShowDialog return value. A result other than OK
    ''' at either step ends the chain. After both return OK, it hides the preview, closes the image
    ''' view and calls BootMapgetPro.
    ''' </summary>
    Private Sub ShowMakeGPSThumbNail()
        frmMakeGPSThumbNail.ShowDialog()
        If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
            frmMakeBootGPSThumbNail.ShowDialog()
            If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
                'GPSサムネイル作成
                If cAlbum1.IsFormShown("frmPreview") = True Then frmPreview.Hide()
                cAlbum1.ImageViewClose()
                Call BootMapgetPro()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the inquiry form address by starting a process with it as the file name. Any exception
    ''' from Start is caught and ignored, so a failure shows nothing to the user.
    ''' </summary>
    Private Sub 問い合わせメールToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles 問い合わせメールToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        Try
            Dim app_p As New System.Diagnostics.Process()
            app_p.StartInfo.FileName = "https://www.formzu.net/fgen.ex?ID=YOUR_FORM_ID"
            app_p.Start()

        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
