' Handles the album form's edit and tag commands: copying the previous picture's or page's text,
' the comment line-spacing and layout options, multi-picture edits, resizing, and adding, cutting,
' copying, pasting and deleting yellow or red tags. Most handlers first exit when m_FlagDraw or
' m_FlagPrePrint is set, and some also exit on m_FlagAlbumSaveOrOpenBusy or a viewer or non-album
' mode. They then either call a form routine or forward to another menu item or button with
' PerformClick, so that control's own checks and logic run too. They share the selection state
' (m_SelectedPicNum and m_SelectedPicNumArray), the per-picture records in m_AlbumPicInfo, and a
' tag clipboard made of m_CopyTagIndexInfo plus m_FlagCopyTagIndexInfo. Edits usually end with
' SetAlbumDirty, and the tag cut, paste and delete commands then also record an undo step.
Option Strict Off
Option Explicit On

Imports System.Object
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handlers in this class can be bound to its events; its size is one
    ''' input to the label layout in LabelAlbumData_SizeChanged.
    ''' </summary>
    Public WithEvents LabelAlbumData As Label


#Region "アルバム画面の設定メニュー類 ____________________________________________________________________________________________________________"

    ''' <summary>
    ''' Syncs the check marks with m_PicPageViewRow when the submenu opens. A value of 3 checks the
    ''' three-row item, and any other value checks the five-row item, so exactly one of the two is
    ''' checked.
    ''' </summary>
    Private Sub ページビュー表示段数ToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_PicPageViewRow = 3 Then
            三段表示TToolStripMenuItem.CheckState = CheckState.Checked
            五段表示FToolStripMenuItem.CheckState = CheckState.Unchecked
        Else
            三段表示TToolStripMenuItem.CheckState = CheckState.Unchecked
            五段表示FToolStripMenuItem.CheckState = CheckState.Checked
        End If
    End Sub

#Region "Menu-Edit_____________________________________________________________________________________________________________________"
    '編集メニュー 

    ''' <summary>
    ''' 前ページのタイトル・コメント・ヘッダー・フッター情報を入力
    ''' </summary>
    Private Sub 前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.Click
        ' Viewer mode blocks this command, so nothing is copied there.
        If m_FlagMode = AlbumModeSelection.ViewerMode Then Exit Sub

        ' Branches on the kind of text element being edited (m_PHFTCSelect). For a comment or
        ' title, the source is the picture just before the selected one. For example, with picture
        ' 5 selected, entry 4 is tested. Picture 1 has no predecessor, so it exits.
        If m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
            If Not m_FlagPicSelected Then Exit Sub
            If m_SelectedPicNum <= 1 Then Exit Sub
            If IsCommentEmpty(m_SelectedPicNum - 1) = True Then Exit Sub
            ' The actual copy is done by the first text-setting menu item, reached through
            ' PerformClick so its own logic applies.
            mnuTextSetting1(0).PerformClick()
            Exit Sub
        ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
            If Not m_FlagPicSelected Then Exit Sub
            If m_SelectedPicNum <= 1 Then Exit Sub
            If TitleArray(m_SelectedPicNum - 1) = vbNullString Then Exit Sub
            mnuTextSetting1(0).PerformClick()
            Exit Sub

        ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then

            ' An index of -1 means no header is selected on the current spread.
            If m_FlagHeaderSelectedIndex = -1 Then Exit Sub
            ' The selected header's page is the left page number plus the selected index. For
            ' example, m_PageNumL = 7 with index 1 gives page 8, and HeaderArray(7) must be
            ' non-empty to copy from it.
            Dim PlusNum As Integer = m_PageNumL + m_FlagHeaderSelectedIndex

            ' Page 1 has no previous page to copy a header from.
            If PlusNum = 1 Then Exit Sub
            If HeaderArray(PlusNum - 1) = vbNullString Then Exit Sub
            mnuHFContentsEdit(0).PerformClick()
        ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
            ' Footers mirror the header case: the selected index is added to m_PageNumL, and the
            ' previous page's FooterArray entry must be non-empty.
            If m_FlagFooterSelectedIndex = -1 Then Exit Sub
            Dim PlusNum As Integer = m_PageNumL + m_FlagFooterSelectedIndex

            If PlusNum = 1 Then Exit Sub

            If FooterArray(PlusNum - 1) = vbNullString Then Exit Sub
            mnuHFContentsEdit(0).PerformClick()
        End If


    End Sub

    ''' <summary>
    ''' 前ページの豆図を貼り付け
    ''' </summary>
    Private Sub 前写真の豆図を貼り付けToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 前写真の豆図を貼り付けToolStripMenuItem.Click
        ' Viewer mode blocks this command.
        If m_FlagMode = AlbumModeSelection.ViewerMode Then Exit Sub
        ' The selected picture must have a predecessor and lie within MamezuShowArray's upper
        ' bound. Or evaluates both tests, and both are plain comparisons, so that is harmless.
        If m_SelectedPicNum <= 1 Or m_SelectedPicNum > GetUbound(MamezuShowArray, 0) Then Exit Sub
        ' The previous picture must have its MamezuShowArray entry set; otherwise there is nothing
        ' to paste.
        If Not MamezuShowArray(m_SelectedPicNum - 1) Then Exit Sub
        ' The focused index must fall inside ExMamezu before the fourth mnuMamezuEdit entry
        ' performs the paste.
        If m_GetFocusPTCIndex >= 0 And m_GetFocusPTCIndex <= GetUbound(ExMamezu, 0) Then
            mnuMamezuEdit(3).PerformClick()
        End If
    End Sub
#End Region

    Private Sub コメント欄の行間隔ToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメント欄の行間隔ToolStripMenuItem.DropDownOpening
        ' m_FlagStepByStepInput decides which spacing item is checked: False checks one line, True
        ' checks two lines.
        If Not m_FlagStepByStepInput Then
            一行ToolStripMenuItem.Checked = True
            二行ToolStripMenuItem.Checked = False
        Else
            一行ToolStripMenuItem.Checked = False
            二行ToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The one-line item maps to mnuCommentStep(0), and the two-line item maps to index 1.
    ''' </summary>
    Private Sub 一行ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 一行ToolStripMenuItem.Click
        If m_FlagMode = AlbumModeSelection.ViewerMode Then Exit Sub
        mnuCommentStep(0).PerformClick()
    End Sub

    Private Sub 二行ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 二行ToolStripMenuItem.Click
        If m_FlagMode = AlbumModeSelection.ViewerMode Then Exit Sub
        mnuCommentStep(1).PerformClick()
    End Sub

    ''' <summary>
    ''' The left/right swap itself is done by mnuCommentAlign.
    ''' </summary>
    Private Sub コメント欄の配置を左右逆にするToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメント欄の配置を左右逆にするToolStripMenuItem.Click
        If m_FlagMode = AlbumModeSelection.ViewerMode Then Exit Sub
        mnuCommentAlign.PerformClick()
    End Sub

    Private Sub アルバム欄詳細表示ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム欄詳細表示ToolStripButton3.Click
        ' The IsFormShown guard keeps a second thumbnail window from opening. Show(Me) makes this
        ' form its owner.
        If IsFormShown("frmAlbumThumbnail") Then Exit Sub
        My.Forms.frmAlbumThumbnail.Show(Me)
    End Sub

    ''' <summary>
    ''' Both labels' size changes run the same positioning routine, so the two labels keep their
    ''' relative layout within PageBackPanel whichever one resizes.
    ''' </summary>
    Private Sub LabelAlbumData_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetLabelAlbumData_LabelGroupNamePos(PageBackPanel, LabelAlbumData, LabelGroupName)
    End Sub

    Private Sub LabelGroupName_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelGroupName.SizeChanged
        SetLabelAlbumData_LabelGroupNamePos(PageBackPanel, LabelAlbumData, LabelGroupName)
    End Sub

    Private Sub mnuAlbumThumbNail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumThumbNail.Click
        ' DoEvents lets pending UI messages finish before the toolbar button's path runs, and that
        ' path includes the guard against an already open thumbnail window.
        Application.DoEvents()
        アルバム欄詳細表示ToolStripButton3.PerformClick()
    End Sub

    Private Sub TabControl2_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
        ' A tab switch goes through only when FlagTabControl2Changed is set and no drawing,
        ' pre-print, or album save or open is in progress.
        If Not FlagTabControl2Changed Or m_FlagDraw Or m_FlagPrePrint Or m_FlagAlbumSaveOrOpenBusy Then
            e.Cancel = True
        End If
    End Sub

    Private Sub mnuPicCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicCopy.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' MultiPicCopy works on m_SelectedPicNumArray, so the array is replaced with a single
        ' entry holding the current picture. Any earlier multi-selection is discarded.
        ReDim m_SelectedPicNumArray(0)
        m_SelectedPicNumArray(0) = m_SelectedPicNum
        MultiPicCopy()
        SetAlbumDirty()
    End Sub

    Private Sub mnuMultiPicCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicCut.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' Cut and copy act on whatever m_SelectedPicNumArray currently holds.
        MultiPicCut()
        SetAlbumDirty()
    End Sub

    Private Sub mnuMultiPicCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicCopy.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        MultiPicCopy()
        SetAlbumDirty()
    End Sub

    Private Sub mnuMultiPicMoveForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicMoveForward.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' An upper bound of -1 means nothing is selected.
        If GetUbound(m_SelectedPicNumArray, 0) = -1 Then Exit Sub
        ' The sort runs on a copy, so the order of m_SelectedPicNumArray itself is left as it is.
        Dim SortedNumArray(GetUbound(m_SelectedPicNumArray, 0)) As Integer
        Array.Copy(m_SelectedPicNumArray, SortedNumArray, GetUbound(SortedNumArray, 0) + 1)
        Array.Sort(SortedNumArray)
        ' When the lowest selected number is 1, the block cannot move any earlier.
        If SortedNumArray(0) = 1 Then Exit Sub
        ' PreMultiPicCut prepares the selection before MultiPicCutPaste moves it. The target is
        ' the lowest number minus one. For example, a selection {5,3,4} sorts to {3,4,5} and is
        ' pasted at 2.
        PreMultiPicCut()
        MultiPicCutPaste(EnumPageEdit.MM_Move, SortedNumArray(0) - 1)
        SetAlbumDirty()
    End Sub

    Private Sub mnuMultiPicMoveBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicMoveBackward.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        If GetUbound(m_SelectedPicNumArray, 0) = -1 Then Exit Sub
        Dim SortedNumArray(GetUbound(m_SelectedPicNumArray, 0)) As Integer
        Array.Copy(m_SelectedPicNumArray, SortedNumArray, GetUbound(SortedNumArray, 0) + 1)
        Array.Sort(SortedNumArray)
        ' GetTotalKosu over m_TotalpageNum gives the last picture number. If the highest selected
        ' number equals it, the block cannot move later.
        Dim TotalKosu As Integer = GetTotalKosu(m_TotalpageNum)
        If SortedNumArray(GetUbound(SortedNumArray, 0)) = TotalKosu Then Exit Sub
        PreMultiPicCut()
        ' The target is the lowest number plus one. For example, with {3,4,5} and a total of 10,
        ' the block is pasted at 4.
        MultiPicCutPaste(EnumPageEdit.MM_Move, SortedNumArray(0) + 1)
        SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Each rotate or invert command below follows the same pattern: guard the flags, flush
    ''' messages, transform every picture in the current selection, then mark the album changed.
    ''' </summary>
    Private Sub mnuMultiPicRotateLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicRotateLeft.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        MultiPictureL90Rotate()
        SetAlbumDirty()
    End Sub

    Private Sub mnuMultiPicRotateRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicRotateRight.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        MultiPictureR90Rotate()
        SetAlbumDirty()
    End Sub

    Private Sub mnuMultiPicRotate180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicRotate180.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        MultiPicture180Rotate()
        SetAlbumDirty()
    End Sub

    Private Sub mnuMultiPicInvertHorz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicInvertHorz.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        MultiPictureLRInvert()
        SetAlbumDirty()
    End Sub

    Private Sub mnuMultiPicInvertVert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicInvertVert.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        MultiPictureUDInvert()
        SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' MultiPicDeleteEx removes the selected pictures, after the same flag guards as the other
    ''' multi-picture edits.
    ''' </summary>
    Private Sub mnuMultiPicDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicDelete.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        MultiPicDeleteEx()
        SetAlbumDirty()
    End Sub

    Private Sub MultiPic画像を写真欄一杯に拡大するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultiPic画像を写真欄一杯に拡大するToolStripMenuItem.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' AlbumMultiPictureFit enlarges each selected image to fill its picture cell.
        AlbumMultiPictureFit()
        SetAlbumDirty()
    End Sub

    Private Sub MultiPic撮影日等の挿入削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultiPic撮影日等の挿入削除ToolStripMenuItem.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' Records that the format dialog was opened from the album before it is shown. Refresh
        ' repaints the form after the modal dialog closes.
        m_SATUEIBICallFrom = PictureFrom.MM_FromAlbum
        My.Forms.frmCommentInfoPicInfoFormat.ShowDialog()
        Me.Refresh()
    End Sub

    Private Sub MultiPic撮影位置を表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultiPic撮影位置を表示ToolStripMenuItem.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' Sets the display source to the album and clears the show-all flag before the selection
        ' dialog opens modally.
        emDisplayPic = DisplayPic.MM_Album
        m_FlagDisplayAllPic = False
        My.Forms.frmDisplaySelect.ShowDialog()
    End Sub

    ''' <summary>
    ''' Three menu entries and one button all end in AlbumPicResize(Me), which receives this form.
    ''' </summary>
    Private Sub mnuAlbumResizeShortCut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumResizeShortCut2.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        AlbumPicResize(Me)
    End Sub

    Private Sub mnuAlbumResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumResize.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        AlbumPicResize(Me)
    End Sub

    Private Sub mnuAlbumResizeShortCut1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumResizeShortCut1.Click
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        AlbumPicResize(Me)
    End Sub

    Private Sub btnAlbumResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlbumResize.Click
        ' Unlike the menu entries, the button also blocks during album save or open, and it skips
        ' DoEvents.
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        AlbumPicResize(Me)
    End Sub

    Private Sub btnTagYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTagYellow.Click
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        ' Tagging needs exactly one selected picture that is currently visible.
        If Not IsOnlyOnePicSelected(True) Then Exit Sub
        If Not IsSelectedOnePicVisible() Then Exit Sub
        Dim PicNum As Integer = m_SelectedPicNum
        ' m_AlbumPicInfo is indexed directly by picture number, so its upper bound must reach
        ' PicNum.
        If GetUbound(m_AlbumPicInfo, 0) < PicNum Then Exit Sub
        ' With no tag shown yet, the color and kind are set as shared inputs, and frmTagSetting
        ' opens modally to create the tag. Cancel exits before the album is marked changed. When a
        ' tag already exists, RenewalTagIndex updates it instead.
        If Not m_AlbumPicInfo(PicNum).tmpTagIndexInfo.tmpFlagIndexShow Then
            m_TagColor = EnumTagColor.MM_Yellow
            m_TagKind = EnumTagKind.MM_NewAdd
            My.Forms.frmTagSetting.ShowDialog()
            If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            Application.DoEvents()
            PictureRenewal()
        Else
            RenewalTagIndex(PicNum)
        End If
        SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Same flow as the yellow button, with red as the tag color.
    ''' </summary>
    Private Sub btnTagRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTagRed.Click
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If Not IsOnlyOnePicSelected(True) Then Exit Sub
        If Not IsSelectedOnePicVisible() Then Exit Sub
        Dim PicNum As Integer = m_SelectedPicNum
        If GetUbound(m_AlbumPicInfo, 0) < PicNum Then Exit Sub
        If Not m_AlbumPicInfo(PicNum).tmpTagIndexInfo.tmpFlagIndexShow Then
            m_TagColor = EnumTagColor.MM_Red
            m_TagKind = EnumTagKind.MM_NewAdd
            My.Forms.frmTagSetting.ShowDialog()
            If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            Application.DoEvents()
            PictureRenewal()
        Else
            RenewalTagIndex(PicNum)
        End If
        SetAlbumDirty()
    End Sub

    Private Sub mnuAlbumYellowTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumYellowTag.Click
        ' The menu tag commands work only in album-only or split mode.
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If Not IsOnlyOnePicSelected(False) Then Exit Sub
        Application.DoEvents()
        ' After its own checks, the menu forwards to the button, which repeats the flag checks and
        ' adds the visibility test.
        btnTagYellow.PerformClick()
    End Sub

    Private Sub mnuAlbumRedTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumRedTag.Click
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If Not IsOnlyOnePicSelected(False) Then Exit Sub
        Application.DoEvents()
        btnTagRed.PerformClick()
    End Sub

    Private Sub mnuAlbumTagCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumTagCut.Click
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If Not IsOnlyOnePicSelected(False) Then Exit Sub
        ' The bound is checked again after DoEvents, because pending messages can run other
        ' handlers that change m_AlbumPicInfo.
        If GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
            If Not m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow Then Exit Sub
            Application.DoEvents()
            If GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
                ' The tag record is saved to the clipboard before DeleteTag clears it. The flag
                ' then marks the clipboard as ready for paste.
                m_CopyTagIndexInfo = m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo
                DeleteTag(m_SelectedPicNum)
                m_FlagCopyTagIndexInfo = True
                PictureRenewal()
            End If
            SetAlbumDirty()
            ' Cutting a tag changes the album, so an undo step of kind MM_Tag is recorded after
            ' the repaint.
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
        End If
    End Sub

    Private Sub mnuAlbumTagCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumTagCopy.Click
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If Not IsOnlyOnePicSelected(False) Then Exit Sub
        ' Copying fills the tag clipboard but leaves the picture untouched, so no undo step is
        ' recorded.
        If GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
            If Not m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow Then Exit Sub
            Application.DoEvents()
            If GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
                m_CopyTagIndexInfo = m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo
                m_FlagCopyTagIndexInfo = True
            End If
            SetAlbumDirty()
        End If
    End Sub

    Private Sub mnuAlbumTagPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumTagPaste.Click
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' And binds tighter than AndAlso, so the bound test runs only when one picture is selected
        ' and the clipboard holds a tag.
        If IsOnlyOnePicSelected(False) And m_FlagCopyTagIndexInfo AndAlso GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
            ' The stored record replaces whatever tag the picture had, and a tag already on the
            ' target is overwritten.
            m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo = m_CopyTagIndexInfo
            PictureRenewal()
            SetAlbumDirty()
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
        End If
    End Sub

    Private Sub mnuAlbumDeleteThisTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumDeleteThisTag.Click
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If Not IsOnlyOnePicSelected(False) Then Exit Sub
        Application.DoEvents()
        ' DeleteTag runs only when m_SelectedPicNumArray has at most one entry. The repaint, dirty
        ' mark and undo step run either way.
        If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            DeleteTag(m_SelectedPicNum)
        End If
        PictureRenewal()
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub

    Private Sub mnuAlbumAllTagDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumAllTagDelete.Click
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        ' Clears every tag with no selection check, then records a single undo step.
        DeleteAllTag()
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub

    Private Sub mnuYellowTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYellowTag.Click
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        ' The context-menu version checks for an existing tag before opening the dialog, which
        ' reverses the order used by the buttons. It also skips the visibility test.
        If Not IsOnlyOnePicSelected(False) Then Exit Sub
        Application.DoEvents()
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        If m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow Then
            RenewalTagIndex(m_SelectedPicNum)
        Else
            m_TagColor = EnumTagColor.MM_Yellow
            m_TagKind = EnumTagKind.MM_NewAdd
            My.Forms.frmTagSetting.ShowDialog()
            If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            Application.DoEvents()
            PictureRenewal()
        End If
        SetAlbumDirty()
    End Sub

    Private Sub mnuRedTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRedTag.Click
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If Not IsOnlyOnePicSelected(False) Then Exit Sub
        Application.DoEvents()
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        ' An existing tag is refreshed through RenewalTagIndex. Otherwise, frmTagSetting creates a
        ' yellow one, as set on the next lines.
        If m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow Then
            RenewalTagIndex(m_SelectedPicNum)
        Else
            ' Red is set as the tag color for the dialog, and Cancel leaves the album unmarked.
            m_TagColor = EnumTagColor.MM_Red
            m_TagKind = EnumTagKind.MM_NewAdd
            My.Forms.frmTagSetting.ShowDialog()
            If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            Application.DoEvents()
            PictureRenewal()
        End If
        SetAlbumDirty()
    End Sub

    Private Sub mnuTagCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTagCut.Click
        If Not (m_FlagMode = AlbumModeSelection.OnlyAlbumMode) And Not (m_FlagMode = AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If Not IsOnlyOnePicSelected(False) Then Exit Sub
        ' Same effect as mnuAlbumTagCut: the tag is saved to the clipboard, deleted, repainted and
        ' recorded for undo. Here the bound and tag tests exit early, before DoEvents, and are not
        ' repeated afterwards.
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        If Not m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow Then Exit Sub
        Application.DoEvents()
        m_CopyTagIndexInfo = m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo
        DeleteTag(m_SelectedPicNum)
        m_FlagCopyTagIndexInfo = True
        PictureRenewal()
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub

#End Region

End Class
End Namespace
