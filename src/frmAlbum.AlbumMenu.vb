' Routes the album form's menu, toolbar, status-strip and key events to page, picture, tag and
' sort routines held elsewhere in the form and its helper objects. Many handlers return at once
' while cAlbumLayout.m_FlagDraw or m_FlagPrePrint is set, and the four page buttons also while
' m_FlagAlbumSaveOrOpenBusy is set, so a command cannot start during those operations. Several
' menu items do no work of their own and call PerformClick on a button or another menu item, so
' that control's guards and logic run instead. Handlers shared by several items read the action
' index from the sender's Tag. Picture commands take the single-picture path when
' m_SelectedPicNumArray's upper bound is zero or less, and otherwise click the matching
' multi-picture item. MenuAlbumDropDownOpening recomputes menu enabled states and captions from
' the shared form state each time the album menu opens.
Option Strict Off
Option Explicit On

Imports stdole
Imports FreePhotomasterPro.NET.modReg

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes one page after a Yes/No prompt. It refuses while busy, when the album group on the
    ''' current tab is blank, or when m_TotalpageNum is 1, so this button never removes the last
    ''' page. In single-page layout the target is the shown page m_PageNumL. In other layouts
    ''' PresentPageSelect must set m_FlagPageSelected, and m_SelectedPageNum becomes the target. For
    ''' example, with 3 selected the prompt reads "3ページ目を削除します…", and answering No leaves the album
    ''' unchanged.
    ''' </summary>
    Private Sub btnPageDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim mmstr As String
        Dim mmAns As DialogResult

10:     Call PanelColorVisibleFalse()
20:     If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
30:     If cAlbumLayout.m_FlagDraw Then Exit Sub
40:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
50:     If IsAlbumGroupBlank(m_AlbumTabIndex) Then Exit Sub
60:     If m_TotalpageNum = 1 Then Exit Sub

