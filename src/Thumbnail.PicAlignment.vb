' Event handlers of the Thumbnail form for folder navigation, toolbar button images, picture
' alignment menus, refreshing the thumbnail view, managing the recent-album list and the
' per-folder catalog files, and cutting the selected files to the clipboard. Most handlers first
' check the shared flags cAlbumLayout.m_FlagDraw and m_FlagPrePrint and do nothing while either is
' set. Catalog files live under the user's application-data folder, in a Thumb or ListData
' subfolder chosen by cPublicVar.m_ThumbNailMode. Each of those subfolders holds a table file that
' maps numeric IDs to folder paths, and DeleteThisCatalogFile looks up the current folder's ID
' there before it resolves and deletes the matching catalog file.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports VB = Microsoft.VisualBasic
Imports System.Media

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
    'カタログファイル関連

    ''フォルダラベルフラグ

    Private Sub 一つ上の階層へButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 一つ上の階層へButton1.Click

        ' The handler does nothing during pre-print or while an album save or open is running. Any
        ' open ImageView window is closed before the tree selection changes.
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        ''2009/12/28
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        '2010//03/13
        If IsFormShown("ImageView") Then
            ImageView.Close()
        End If

        ' The button is disabled for the whole operation so a second click cannot start a nested
        ' navigation. Both exit paths after this point turn it back on.
        Dim btn As Button = CType(sender, Button)
        btn.Enabled = False

        Dim nSalectedPicTemp() As Integer

        Dim nSelectedPicIndex As Integer
        Dim strSelectedPicFileName As String = String.Empty

        ' The text of the current node is kept so that, after moving to the parent, the folder we
        ' came from can be found and highlighted among the parent's entries.
        strSelectedPicFileName = Tv1.SelectedNode.Text
        ' The desktop folder is the top level, so the method stops here with nothing changed
        ' except the button being re-enabled. The comparison ignores case.
        If strSelectedPicFileName.ToLower = cDrawPicture.m_DeskTopFolderName.ToLower Then
            btn.Enabled = True
            Exit Sub
        End If

        PanelColorVisibleFalse()
        ToolStrip1.Refresh()


        ' FlagDoUnDoFunction is False only while TV1DoSelect runs and is set back to True right
        ' after it. Code that checks the flag during this selection sees it as False.
        FlagDoUnDoFunction = False

        Dim strParentPath As String
        ' The parent node's Name, not its Text, is what TV1DoSelect receives.
        strParentPath = Tv1.SelectedNode.Parent.Name

        TV1DoSelect(strParentPath, True, False)

        FlagDoUnDoFunction = True


        ' -1 means the previous folder was not found. In that case FolderLabelNameIndex is set to
        ' -1 and nothing is scrolled.
        nSelectedPicIndex = -1

        ' The index array used to turn a display position into a ThumbFileName index depends on
        ' the mode: one array is used in list mode and another in the other modes.
        If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
            nSalectedPicTemp = Q
        Else
            nSalectedPicTemp = L
        End If

        Dim i As Integer
        ' Linear search over the intFolderKen entries that are shown. For example, if the folder
        ' we came from is at position 3, nSelectedPicIndex becomes 3 and that entry is scrolled
        ' into view below.
        For i = 0 To intFolderKen - 1
            If strSelectedPicFileName = ThumbFileName(nSalectedPicTemp(i)) Then
                nSelectedPicIndex = i
                Exit For
            End If
        Next i

        ' The entry that is found is marked as a selected folder label rather than a selected
        ' picture.
        FlagFolderLabelNameSelected = True
        FolderLabelNameIndex = nSelectedPicIndex


        FlagThumbnailMouseDown = True
        If nSelectedPicIndex >= 0 Then ThumbnailPicEnsureVisibleEx(nSelectedPicIndex)

        btn.Enabled = True

    End Sub
    Private Sub 戻るButton1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 戻るButton1.EnabledChanged

        ' Swaps the back button's image between its active and inactive resource, so the image
        ' always matches the Enabled state. The next two handlers do the same for the forward and
        ' up-one-level buttons.
        Dim btn As Button = CType(sender, Button)
        If btn.Enabled Then
            btn.Image = My.Resources.戻る3
        Else
            btn.Image = My.Resources.戻る3_非アクティブ_
        End If

    End Sub
    Private Sub 進むButton1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 進むButton1.EnabledChanged

        Dim btn As Button = CType(sender, Button)
        If btn.Enabled Then
            btn.Image = My.Resources.進む3
        Else
            btn.Image = My.Resources.進む3_非アクティブ_
        End If

    End Sub
    Private Sub 一つ上の階層へButton1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 一つ上の階層へButton1.EnabledChanged

        Dim btn As Button = CType(sender, Button)
        If btn.Enabled Then
            btn.Image = My.Resources._1つ上の階層へ3
        Else
            btn.Image = My.Resources._1つ上の階層へ3_非アクティブ_
        End If

    End Sub

    Private Sub フリー版PhotomasterProに関するお知らせToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フリー版PhotomasterProに関するお知らせToolStripMenuItem.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        ' The info kind is set to the running case before the download, so code that checks it
        ' knows this request came from the menu while the program is open.
        cPublicVar.PhotomasterInfoKind = cPublicVar.EnumPhotomasterInfoKind.MM_Running
        DownLoadPhotomasterInfo()
        ' If no usable notice file comes back from the check, the user is told there are no
        ' notices at the moment.
        If CheckDownLoadedPhotomasterInfoFile(String.Empty) = False Then
            MessageBox.Show("現在、PhotomasterPro(フリー版)に関するお知らせはありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub mnuThumbNailPicEditShortCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbNailPicEditShortCut.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        ' Pending window messages are handled first, then the click is passed on to the main edit
        ' menu item, so both entries share one code path.
        System.Windows.Forms.Application.DoEvents()
        mnuThumbNailPicEdit.PerformClick()
    End Sub

    Private Sub btnRecentAlbumFolderClean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecentAlbumFolderClean.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        ''2009/12/28
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        ' In addition to the drawing and save flags, the cleanup is also refused while album data
        ' is being read, because it rewrites the recent-album arrays that such code may use.
        If mFileOpenNew.m_FlagReadAlbumDataBusy Then Exit Sub

        Dim n As Integer
        Dim strOrgDir As String
        Dim nIndex2 As Integer
        Dim varData As Object(,)
        Dim strVirtualData As Object()

        Dim i As Integer
        Dim k As Integer

        ' The modal dialog sets cPublicVar.m_RecentAlbumFolderDeleteKind. A value of MM_None means
        ' the user chose nothing, and the method returns without changes.
        frmRecentAlbumFolderDeleteManager.ShowDialog()
        System.Windows.Forms.Application.DoEvents()

        If cPublicVar.m_RecentAlbumFolderDeleteKind = cPublicVar.EnumRecentAlbumFolderDeleteKind.MM_None Then Exit Sub

        If cPublicVar.m_RecentAlbumFolderDeleteKind = cPublicVar.EnumRecentAlbumFolderDeleteKind.MM_ALLRecentAlbumFolder Then

            ' Clear-all mode: every slot in both columns of strRecentAlbumFolderPath and every
            ' entry of strRecentAlbumVirtualPath is set to an empty string. The arrays keep their
            ' size.
            For n = 0 To cDrawPicture.GetUbound(cPictureShow.strRecentAlbumFolderPath, 0)
                cPictureShow.strRecentAlbumFolderPath(n, 0) = String.Empty
                cPictureShow.strRecentAlbumFolderPath(n, 1) = String.Empty
                cPictureShow.strRecentAlbumVirtualPath(n) = String.Empty
            Next n

        Else

            ''存在しないフォルダを削除

            ReDim varData(cDrawPicture.GetUbound(cPictureShow.strRecentAlbumFolderPath, 0), 1)
            ' The scratch arrays have the same bounds as the live arrays and start as empty
            ' strings. Slots past the last kept entry therefore end up empty when copied back.
            ReDim strVirtualData(cDrawPicture.GetUbound(cPictureShow.strRecentAlbumVirtualPath, 0))

            nIndex2 = 0
            For n = 0 To cDrawPicture.GetUbound(varData, 0)
                varData(n, 0) = String.Empty
                varData(n, 1) = String.Empty
            Next

            For n = 0 To cDrawPicture.GetUbound(strVirtualData, 0)
                strVirtualData(n) = String.Empty
            Next

            ' Compaction pass. Entries whose path check succeeds are moved to the front in their
            ' original order, together with their second column and virtual path, and empty or
            ' failing entries are dropped. For example, [A (missing), empty, B (exists)] becomes
            ' [B, empty, empty].
            For n = 0 To cDrawPicture.GetUbound(cPictureShow.strRecentAlbumFolderPath, 0)
                strOrgDir = cPictureShow.strRecentAlbumFolderPath(n, 0)
                If strOrgDir <> String.Empty Then
                    If My.Computer.FileSystem.FileExists(strOrgDir) Then
                        varData(nIndex2, 0) = strOrgDir
                        varData(nIndex2, 1) = cPictureShow.strRecentAlbumFolderPath(n, 1)
                        strVirtualData(nIndex2) = cPictureShow.strRecentAlbumVirtualPath(n)
                        nIndex2 = nIndex2 + 1
                    End If
                End If
            Next

            ' The compacted data is copied back into the live arrays. The index ranges match
            ' because the scratch arrays were sized from those same arrays.
            For i = 0 To cDrawPicture.GetUbound(varData, 0)
                cPictureShow.strRecentAlbumFolderPath(i, 0) = CStr(varData(i, 0))
                cPictureShow.strRecentAlbumFolderPath(i, 1) = CStr(varData(i, 1))
            Next

            For k = 0 To cDrawPicture.GetUbound(strVirtualData, 0)
                cPictureShow.strRecentAlbumVirtualPath(k) = CStr(strVirtualData(k))
            Next
        End If

        ' The address combo box is rebuilt from the updated recent-album arrays.
        SetComboAddress()

    End Sub

    Private Sub mnuLeftHSelectedPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLeftHSelectedPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        ' The bounds of both per-picture alignment arrays are checked against the selected picture
        ' number before they are indexed. VB's And evaluates both sides.
        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            ' Horizontal left alignment. The selected picture's current stored H and V alignment
            ' values are passed as the last arguments. The handler named for all pictures below
            ' differs only in passing True as the first argument.
            cPicSizeRate.SetPicAlign(False, cPicSizeRate.EnumAlign.MM_AlignH, nAlignH.mm_hLeft, nAlignV.mm_vCenter, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            ' cAlbum1.PictureRenewal is called after every alignment change. The same guard, call
            ' and renewal pattern repeats in all twelve alignment handlers, which differ only in
            ' the first argument, the EnumAlign axis and the requested H and V values.
            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuLeftHAllPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLeftHAllPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            cPicSizeRate.SetPicAlign(True, cPicSizeRate.EnumAlign.MM_AlignH, nAlignH.mm_hLeft, nAlignV.mm_vCenter, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuCenterHSelectedPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCenterHSelectedPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            ' Horizontal center. The vertical value passed stays mm_vCenter in all horizontal
            ' handlers.
            cPicSizeRate.SetPicAlign(False, cPicSizeRate.EnumAlign.MM_AlignH, nAlignH.mm_Center, nAlignV.mm_vCenter, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuCenterHAllPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCenterHAllPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            cPicSizeRate.SetPicAlign(True, cPicSizeRate.EnumAlign.MM_AlignH, nAlignH.mm_Center, nAlignV.mm_vCenter, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuRightHSelectedPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRightHSelectedPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            ' Horizontal right alignment, applied only with False as the first argument.
            cPicSizeRate.SetPicAlign(False, cPicSizeRate.EnumAlign.MM_AlignH, nAlignH.mm_hRight, nAlignV.mm_vCenter, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuRightHAllPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRightHAllPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            cPicSizeRate.SetPicAlign(True, cPicSizeRate.EnumAlign.MM_AlignH, nAlignH.mm_hRight, nAlignV.mm_vCenter, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuTopVSelectedPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTopVSelectedPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            ' The vertical handlers pass EnumAlign.MM_AlignV with mm_vUp, mm_vCenter or mm_vDown.
            ' The horizontal value stays mm_Center.
            cPicSizeRate.SetPicAlign(False, cPicSizeRate.EnumAlign.MM_AlignV, nAlignH.mm_Center, nAlignV.mm_vUp, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuTopVAllPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTopVAllPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            cPicSizeRate.SetPicAlign(True, cPicSizeRate.EnumAlign.MM_AlignV, nAlignH.mm_Center, nAlignV.mm_vUp, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuMiddleVSelectedPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMiddleVSelectedPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            cPicSizeRate.SetPicAlign(False, cPicSizeRate.EnumAlign.MM_AlignV, nAlignH.mm_Center, nAlignV.mm_vCenter, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuMiddleVAllPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMiddleVAllPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            cPicSizeRate.SetPicAlign(True, cPicSizeRate.EnumAlign.MM_AlignV, nAlignH.mm_Center, nAlignV.mm_vCenter, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuBottomVSelectedPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBottomVSelectedPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            cPicSizeRate.SetPicAlign(False, cPicSizeRate.EnumAlign.MM_AlignV, nAlignH.mm_Center, nAlignV.mm_vDown, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuBottomVAllPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBottomVAllPic.Click

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()

        If cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= cPublicVar.m_SelectedPicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= cPublicVar.m_SelectedPicNum Then

            cPicSizeRate.SetPicAlign(True, cPicSizeRate.EnumAlign.MM_AlignV, nAlignH.mm_Center, nAlignV.mm_vDown, cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum), cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum), True)

            cAlbum1.PictureRenewal()

        End If
    End Sub

    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        ' Both refresh commands do nothing when m_SelectedTotalNum is 0.
        If cPublicVar.m_SelectedTotalNum = 0 Then Exit Sub

        ' Refreshes with True. The full refresh below first deletes the folder's catalog file
        ' without any messages, then calls ThumbNailRefreshEx with False.
        ThumbNailRefreshEx(True)

    End Sub

    Private Sub mnuPerfectRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPerfectRefresh.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        If cPublicVar.m_SelectedTotalNum = 0 Then Exit Sub

        '20100107追加
        DeleteThisCatalogFile(False)

        ThumbNailRefreshEx(False)

    End Sub

    Private Sub mnuMakeCatalogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakeCatalogFile.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        ' The catalog builder matches the current view: list mode writes a list catalog, and every
        ' other mode writes a thumbnail catalog.
        If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
            MakeThumbCatalogFile()
        Else
            MakeListCatalogFile()
        End If

    End Sub

    Private Sub mnuDeleteCatalogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteCatalogFile.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        If cPublicVar.m_SelectedTotalNum = 0 Then Exit Sub

        System.Windows.Forms.Application.DoEvents()
        ' Passing True means every outcome is reported to the user: missing table, missing file,
        ' success or error.
        DeleteThisCatalogFile(True)

    End Sub

    Public Sub CloseCatalogFile()

        ' The handle is closed only when the catalog is marked open and the handle is nonzero. The
        ' flag and handle are then reset, so a second call does not close it again.
        If emFlagCatalogOpen Then
            If emFileHandle <> 0 Then cDrawPicture.WriteCloseCatalogFile(emFileHandle)
            emFlagCatalogOpen = False
            emFileHandle = 0
        End If

        ' The unmap call runs even when no catalog was open.
        cDrawPicture.CatalogFileUnMap()

    End Sub

    Public Sub CloseCatalogListDataFile()
        If emFlagCatalogListOpen Then
            ' Same pattern as CloseCatalogFile, but for the list-data catalog, which has its own
            ' flag and handle.
            If emListFileHandle <> 0 Then cDrawPicture.WriteCloseCatalogListFile(emListFileHandle)
            emFlagCatalogListOpen = False
            emListFileHandle = 0
        End If

        cDrawPicture.CatalogListFileUnMap()

    End Sub

    Public Function GetCatalogThumbFolderPath() As String

        Dim strCatalogFolderPath As String
        Dim strThumbCatalogFolderPath As String

        strCatalogFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)        'Application DataのPATHを取得する

        ' A separator is added only when the application-data path does not already end with one,
        ' so the result always ends with exactly one separator.
        If strCatalogFolderPath.Substring(strCatalogFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strCatalogFolderPath = strCatalogFolderPath & cPublicVar.m_strPathSeparatorChar
        End If

        strCatalogFolderPath = strCatalogFolderPath & "PhotomasterPro" & cPublicVar.m_strPathSeparatorChar


        ' In list mode this returns the same folder as GetCatalogListDataFolderPath, for example
        ' <AppData>\PhotomasterPro\ListData\. In other modes it returns
        ' <AppData>\PhotomasterPro\Thumb\.
        If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
            strThumbCatalogFolderPath = strCatalogFolderPath & "ListData" & cPublicVar.m_strPathSeparatorChar
        Else
            strThumbCatalogFolderPath = strCatalogFolderPath & "Thumb" & cPublicVar.m_strPathSeparatorChar
        End If

        Return strThumbCatalogFolderPath

    End Function
    Public Function GetCatalogListDataFolderPath() As String

        Dim strCatalogFolderPath As String
        Dim strThumbCatalogFolderPath As String

        strCatalogFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)        'Application DataのPATHを取得する

        If strCatalogFolderPath.Substring(strCatalogFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strCatalogFolderPath = strCatalogFolderPath & cPublicVar.m_strPathSeparatorChar
        End If

        strCatalogFolderPath = strCatalogFolderPath & "PhotomasterPro" & cPublicVar.m_strPathSeparatorChar
        ' Unlike GetCatalogThumbFolderPath, this always gives the ListData folder, whatever the
        ' current mode.
        strThumbCatalogFolderPath = strCatalogFolderPath & "ListData" & cPublicVar.m_strPathSeparatorChar

        Return strThumbCatalogFolderPath

    End Function

    Public Function GetThumbCatalogTableListFilePath(ByVal CatalogFolderPath As String) As String
        ' The folder path is expected to end with a separator, as both folder getters above
        ' guarantee, because only the file name is appended.
        Return CatalogFolderPath & "CatalogTable.lst"
    End Function

    Public Function GetListCatalogTableListFilePath(ByVal CatalogFolderPath As String) As String
        Return CatalogFolderPath & "CatalogListTable.lst"
    End Function

    Private Sub DeleteThisCatalogFile(ByVal FlagShowMessage As Boolean)

        Dim strNowTempDirPath As String
        Dim strCatalogFolderPath As String
        Dim strThumbCatalogTablePath As String
        Dim strThumbCatalogFolderPath As String
        Dim strReadData As String
        Dim FileID As Integer
        Dim SaveFileID As Integer = -1

        ' The folder and table file are chosen by the current mode, so this only affects the
        ' catalog type shown in the current view.
        If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
            strThumbCatalogFolderPath = GetCatalogListDataFolderPath()
            strThumbCatalogTablePath = GetListCatalogTableListFilePath(strThumbCatalogFolderPath)
        Else
            strThumbCatalogFolderPath = GetCatalogThumbFolderPath()
            strThumbCatalogTablePath = GetThumbCatalogTableListFilePath(strThumbCatalogFolderPath)
        End If

        ' Without the table file there is no way to find the folder's catalog ID, so the method
        ' stops, showing a message only when asked to.
        If My.Computer.FileSystem.FileExists(strThumbCatalogTablePath) = False Then

            If FlagShowMessage Then MessageBox.Show("一時ファイルリストがありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub
        End If

        Dim sr As System.IO.StreamReader = Nothing
        ' cDrawPicture.mstrPath is compared unchanged, while table paths get a trailing separator
        ' added. For a match, mstrPath must therefore end with a separator.
        strNowTempDirPath = cDrawPicture.mstrPath
        Try
            sr = New System.IO.StreamReader(strThumbCatalogTablePath, GetPhotomasEncoding(strThumbCatalogTablePath, cAlbum1.EnumFileReadOrSave.MM_FileRead))

            ' The table is read as pairs of lines: an integer ID, then a folder path. For example,
            ' the lines "3" and "D:\Photos" become "D:\Photos\", which matches "d:\photos\"
            ' without regard to case, so SaveFileID becomes 3.
            Do While sr.Peek() > -1
                ' A non-numeric ID line makes CInt throw. The Catch closes the reader and leaves
                ' the method.
                FileID = CInt(sr.ReadLine())
                strReadData = sr.ReadLine()
                If strReadData <> String.Empty Then
                    If strReadData.Substring(strReadData.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                        strReadData = strReadData & cPublicVar.m_strPathSeparatorChar
                    End If
                    If strReadData.ToLower = strNowTempDirPath.ToLower Then
                        SaveFileID = FileID
                        Exit Do
                    End If
                End If
            Loop
            sr.Close()
            sr = Nothing
        Catch ex As System.Exception
            If Not sr Is Nothing Then
                sr.Close()
                sr = Nothing
            End If
            If FlagShowMessage Then MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        ' SaveFileID stays -1 when no entry matched. IDs below 1 are treated the same way, and the
        ' method returns silently in both cases.
        If SaveFileID < 1 Then
            Exit Sub
        End If

        If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
            strCatalogFolderPath = GetCatalogFilePath(strThumbCatalogFolderPath, SaveFileID)
        Else
            strCatalogFolderPath = GetCatalogListFilePath(strThumbCatalogFolderPath, SaveFileID)
        End If

        Try
            If My.Computer.FileSystem.FileExists(strCatalogFolderPath) Then
                ' The file goes to the Recycle Bin rather than being removed permanently, and a
                ' dialog appears only if an error occurs.
                FileIO.FileSystem.DeleteFile(strCatalogFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                If FlagShowMessage Then MessageBox.Show("このフォルダの一時ファイルを削除しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If FlagShowMessage Then MessageBox.Show("一時ファイルがありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As System.Exception
            If FlagShowMessage Then MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub mnuPicturePLusObjectSave2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicturePLusObjectSave2.Click
        ' Passes the click on to the main save menu item so both entries share one handler.
        mnuPicturePLusObjectSave.PerformClick()
    End Sub

    Private Sub mnuThumbNailRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbNailRefresh.Click

        ' The color panel is hidden before the busy checks, so it is hidden even when the refresh
        ' itself is skipped.
        PanelColorVisibleFalse()
        If cAlbumLayout.m_FlagDraw Then Exit Sub

        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        btnThumbNailRefresh.PerformClick()

    End Sub
    Private Sub SetClipBoard(ByVal files As String(), ByVal Effect As DragDropEffects)
        Try
            Dim data As IDataObject = New DataObject(DataFormats.FileDrop, files)
            ' The "Preferred DropEffect" clipboard format is a 4-byte little-endian DROPEFFECT
            ' value. Only the low byte is set, which is enough for the small values of
            ' DragDropEffects such as Move (2).
            Dim bytes As Byte() = New Byte(3) {}
            bytes(0) = CType(Effect, Byte)
            bytes(1) = 0
            bytes(2) = 0
            bytes(3) = 0
            Dim dropEffect As New System.IO.MemoryStream(bytes)
            data.SetData("Preferred DropEffect", dropEffect)
            ' Passing True keeps the data on the clipboard after the program exits. With Move as
            ' the effect, pasting in Windows Explorer moves the files instead of copying them.
            Clipboard.SetDataObject(data, True)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub mnuFileFolderCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileFolderCut.Click

        Dim strFileNames() As String

        If cPublicVar.m_SelectedTotalNum = 0 Then
            MessageBox.Show("写真が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The array holds one full path for each selected picture.
        ReDim strFileNames(cPublicVar.m_SelectedTotalNum - 1)

        Dim nIndex As Integer
        ' PicNumStorage is read from 1 to m_SelectedTotalNum, and strMyFile is indexed by the
        ' stored number plus one. For example, stored numbers 0 and 4 give mstrPath & strMyFile(1)
        ' and mstrPath & strMyFile(5).
        For nIndex = 1 To cPublicVar.m_SelectedTotalNum
            strFileNames(nIndex - 1) = cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(nIndex) + 1)
        Next

        SetClipBoard(strFileNames, DragDropEffects.Move)

    End Sub


End Class
End Namespace