70:     If LayoutType = LayoutPage.SinglePage Then
80:         mmstr = "現在のページを削除します。よろしいですか？"
90:         mmAns = MessageBox.Show(mmstr, "ページ削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
100:        If mmAns = System.Windows.Forms.DialogResult.No Then Exit Sub
110:        Call PageDelete(m_PageNumL, True, True, True)
120:    Else
130:        Call PresentPageSelect()
140:        If m_FlagPageSelected = False Then
150:            mmstr = "削除するページを指定してください。"
160:            MessageBox.Show(mmstr, "ページ削除", MessageBoxButtons.OK, MessageBoxIcon.Warning)
170:            Exit Sub
180:        End If
190:        mmstr = CStr(m_SelectedPageNum) & "ページ目を削除します。よろしいですか？"
200:        mmAns = MessageBox.Show(mmstr, "ページ削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
210:        If mmAns = System.Windows.Forms.DialogResult.No Then Exit Sub
220:        Call PageDelete(m_SelectedPageNum, True, True, True)
230:    End If
240: End Sub

    ' Inserts a page before the target page through PageInsertForward. The target is chosen as in
    ' the delete button, but there is no confirmation and no check for a blank group or a one-page
    ' album.
    Private Sub btnPageInsert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim mmstr As String
10:     Call PanelColorVisibleFalse()

20:     If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

30:     If cAlbumLayout.m_FlagDraw Then Exit Sub
40:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub

50:     If LayoutType = LayoutPage.SinglePage Then
60:         Call PageInsertForward(m_PageNumL)

70:     Else
80:         Call PresentPageSelect()
90:         If m_FlagPageSelected = False Then
100:            mmstr = "挿入するページを指定してください。"
110:            MessageBox.Show(mmstr, "ページ挿入", MessageBoxButtons.OK, MessageBoxIcon.Warning)
120:            Exit Sub
130:        End If
140:        Call PageInsertForward(m_SelectedPageNum)

150:    End If
160: End Sub

    ' Appends a page through PageAdd after the same busy guards. No target page is needed.
    Private Sub btnPageAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
10:     Call PanelColorVisibleFalse()

20:     If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

30:     If cAlbumLayout.m_FlagDraw Then Exit Sub
40:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
50:     Call PageAdd()

60: End Sub

    ' Turns the page through PageTurn once no save, open, draw or pre-print is in progress.
    Private Sub btnTurnPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     Call PanelColorVisibleFalse()

20:     If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

30:     If cAlbumLayout.m_FlagDraw Then Exit Sub
40:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
50:     Call PageTurn()

60: End Sub

    ' ShowDialog blocks until the backup settings dialog closes, so SetBackUpTimer and
    ' StatusStripRefresh run only after the user is done there.
    Private Sub ToolStripStatusLabel7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripStatusLabel7.Click
        frmBackUpSetting.ShowDialog()
        SetBackUpTimer()
        StatusStripRefresh()
    End Sub

    ''' <summary>
    ''' Fits the focused picture control, ExPic at m_GetFocusPTCIndex, to its frame for picture
    ''' m_SelectedPicNum, and then calls SetAlbumDirty. DoEvents first lets pending window messages
    ''' be processed before the fit.
    ''' </summary>
    Private Sub 画像を写真欄一杯に拡大するToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles 画像を写真欄一杯に拡大するToolStripMenuItem.Click

10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
30:     Application.DoEvents()
40:     Call AlbumPictureFit(m_SelectedPicNum, ExPic(cPublicVar.m_GetFocusPTCIndex))
50:     Call SetAlbumDirty()


    End Sub

    ''' <summary>
    ''' When the pointer moves over the back panel, the tab-under-mouse index is cleared to -1 in
    ''' every layout. In the double and single-double layouts the cursors of both page panels are
    ''' also reset to the default. PagePanel(1) is checked only when PagePanel(0) exists. Nothing
    ''' happens before the form has been shown.
    ''' </summary>
    Private Sub PageBackPanel_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

10:     If Me.FlagfrmAlbumShown = False Then Exit Sub

20:     If cPublicVar.LayoutType = LayoutPage.Single_DoublePage Or cPublicVar.LayoutType = LayoutPage.DoublePage Then
30:         If PagePanel(0) IsNot Nothing Then
40:             PagePanel(0).Cursor = Cursors.Default
50:             If PagePanel(1) IsNot Nothing Then
60:                 PagePanel(1).Cursor = Cursors.Default
70:             End If
80:         End If
90:     End If
100:    m_MouseOnTabIndex = -1

    End Sub

    ''' <summary>
    ''' Paints only when neither paint-suppression flag is set and the form has been shown.
    ''' </summary>
    Private Sub PageBackPanel_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs)


        If Me.FlagPaint Then Exit Sub
        If Me.FlagPageBackPanelPaint Then Exit Sub
        If Me.FlagfrmAlbumShown = False Then Exit Sub

        ' Any exception raised while drawing is caught and discarded, so it does not leave the
        ' Paint handler.
        Try
            ' mmflag becomes True when at least one page panel exists and is visible. Only then,
            ' and only in DoublePage layout, are the special pages drawn. A left page number of 0
            ' draws the pre-page. A left page number equal to the total draws the end page; for
            ' example, with a total of 8 and m_PageNumL = 8, DrawEndPage runs. Separately, the
            ' selection line of picture m_PicAddIndex is redrawn when a picture is selected and
            ' the left page equals m_PicAddPageNum.
            Dim mmflag As Boolean

2:          mmflag = False
3:          If PagePanel(0) IsNot Nothing Then
4:              If PagePanel(0).Visible = True Then mmflag = True
5:          End If
6:          If PagePanel(1) IsNot Nothing Then
7:              If PagePanel(1).Visible = True Then mmflag = True
8:          End If
9:          If mmflag = True Then
10:             If LayoutType = LayoutPage.DoublePage Then
11:                 If m_PageNumL = 0 Then
12:                     Call DrawPrePage(eventArgs.Graphics)
13:                 ElseIf m_PageNumL = m_TotalpageNum Then
14:                     Call DrawEndPage(eventArgs.Graphics)
15:                 End If
16:             End If
17:         End If

18:         If m_FlagPicSelected = True And m_PageNumL = m_PicAddPageNum Then
19:             Call PicSelectedLine(m_PicAddIndex)
20:         End If

        Catch ex As Exception
        End Try

22: End Sub

    ' Takes over the arrow, PageUp (Prior), PageDown (Next), Home and End keys. Each key is masked
    ' with Keys.KeyCode, so Shift, Ctrl or Alt held with the key still matches. Every other key
    ' goes to the base implementation.
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim Shift As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys

        'VK_LEFT, VK_RIGHT, VK_UP, VK_DOWN, VK_PRIOR, VK_NEXT, VK_HOME, VK_END
        If (keyData And System.Windows.Forms.Keys.KeyCode) = System.Windows.Forms.Keys.Left Or (keyData And System.Windows.Forms.Keys.KeyCode) = System.Windows.Forms.Keys.Right Or (keyData And System.Windows.Forms.Keys.KeyCode) = System.Windows.Forms.Keys.Up Or (keyData And System.Windows.Forms.Keys.KeyCode) = System.Windows.Forms.Keys.Down Or (keyData And System.Windows.Forms.Keys.KeyCode) = System.Windows.Forms.Keys.Prior Or (keyData And System.Windows.Forms.Keys.KeyCode) = System.Windows.Forms.Keys.Next Or (keyData And System.Windows.Forms.Keys.KeyCode) = System.Windows.Forms.Keys.Home Or (keyData And System.Windows.Forms.Keys.KeyCode) = System.Windows.Forms.Keys.End Then
            ' Gives the first page panel focus, if it exists, so it is the control that receives
            ' the following key input.
            If PagePanel(0) IsNot Nothing Then PagePanel(0).[Select]()
            ' Returning True marks the key as handled, so the base class does not use it for focus
            ' navigation between controls.
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function


    ''' <summary>
    ''' Sorts through AlbumPictureSort with True. The sort-key and sort-order items pass False after
    ''' updating m_SortInfo.
    ''' </summary>
    Private Sub mnuPictureSort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPictureSort.Click

10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
30:     Application.DoEvents()
40:     Call AlbumPictureSort(True)

    End Sub


    ''' <summary>
    ''' Opens the registered-word list modeless, with this form as owner. IsFormShown is checked by
    ''' form name first, so a second click while the list is open does nothing.
    ''' </summary>
    Private Sub RegWordListToolStripButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RegWordListToolStripButton2.Click
10:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
20:     If cAlbumLayout.m_FlagDraw Then Exit Sub
30:     Call PanelColorVisibleFalse()
40:     If IsFormShown("frmRegWordList") Then
50:         Exit Sub
60:     End If
70:     frmRegWordList.Show(Me)
    End Sub

    ''' <summary>
    ''' Behaves the same as the other word-list toolbar button: it applies the same guards and the
    ''' same already-open check.
    ''' </summary>
    Private Sub RegWordListToolStripButton3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RegWordListToolStripButton3.Click
10:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
20:     If cAlbumLayout.m_FlagDraw Then Exit Sub
30:     Call PanelColorVisibleFalse()
40:     If IsFormShown("frmRegWordList") Then
50:         Exit Sub
60:     End If
70:     frmRegWordList.Show(Me)
    End Sub

    ''' <summary>
    ''' Runs the menu state refresh each time the album menu drops down, so enabled states reflect
    ''' the current selection and clipboard flags.
    ''' </summary>
    Private Sub mnuAlbum_DropDownOpening(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        MenuAlbumDropDownOpening()
    End Sub
    ''' <summary>
    ''' The page paste item is enabled when either cut or copy page info is held. The page-view
    ''' items are enabled only in OnlyAlbumMode or AlbumSplitMode, but their caption follows
    ''' m_FlagPageViewShow in both branches, so the text is right even while disabled. The tag items
    ''' need exactly one picture selected. Copy and cut also need that picture's tag shown, after a
    ''' bound check on m_AlbumPicInfo that disables them rather than indexing past the end. Paste
    ''' needs cAlbumTag.m_FlagCopyTagIndexInfo.
    ''' </summary>
    Private Sub MenuAlbumDropDownOpening()
        ' i walks the picture numbers from 1 to GetTotalKosu(m_TotalpageNum). Numbers beyond
        ' m_AlbumPicInfo's upper bound are skipped, and the loop exits at the first picture whose
        ' tag is shown.
        Dim i As Integer
        ' mmFlag enables both tag-delete items when any picture shows a tag. The later "paste
        ' previous picture's mamezu" item is enabled only when a picture is selected, its number
        ' is above 1, MamezuShowArray reaches index m_SelectedPicNum - 1, and the previous
        ' MamezuPicArray entry is not empty. For example, with picture 1 selected the item stays
        ' disabled. The early Exit Sub keeps the final disable from overriding that result.
        Dim mmFlag As Boolean

1:      If m_HasCutPageInfo Or m_HasCopyPageInfo Then
2:          mnuPagePaste3.Enabled = True
3:      Else
4:          mnuPagePaste3.Enabled = False
5:      End If

6:      If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Or m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
7:          ページビュー表示非表示ToolStripMenuItem.Enabled = True
8:          ページビュー表示段数ToolStripMenuItem.Enabled = True
9:          If m_FlagPageViewShow Then
10:             ページビュー表示非表示ToolStripMenuItem.Text = "ページビュー非表示"
11:         Else
12:             ページビュー表示非表示ToolStripMenuItem.Text = "ページビュー表示"
13:         End If
14:     Else
15:         ページビュー表示非表示ToolStripMenuItem.Enabled = False
16:         ページビュー表示段数ToolStripMenuItem.Enabled = False
17:         If m_FlagPageViewShow Then
18:             ページビュー表示非表示ToolStripMenuItem.Text = "ページビュー非表示"
19:         Else
20:             ページビュー表示非表示ToolStripMenuItem.Text = "ページビュー表示"
21:         End If
22:     End If

23:     If cAlbum1.IsOnlyOnePicSelected(False) = True Then
24:         mnuAlbumAddTagIndex.Enabled = True
25:         If GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
26:             If cPublicVar.m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow = True Then
27:                 mnuAlbumTagCopy.Enabled = True
28:                 mnuAlbumTagCut.Enabled = True
29:             Else
30:                 mnuAlbumTagCopy.Enabled = False
31:                 mnuAlbumTagCut.Enabled = False
32:             End If
33:         Else
34:             mnuAlbumTagCopy.Enabled = False
35:             mnuAlbumTagCut.Enabled = False
36:         End If
37:         If cAlbumTag.m_FlagCopyTagIndexInfo = True Then
38:             mnuAlbumTagPaste.Enabled = True
39:         Else
40:             mnuAlbumTagPaste.Enabled = False
41:         End If
42:         mnuAlbumDeleteThisTag.Enabled = True
43:     Else
44:         mnuAlbumAddTagIndex.Enabled = False
45:         mnuAlbumTagCopy.Enabled = False
46:         mnuAlbumTagCut.Enabled = False
47:         mnuAlbumTagPaste.Enabled = False
48:         mnuAlbumDeleteThisTag.Enabled = False
49:     End If

50:     mmFlag = False
51:     For i = 1 To GetTotalKosu(m_TotalpageNum)
52:         If GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= i Then
53:             If cPublicVar.m_AlbumPicInfo(i).tmpTagIndexInfo.tmpFlagIndexShow = True Then
54:                 mmFlag = True
55:                 Exit For
56:             End If
57:         End If
58:     Next
59:     If mmFlag = True Then
60:         mnuAlbumTagDelete.Enabled = True
61:         mnuAlbumAllTagDelete.Enabled = True
62:     Else
63:         mnuAlbumTagDelete.Enabled = False
64:         mnuAlbumAllTagDelete.Enabled = False
65:     End If

66:     If m_FlagPicSelected = True Then
67:         If m_SelectedPicNum > 1 And GetUbound(cAlbumMamezuArray.MamezuShowArray, 0) >= m_SelectedPicNum - 1 Then
68:             If cAlbumMamezuArray.MamezuPicArray(m_SelectedPicNum - 1) <> String.Empty Then
69:                 前写真の豆図を貼り付けToolStripMenuItem.Enabled = True
70:             Else
71:                 前写真の豆図を貼り付けToolStripMenuItem.Enabled = False
72:             End If
73:         Else
74:             前写真の豆図を貼り付けToolStripMenuItem.Enabled = False
75:         End If
76:         Exit Sub
77:     End If
78:     前写真の豆図を貼り付けToolStripMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Opens the thumbnail list modeless, owned by this form, only when it is not already shown.
    ''' DoEvents runs before the checks here.
    ''' </summary>
    Private Sub アルバム欄一覧表示ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
10:     Application.DoEvents()
20:     If IsFormShown("frmAlbumThumbnail") Then Exit Sub
30:     If cAlbumLayout.m_FlagDraw Then Exit Sub
40:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
50:     frmAlbumThumbnail.Show(Me)

    End Sub

    ''' <summary>
    ''' Shared by several menu items. The Tag index picks which button to click: 0 add pictures, 1
    ''' layout settings, 2 comment input, 3 register layout default. Any other index does nothing,
    ''' and so does a disabled sender.
    ''' </summary>
    Private Sub mnuSubAlbum1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' CType on a Tag that cannot convert to Integer throws here, before any of the guards
        ' below.
        Dim Index As Integer = CType(CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Enabled = False Then Exit Sub
        Application.DoEvents()
        Select Case Index
            Case 0
                写真追加.PerformClick()
            Case 1
                レイアウト設定.PerformClick()
            Case 2
                コメント入力.PerformClick()
            Case 3
                レイアウト既定登録.PerformClick()
        End Select

    End Sub

    ''' <summary>
    ''' Takes effect only by checking Option1. Any work tied to that option's state change runs from
    ''' the option control, not from this handler.
    ''' </summary>
    Private Sub mnuByPageWidth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub

30:     Application.DoEvents()
40:     Option1.Checked = True
    End Sub

    ''' <summary>
    ''' Same pattern as the page-width item, but checks Option2.
    ''' </summary>
    Private Sub mnuByPageHeight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub

30:     Application.DoEvents()
40:     Option2.Checked = True
    End Sub

    ''' <summary>
    ''' Page navigation items share this handler. The guard tests the parent item mnuPageMoveTitle
    ''' rather than the sender, so disabling the parent blocks every child.
    ''' </summary>
    Private Sub mnuAlbumPageMove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Integer = CType(CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If mnuPageMoveTitle.Enabled = False Then Exit Sub
1:      Application.DoEvents()

2:      Select Case Index
            ' Index 0 moves forward one page.
            Case 0
3:              Call PageForward()
            ' Index 1 moves back one page.
            Case 1
4:              Call PageBackward()
            ' Index 2 jumps to the first page.
            Case 2
5:              Call PageFirst()
            ' Index 3 jumps to the last page.
            Case 3
6:              Call PageLast()
            ' Index 4 opens the page-number dialog modally.
            Case 4
7:              frmPageIndicate.ShowDialog()
        End Select
    End Sub

    ''' <summary>
    ''' Shared handler for page and picture commands. The page commands click the page buttons, so
    ''' those buttons' own busy checks also apply. Index 4 matches no case and does nothing.
    ''' </summary>
    Private Sub mnuSubAlbum2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Integer = CType(CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Enabled = False Then Exit Sub
        Application.DoEvents()
1:      Select Case Index
            ' Turning the page from this menu additionally requires a selected picture.
            Case 0
2:              If m_FlagPicSelected = False Then Exit Sub
3:              btnTurnPage.PerformClick()
            Case 1
7:              btnPageInsert.PerformClick()
            Case 2
8:              btnPageDelete.PerformClick()
            Case 3
10:             btnPageAdd.PerformClick()
            ' Inserting a space needs at least one picture (LastPicNum not 0) and a selected
            ' picture.
            Case 5
11:             If LastPicNum = 0 Then Exit Sub
12:             If m_FlagPicSelected = False Then Exit Sub
13:             cAlbum1.PictureInsertSpace()
            ' Deletes the single selected picture when at most one is listed in
            ' m_SelectedPicNumArray. Otherwise it clicks the multi-picture delete item.
            Case 6
17:             If LastPicNum = 0 Then Exit Sub
18:             If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
19:                 If m_FlagPicSelected = False Then Exit Sub
20:                 Call PictureDelete(False, True, True)
21:             Else
22:                 mnuMultiPicDelete.PerformClick()
23:             End If
            ' Both shared values are set before the modal EXIF dialog opens. The source is marked
            ' as the album, and the file path is the album temp folder joined with
            ' PicArray(m_SelectedPicNum).
            Case 7
25:             If m_FlagPicSelected = False Then Exit Sub
26:             m_Flag_Thumb_Or_Album = PicFromWhere.mm_Album
27:             m_ExifFileName = m_AlbumTempDataFolderPath & PicArray(m_SelectedPicNum)
28:             frmExifShow.ShowDialog()
29:     End Select

    End Sub

    ''' <summary>
    ''' Moves a single page. Source-from and source-to are both set to the page from
    ''' GetValidSrcFromPageNum; for example, a return value of 5 gives the range 5 to 5 before
    ''' PageMove runs.
    ''' </summary>
    Private Sub mnuPageMove3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPageMove3.Click
        Dim mmInt As Integer

10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
30:     If CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Enabled = False Then Exit Sub

40:     Application.DoEvents()
50:     mmInt = cAlbum1.GetValidSrcFromPageNum()
60:     m_PageMoveInfo.PageSrcFrom = mmInt
70:     m_PageMoveInfo.PageSrcTo = mmInt
80:     PageMove()
    End Sub

    ''' <summary>
    ''' Cuts the current page through PageCut once the guards and the sender's enabled state allow
    ''' it.
    ''' </summary>
    Private Sub mnuPageCut3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPageCut3.Click
10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
30:     If CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Enabled = False Then Exit Sub

40:     Application.DoEvents()
50:     PageCut()

    End Sub

    ''' <summary>
    ''' Recomputes the paste item's enabled state from the cut and copy flags before testing it, so
    ''' the check is current even if the drop-down refresh has not run. It then pastes forward.
    ''' </summary>
    Private Sub mnuPasteForward3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPasteForward3.Click
10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
25:     mnuPagePaste3.Enabled = m_HasCutPageInfo Or m_HasCopyPageInfo
30:     If mnuPagePaste3.Enabled = False Then Exit Sub
40:     If m_HasCutPageInfo = False And m_HasCopyPageInfo = False Then Exit Sub
50:     Application.DoEvents()
60:     PagePaste(EnumPageMoveWhere.MM_MoveForward)

    End Sub

    ''' <summary>
    ''' Same checks as paste-forward, then pastes backward.
    ''' </summary>
    Private Sub mnuPasteBackward3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPasteBackward3.Click
10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
25:     mnuPagePaste3.Enabled = m_HasCutPageInfo Or m_HasCopyPageInfo
30:     If mnuPagePaste3.Enabled = False Then Exit Sub
40:     If m_HasCutPageInfo = False And m_HasCopyPageInfo = False Then Exit Sub
50:     Application.DoEvents()
60:     PagePaste(EnumPageMoveWhere.MM_MoveBackward)

    End Sub

    ''' <summary>
    ''' Forwards to the search-and-replace button, so that button's handler does the work.
    ''' </summary>
    Private Sub mnuSearchAndReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
30:     Application.DoEvents()
40:     btnSearchAndReplace.PerformClick()


    End Sub

    ''' <summary>
    ''' Runs AlbumPictureSort(True) every time this sort submenu opens, the same call the picture
    ''' sort menu item makes.
    ''' </summary>
    Private Sub アルバム写真の並び替えToolStripMenuItem_DropDownOpening(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     If cAlbumLayout.m_FlagDraw Then Exit Sub
20:     If cAlbumLayout.m_FlagPrePrint Then Exit Sub
30:     Application.DoEvents()
40:     Call AlbumPictureSort(True)

    End Sub

    ''' <summary>
    ''' Sort key and sort order are stored separately in m_SortInfo, and each item changes only one
    ''' of them before AlbumPictureSort(False). For example, choosing descending and then file name
    ''' sorts by file name with the descending order still set. These items skip the draw and
    ''' pre-print guards.
    ''' </summary>
    Private Sub タイトル欄の内容ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     Application.DoEvents()
20:     m_SortInfo.SortKind = EnumSortKind.MM_title
30:     Call AlbumPictureSort(False)
    End Sub


    ''' <summary>
    ''' Sets the shooting date as the sort key and sorts again.
    ''' </summary>
    Private Sub 写真の撮影日ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     Application.DoEvents()
20:     m_SortInfo.SortKind = EnumSortKind.MM_SATUEIBI
30:     Call AlbumPictureSort(False)
    End Sub

    ''' <summary>
    ''' Sets the file last-write time as the sort key and sorts again.
    ''' </summary>
    Private Sub 写真の更新日ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     Application.DoEvents()
20:     m_SortInfo.SortKind = EnumSortKind.MM_LastWriteTime
30:     Call AlbumPictureSort(False)
    End Sub

    ''' <summary>
    ''' Sets the picture file name as the sort key and sorts again.
    ''' </summary>
    Private Sub 写真のファイル名ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     Application.DoEvents()
20:     m_SortInfo.SortKind = EnumSortKind.MM_PicName
30:     Call AlbumPictureSort(False)
    End Sub


    ''' <summary>
    ''' Sets ascending order and leaves the sort key unchanged.
    ''' </summary>
    Private Sub 昇順ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     Application.DoEvents()
20:     m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder
30:     Call AlbumPictureSort(False)
    End Sub

    ''' <summary>
    ''' Sets descending order and leaves the sort key unchanged.
    ''' </summary>
    Private Sub 降順ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

10:     Application.DoEvents()
20:     m_SortInfo.SortOrder = EnumSortOrder.MM_DescendingOrder
30:     Call AlbumPictureSort(False)
    End Sub

    ''' <summary>
    ''' Rotate and flip items share this handler. Tag 0 rotates left 90°, 1 rotates right 90°, 2
    ''' rotates 180°, 3 flips left-right and 4 flips up-down. It needs a selected picture and an
    ''' enabled parent mnuViewChange.
    ''' </summary>
    Private Sub mnuPictureViewChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Integer = CType(CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If m_FlagPicSelected = False Then Exit Sub
        If mnuViewChange.Enabled = False Then Exit Sub
        Application.DoEvents()

        ' An upper bound of zero or less means at most one picture is listed, so only the focused
        ' picture control is changed. Otherwise the matching multi-picture item is clicked with
        ' the same index.
        If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            Select Case Index
                Case 0
                    Call PictureL90Rotate(Me, ExPic(cPublicVar.m_GetFocusPTCIndex))
                Case 1
                    Call PictureR90Rotate(Me, ExPic(cPublicVar.m_GetFocusPTCIndex))
                Case 2
                    Call Picture180Rotate(Me, ExPic(cPublicVar.m_GetFocusPTCIndex))
                Case 3
                    Call PictureLRInvert(Me, ExPic(cPublicVar.m_GetFocusPTCIndex))
                Case 4
                    Call PictureUDInvert(Me, ExPic(cPublicVar.m_GetFocusPTCIndex))
            End Select
        Else
            Select Case Index
                Case 0
                    mnuMultiPicRotateLeft.PerformClick()
                Case 1
                    mnuMultiPicRotateRight.PerformClick()
                Case 2
                    mnuMultiPicRotate180.PerformClick()
                Case 3
                    mnuMultiPicInvertHorz.PerformClick()
                Case 4
                    mnuMultiPicInvertVert.PerformClick()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Single path: m_SelectedPicNum must lie between 1 and PicArray's upper bound. For example,
    ''' with an upper bound of 12 a selection of 13 exits without moving anything. Multi path: the
    ''' multi-picture forward item is clicked.
    ''' </summary>
    Private Sub mnuPicMoveForward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If LastPicNum = 0 Then Exit Sub

        If mnuPicMove.Enabled = False Then Exit Sub
        Application.DoEvents()


        If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            If m_SelectedPicNum < 1 Or m_SelectedPicNum > GetUbound(PicArray, 0) Then Exit Sub
            cAlbum1.PictureForward()
        Else
            mnuMultiPicMoveForward.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the forward move. It applies the same range check and calls PictureBackward or the
    ''' multi-picture backward item.
    ''' </summary>
    Private Sub mnuPicMoveBackward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If LastPicNum = 0 Then Exit Sub

        If mnuPicMove.Enabled = False Then Exit Sub
        Application.DoEvents()


        If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            If m_SelectedPicNum < 1 Or m_SelectedPicNum > GetUbound(PicArray, 0) Then Exit Sub
            cAlbum1.PictureBackward()
        Else
            mnuMultiPicMoveBackward.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Adjusts the picture frame ratio only when a picture is selected and its number is at least
    ''' 1.
    ''' </summary>
    Private Sub アルバム写真欄の形状縦横比変更ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)


        Application.DoEvents()
        If m_FlagPicSelected = False Then Exit Sub
        If m_SelectedPicNum < 1 Then Exit Sub
        cAlbum1.AdjustExPicRatio()

    End Sub

    ''' <summary>
    ''' Fits the focused picture to its frame in the single case. When several pictures are listed,
    ''' it clicks the multi-picture fit item.
    ''' </summary>
    Private Sub アルバム画像を写真欄一杯に拡大するToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Application.DoEvents()

        If m_FlagPicSelected = False Then Exit Sub
        If m_SelectedPicNum < 1 Then Exit Sub
        If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            Call AlbumPictureFit(m_SelectedPicNum, ExPic(cPublicVar.m_GetFocusPTCIndex))
        Else
            MultiPic画像を写真欄一杯に拡大するToolStripMenuItem.PerformClick()
        End If

    End Sub


    ''' <summary>
    ''' Marks the album as the caller before the modal date-format dialog opens. Me.Refresh repaints
    ''' the form after that dialog closes.
    ''' </summary>
    Private Sub アルバム撮影日等の挿入削除ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Application.DoEvents()
        If m_FlagPicSelected = False Then Exit Sub
        If m_SelectedPicNum < 1 Then Exit Sub
        m_SATUEIBICallFrom = PictureFrom.MM_FromAlbum
        frmCommentInfoPicInfoFormat.ShowDialog()
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Opens the registered-word list modeless, with this form as owner.
    ''' </summary>
    Private Sub アルバム単語登録ﾘｽﾄToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem.Click

        Application.DoEvents()
        frmRegWordList.Show(Me)


    End Sub

    ''' <summary>
    ''' Names the album as the display source and clears the all-pictures flag before the modal
    ''' display dialog opens. It requires a selected picture numbered 1 or more.
    ''' </summary>
    Private Sub アルバム撮影位置を表示ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles アルバム撮影位置を表示ToolStripMenuItem.Click

1:      Application.DoEvents()
2:      If m_FlagPicSelected = False Then Exit Sub
3:      If m_SelectedPicNum < 1 Then Exit Sub

4:      emDisplayPic = DisplayPic.MM_Album
5:      m_FlagDisplayAllPic = False
6:      frmDisplaySelect.ShowDialog()

    End Sub


    ''' <summary>
    ''' Toggles the page view through btnPageView only in OnlyAlbumMode or AlbumSplitMode, the same
    ''' modes in which the menu refresh enables this item.
    ''' </summary>
    Private Sub ページビュー表示非表示ToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If cPublicVar.m_FlagMode = AlbumModeSelection.OnlyAlbumMode Or cPublicVar.m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
            btnPageView.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Sets the page view to 3 rows and calls OnlyAlbumShow. This happens only when the rows item
    ''' is enabled, the mode is OnlyAlbumMode or AlbumSplitMode, and the page view is currently
    ''' shown. Otherwise the row count is left unchanged.
    ''' </summary>
    Private Sub 三段表示TToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If ページビュー表示段数ToolStripMenuItem.Enabled = False Then Exit Sub
        Application.DoEvents()
        If cPublicVar.m_FlagMode = AlbumModeSelection.OnlyAlbumMode Or cPublicVar.m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
            If cPublicVar.m_FlagPageViewShow = True Then
                cAlbumLayout.m_PicPageViewRow = 3
                OnlyAlbumShow()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same conditions as the three-row item, but sets 5 rows before calling OnlyAlbumShow.
    ''' </summary>
    Private Sub 五段表示FToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If ページビュー表示段数ToolStripMenuItem.Enabled = False Then Exit Sub
        Application.DoEvents()
        If cPublicVar.m_FlagMode = AlbumModeSelection.OnlyAlbumMode Or cPublicVar.m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
            If cPublicVar.m_FlagPageViewShow = True Then
                cAlbumLayout.m_PicPageViewRow = 5
                OnlyAlbumShow()
            End If
        End If
    End Sub
End Class
End Namespace
