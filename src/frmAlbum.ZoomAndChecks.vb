' Handles the album form's zoom, fit-all and double-page toolbar buttons, the hover painting of
' the add-photo button, the enabling of the Mamezu menu items, and the check boxes and option
' buttons that show or hide header, title, comment, Mamezu, footer, page number, Keisen and
' Yohaku. Every zoom path moves ChangeIndex within 0 to 6 and enables the zoom buttons to match.
' It then runs LayoutChange with FlagLayoutChange cleared and cAlbum1.m_FlagText raised, and then
' runs PictureRenewal with cAlbumLayout.m_FlagDraw raised. Handlers return early while m_FlagDraw,
' m_FlagPrePrint or the save/open busy flag is set. FlagCheck suppresses the check-box handlers
' while code sets a box itself.
Imports System.Math
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents, but the CheckedChanged handlers for these boxes in this file carry no
    ''' Handles clause.
    ''' </summary>
    Public WithEvents CheckFooter As System.Windows.Forms.CheckBox
    Public WithEvents CheckComment As System.Windows.Forms.CheckBox
    Public WithEvents CheckTitle As System.Windows.Forms.CheckBox
    Public WithEvents CheckHeader As System.Windows.Forms.CheckBox
    Public WithEvents CheckMamezu As System.Windows.Forms.CheckBox

#Region " Public変数 "
#End Region

#Region " Paint（写真追加Button） "

    ''' <summary>
    ''' Does nothing while a print preparation or a redraw is running, hides the color panel, then
    ''' asks cAlbum1 to switch the view to the double-page layout.
    ''' </summary>
    Private Sub 見開き表示ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) '2011.2.4

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        cAlbum1.AlbumPageChange(cPublicVar.LayoutPage.DoublePage, False, True)

    End Sub
    ''' <summary>
    ''' Same as the ToolStripButton2 handler, for the matching button on the second toolbar.
    ''' </summary>
    Private Sub 見開き表示ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) '2011.2.4

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        cAlbum1.AlbumPageChange(cPublicVar.LayoutPage.DoublePage, False, True)

    End Sub
    ''' <summary>
    ''' Painting is delegated to cAlbum1, which gets the sender so it can draw on whichever button
    ''' raised the event.
    ''' </summary>
    Private Sub 写真追加_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        cAlbum1.Draw写真追加Image(sender, e.Graphics)

    End Sub
    ''' <summary>
    ''' The hover flag is read by Draw写真追加Image. Refresh forces an immediate repaint so the hover
    ''' look appears on entry, not on the next paint.
    ''' </summary>
    Private Sub 写真追加_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        cAlbum1.m_Flag写真追加MouseOn = True
        CType(sender, Button).Refresh()

    End Sub
    ''' <summary>
    ''' Clears the hover flag and repaints at once so the button returns to its normal look.
    ''' </summary>
    Private Sub 写真追加_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        cAlbum1.m_Flag写真追加MouseOn = False
        CType(sender, Button).Refresh()

    End Sub
    Private Sub 写真追加_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

#End Region

    ''' <summary>
    ''' Both toolbars route to the same 拡大 step, so ChangeIndex and the button states stay shared
    ''' between them.
    ''' </summary>
    Private Sub 拡大ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles 拡大ToolStripButton2.Click
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()
        拡大()
    End Sub

    Private Sub 拡大ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles 拡大ToolStripButton3.Click
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()
        拡大()
    End Sub

    ''' <summary>
    ''' Zooms in one step, keeping ChangeIndex between 0 and 6. The guards repeat the callers'
    ''' checks and also refuse to run while an album save or open is busy.
    ''' </summary>
    Private Sub 拡大()

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        ' From here an error in any step is skipped, so the flag resets below still run even if
        ' LayoutChange or PictureRenewal fails.
        On Error Resume Next

        ' Worked case: at 5 the index becomes 6, so both zoom-in buttons are disabled but the
        ' layout still changes to step 6. If the method is called again at 6, the index becomes 7
        ' and is put back.
        ChangeIndex = ChangeIndex + 1 'ChangeIndex = レイアウト変更Index
        If ChangeIndex >= 6 Then
            拡大ToolStripButton2.Enabled = False '拡大ToolStripButton2
            拡大ToolStripButton3.Enabled = False '拡大ToolStripButton3
        End If
        ' Past the top step, the increment is undone and nothing is redrawn.
        If ChangeIndex > 6 Then
            ChangeIndex = ChangeIndex - 1  'ChangeIndex = レイアウト変更Index
            Exit Sub
        Else
            縮小ToolStripButton2.Enabled = True
            縮小ToolStripButton3.Enabled = True
            ' Refreshing the toolbars makes the enabled-state changes visible before the slower
            ' relayout starts.
            ToolStrip2.Refresh()
            ToolStrip3.Refresh()
            ' LayoutChange runs with FlagLayoutChange cleared and m_FlagText raised, and both are
            ' restored afterwards. Any code that reads these flags sees the change as in progress
            ' only for this span.
            FlagLayoutChange = False
            cAlbum1.m_FlagText = True
            LayoutChange(True)
            cAlbum1.m_FlagText = False
            FlagLayoutChange = True
            ' m_FlagDraw stays raised for the whole redraw, so zoom clicks and the other guarded
            ' handlers return early until PictureRenewal finishes.
            cAlbumLayout.m_FlagDraw = True
            cAlbum1.PictureRenewal()
            cAlbumLayout.m_FlagDraw = False
        End If

    End Sub


    ''' <summary>
    ''' Both toolbars share the 縮小 step, so the index and button states stay in step.
    ''' </summary>
    Private Sub 縮小ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles 縮小ToolStripButton2.Click
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()
        縮小()
    End Sub

    Private Sub 縮小ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles 縮小ToolStripButton3.Click
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()
        縮小()
    End Sub

    ''' <summary>
    ''' Zooms out one step, keeping ChangeIndex from going below 0. Unlike 拡大, the toolbar refresh
    ''' happens before the bound check.
    ''' </summary>
    Private Sub 縮小()

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        On Error Resume Next

        ' Worked case: from 1 the index becomes 0, zoom-out is disabled, zoom-in is enabled and
        ' the layout changes. From 0 it becomes -1, the buttons are set the same way, and the
        ' index is restored to 0 with no relayout.
        ChangeIndex = ChangeIndex - 1

        If ChangeIndex <= 0 Then
            縮小ToolStripButton2.Enabled = False
            縮小ToolStripButton3.Enabled = False
        End If
        If ChangeIndex < 6 Then
            拡大ToolStripButton2.Enabled = True
            拡大ToolStripButton3.Enabled = True
        End If
        ToolStrip2.Refresh()
        ToolStrip3.Refresh()
        If ChangeIndex < 0 Then
            ChangeIndex = ChangeIndex + 1  'ChangeIndex = レイアウト変更Index
            Exit Sub
        End If

        ' Same bracketing of LayoutChange and PictureRenewal as in 拡大, but LayoutChange is passed
        ' False here.
        FlagLayoutChange = False
        cAlbum1.m_FlagText = True
        LayoutChange(False)
        cAlbum1.m_FlagText = False
        FlagLayoutChange = True
        cAlbumLayout.m_FlagDraw = True
        cAlbum1.PictureRenewal()
        cAlbumLayout.m_FlagDraw = False

    End Sub

    Private Sub 全体表示ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles 全体表示ToolStripButton2.Click
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()
        全体表示()
    End Sub

    Private Sub 全体表示ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles 全体表示ToolStripButton3.Click
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()
        全体表示()
    End Sub

    ''' <summary>
    ''' Fits the whole page by jumping straight to step 0. Zoom-in is always enabled and zoom-out
    ''' disabled afterwards, whatever the previous step was. This method has no On Error Resume
    ''' Next, so an exception propagates to the caller.
    ''' </summary>
    Private Sub 全体表示()

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        ChangeIndex = 0 'ChangeIndex = レイアウト変更Index
        拡大ToolStripButton2.Enabled = True
        拡大ToolStripButton3.Enabled = True
        縮小ToolStripButton2.Enabled = False
        縮小ToolStripButton3.Enabled = False
        ToolStrip2.Refresh()
        ToolStrip3.Refresh()
        FlagLayoutChange = False
        cAlbum1.m_FlagText = True
        LayoutChange(False)
        cAlbum1.m_FlagText = False
        FlagLayoutChange = True
        cAlbumLayout.m_FlagDraw = True
        cAlbum1.PictureRenewal()
        cAlbumLayout.m_FlagDraw = False

    End Sub

    ''' <summary>
    ''' Pressing the mouse on this panel disables both toolbars through their helper routines.
    ''' </summary>
    Private Sub BackPanel4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ToolBar2_Enabled_False()
        ToolBar3_Enabled_False()

    End Sub

    ''' <summary>
    ''' Moving over this panel resets cAlbumMultiShow.m_MouseOnTabIndex to -1.
    ''' </summary>
    Private Sub BackPanel4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)


        cAlbumMultiShow.m_MouseOnTabIndex = -1
    End Sub

    ''' <summary>
    ''' Enables each Mamezu menu item from the current state each time the menu opens. Item 0
    ''' depends on the clipboard, item 1 on a stored Mamezu copy, items 3 and 6 on the previous and
    ''' current picture, item 7 on any shown entry from the current focus onward, and item 8 on any
    ''' shown entry at all.
    ''' </summary>
    Private Sub mnuMamezu_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMamezu.DropDownOpened

        If cAlbum1.ClipBoardDataExists() = True Then
            mnuMamezuEdit(0).Enabled = True
        Else
            mnuMamezuEdit(0).Enabled = False
        End If

        If cAlbumMamezuArray.tmMamezuCopyInfo.HasInfo = True Then
            mnuMamezuEdit(1).Enabled = True
        Else
            mnuMamezuEdit(1).Enabled = False
        End If

        ' The first picture has no predecessor, so item 3 is disabled without reading index 0 of
        ' the array.
        If cPublicVar.m_SelectedPicNum = 1 Then
            mnuMamezuEdit(3).Enabled = False
        Else
            If cAlbumMamezuArray.MamezuShowArray(cPublicVar.m_SelectedPicNum - 1) = False Then
                mnuMamezuEdit(3).Enabled = False
            Else
                mnuMamezuEdit(3).Enabled = True
            End If
        End If

        ' Item 6 follows whether the selected picture itself has its Mamezu shown.
        If cAlbumMamezuArray.MamezuShowArray(cPublicVar.m_SelectedPicNum) = False Then
            mnuMamezuEdit(6).Enabled = False
        Else
            mnuMamezuEdit(6).Enabled = True
        End If


        Dim FlagAll As Boolean = False 'CR2
        Dim i As Integer 'CR2
        Dim PageFirstMamezuIndex As Integer 'CR2
        Dim PageNumber As Integer 'CR2
        Dim LR As Integer 'CR2 20110510
        ' Picks the page used to find the first Mamezu index: m_PageNumL, or 1 when the
        ' double-page view has m_PageNumL at 0. LR is 0 in every branch.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then 'CR2
            PageNumber = cPublicVar.m_PageNumL 'CR2
            LR = 0
        Else 'CR2
            If cPublicVar.m_PageNumL = 0 Then 'CR2
                PageNumber = 1 'CR2
                LR = 0
            Else 'CR2
                PageNumber = cPublicVar.m_PageNumL 'CR2
                LR = 0 'CR2 
            End If 'CR2
        End If 'CR2

        ' Offsets the focus index by the count GetTotalKosu returns for the pages before
        ' PageNumber. Worked case: if GetTotalKosu(PageNumber - 1) returns 10 and
        ' m_GetFocusPTCIndex is 2, the scan starts at 13.
        PageFirstMamezuIndex = cPageAttribute.GetTotalKosu(PageNumber - 1) + cPublicVar.m_GetFocusPTCIndex + 1 - LR

        ' Scans to the array's upper bound without stopping early. If the start index is past the
        ' upper bound, the loop runs zero times and item 7 ends up disabled.
        For i = PageFirstMamezuIndex To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuShowArray, 0) 'CR2
            If cAlbumMamezuArray.MamezuShowArray(i) = True Then  'CR2
                FlagAll = True 'CR2
            End If 'CR2
        Next 'CR2
        If FlagAll = True Then 'CR2
            mnuMamezuEdit(7).Enabled = True  'CR2
        Else 'CR2
            mnuMamezuEdit(7).Enabled = False 'CR2
        End If 'CR2

        FlagAll = False 'CR2
        ' Starts at 1, matching the indexing used above, so entry 0 of MamezuShowArray never
        ' affects item 8.
        For i = 1 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuShowArray, 0) 'CR2
            If cAlbumMamezuArray.MamezuShowArray(i) = True Then 'CR2
                FlagAll = True 'CR2
            End If 'CR2
        Next 'CR2
        If FlagAll = True Then 'CR2
            mnuMamezuEdit(8).Enabled = True 'CR2
        Else 'CR2
            mnuMamezuEdit(8).Enabled = False 'CR2
        End If 'CR2

    End Sub


#Region " Paint（表示色のパネル） "

    ''' <summary>
    ''' Draws a raised 3D frame around the panel's client area. If a color cell is selected, it then
    ''' outlines SelectedLabelColorRect in black on top.
    ''' </summary>
    Private Sub PanelColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        With CType(sender, Panel)
            ControlPaint.DrawBorder3D(e.Graphics, 0, 0, .ClientRectangle.Width, .ClientRectangle.Height, Border3DStyle.Raised)
            If SelectedLabelColorRect.IsEmpty = False Then e.Graphics.DrawRectangle(Pens.Black, SelectedLabelColorRect)
        End With

    End Sub

#End Region

#Region " CheckedChanged（Option1）"
    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as the one being set. The Checked
    ''' test lets only the newly selected button do the work. Returns early before the form is
    ''' shown, while m_FlagOpt is set, or during a redraw or print preparation.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If FlagfrmAlbumShown = False Then Exit Sub

        If cPublicVar.m_FlagOpt = True Then Exit Sub

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        If CType(sender, RadioButton).Checked = True Then
            ' Choosing an orientation resets the zoom to step 0, with the same button states that
            ' 全体表示 sets.
            ChangeIndex = 0  'ChangeIndex = レイアウト変更Index
            拡大ToolStripButton2.Enabled = True
            縮小ToolStripButton2.Enabled = False
            全体表示ToolStripButton2.Enabled = True
            拡大ToolStripButton3.Enabled = True
            縮小ToolStripButton3.Enabled = False
            全体表示ToolStripButton3.Enabled = True
            ToolStrip2.Refresh()
            ToolStrip3.Refresh()
            '-------------------------------------------
            cPublicVar.OptWH = True
            ' The choice is stored per album mode: slot 0 for StandardMode, 1 for ThumbnailMode, 2
            ' for AlbumMode and 3 for FolderThumbnailUpDownMode. Any other mode leaves psOptWH
            ' unchanged.
            Select Case cPublicVar.m_FlagMode 'AlbumMode
                Case cPublicVar.AlbumModeSelection.ThumbnailMode
                    cPublicVar.psOptWH(1) = True
                Case cPublicVar.AlbumModeSelection.StandardMode
                    cPublicVar.psOptWH(0) = True
                Case cPublicVar.AlbumModeSelection.AlbumMode
                    cPublicVar.psOptWH(2) = True
                Case cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode
                    cPublicVar.psOptWH(3) = True
            End Select
            '-------------------------------------------
            FlagLayoutChange = False
            cAlbum1.m_FlagText = True
            LayoutChange(True)
            cAlbum1.m_FlagText = False
            FlagLayoutChange = True
            ' Lets pending window messages, such as repaints, run between the relayout and the
            ' picture renewal. m_FlagDraw is not raised around PictureRenewal here, unlike the
            ' zoom paths.
            Application.DoEvents()

            cAlbum1.PictureRenewal()

        End If

    End Sub
#End Region

#Region " CheckedChanged（Option2）"
    ''' <summary>
    ''' Mirror of Option1_CheckedChanged that stores False in OptWH and in the per-mode psOptWH
    ''' slot.
    ''' </summary>
    Private Sub Option2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If FlagfrmAlbumShown = False Then Exit Sub

        If cPublicVar.m_FlagOpt = True Then Exit Sub

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        If CType(sender, RadioButton).Checked = True Then
            ChangeIndex = 0  'ChangeIndex = レイアウト変更Index
            拡大ToolStripButton2.Enabled = True
            縮小ToolStripButton2.Enabled = False
            全体表示ToolStripButton2.Enabled = True
            拡大ToolStripButton3.Enabled = True
            縮小ToolStripButton3.Enabled = False
            全体表示ToolStripButton3.Enabled = True
            ToolStrip2.Refresh()
            ToolStrip3.Refresh()
            '-------------------------------------------
            cPublicVar.OptWH = False
            Select Case cPublicVar.m_FlagMode 'AlbumMode
                Case cPublicVar.AlbumModeSelection.ThumbnailMode
                    cPublicVar.psOptWH(1) = False
                Case cPublicVar.AlbumModeSelection.StandardMode
                    cPublicVar.psOptWH(0) = False
                Case cPublicVar.AlbumModeSelection.AlbumMode
                    cPublicVar.psOptWH(2) = False
                Case cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode
                    cPublicVar.psOptWH(3) = False
            End Select
            '-------------------------------------------
            FlagLayoutChange = False
            cAlbum1.m_FlagText = True
            LayoutChange(True)
            cAlbum1.m_FlagText = False
            FlagLayoutChange = True
            Application.DoEvents()

            cAlbum1.PictureRenewal()

        End If

    End Sub
#End Region


#Region " CheckedChanged（CheckHeader）"
    ''' <summary>
    ''' When checked, grows the header text and RTF arrays to one entry per page, indexed up to
    ''' m_TotalpageNum. Entries that already existed are kept and new slots get empty strings.
    ''' Worked case: with an old upper bound of 3 and 5 pages, entries 4 and 5 are set to
    ''' String.Empty.
    ''' </summary>
    Private Sub CheckHeader_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        ' FlagCheck is raised while code changes a box itself, as CheckMamezu_CheckedChanged does,
        ' so that programmatic change is ignored here.
        If FlagCheck = True Then Exit Sub
        CheckHeader.Refresh()

        If CheckHeader.Checked = True Then

            Dim j As Integer
            Dim i As Integer
            Dim intOldMax As Integer
            intOldMax = cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)
            i = cPublicVar.m_TotalpageNum
            ReDim Preserve cPublicVar.HeaderArray(i)
            ReDim Preserve cPublicVar.RTFHeaderArray(i)
            For j = (intOldMax + 1) To i
                cPublicVar.HeaderArray(j) = String.Empty
                cPublicVar.RTFHeaderArray(j) = String.Empty
            Next j

        Else
            ' Unchecking drops the header selection by setting its index to -1.
            cPublicVar.m_FlagHeaderSelectedIndex = -1 'add 20080331
        End If

        cAlbumSizeChange.HeaderShowChange(CheckHeader.Checked)

    End Sub
#End Region

#Region " CheckedChanged（CheckTitle）"
    ''' <summary>
    ''' Like the header handler, but the arrays are sized by GetTotalKosu(m_TotalpageNum) rather
    ''' than by the page count. Unchecking resets no selection index.
    ''' </summary>
    Private Sub CheckTitle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If FlagCheck = True Then Exit Sub
        CheckTitle.Refresh()
        If CheckTitle.Checked = True Then
            Dim intOldMax As Integer

            Dim i As Integer
            Dim j As Integer
            intOldMax = cDrawPicture.GetUbound(cPublicVar.TitleArray, 0)
            i = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            ReDim Preserve cPublicVar.TitleArray(i)
            ReDim Preserve cPublicVar.RTFTitleArray(i)

            For j = (intOldMax + 1) To i
                cPublicVar.TitleArray(j) = String.Empty
                cPublicVar.RTFTitleArray(j) = String.Empty
            Next j

        End If
        cAlbumSizeChange.TitleShowChange(CheckTitle.Checked)

    End Sub
#End Region

#Region " CheckedChanged（CheckComment）"
    ''' <summary>
    ''' Sized the same way as the title arrays. The Mamezu check box is enabled only while comments
    ''' are shown, so turning comments off also disables it.
    ''' </summary>
    Private Sub CheckComment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If FlagCheck = True Then Exit Sub
        CheckComment.Refresh()
        If CheckComment.Checked = True Then
            CheckMamezu.Enabled = True
            CheckMamezu.Refresh()

            Dim intOldMax As Integer
            Dim i As Integer
            Dim j As Integer
            intOldMax = cDrawPicture.GetUbound(cPublicVar.CommentArray, 0)
            i = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) 'Add 20070706

            ReDim Preserve cPublicVar.CommentArray(i)
            ReDim Preserve cPublicVar.RTFCommentArray(i)

            For j = (intOldMax + 1) To i
                cPublicVar.CommentArray(j) = String.Empty
                cPublicVar.RTFCommentArray(j) = String.Empty
            Next j

        Else
            CheckMamezu.Enabled = False
            CheckMamezu.Refresh()
        End If

        cAlbumSizeChange.CommentShowChange(CheckComment.Checked)

    End Sub
#End Region

#Region " CheckedChanged（CheckMamezu）"
    ''' <summary>
    ''' Stores the Mamezu visibility in the tmStyle entry keyed by page-info entry 0's layout style,
    ''' picture count and paper. It then relayouts, redraws, marks the album dirty and records an
    ''' undo step.
    ''' </summary>
    Private Sub CheckMamezu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        If FlagCheck = True Then Exit Sub

        CheckMamezu.Refresh()

        Dim LayoutStyle As Integer
        Dim TotalPicIndex As Integer
        Dim PaperNumber As Integer
        Dim PageNumber As Integer
        LayoutStyle = cPublicVar.tmPageInfo(0).tmLayoutStyle
        TotalPicIndex = cPublicVar.tmPageInfo(0).tmSelectedPicSheetNum
        PaperNumber = cPublicVar.tmPageInfo(0).tmFlagSelectedPaper

        ' In the double-page view the selected page is used only if it is one of the two visible
        ' pages, m_PageNumL or the next one. Otherwise the left page is used.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then 'Add 20080407
            PageNumber = cPublicVar.m_PageNumL
        Else
            If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or _
               cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                PageNumber = cPublicVar.m_SelectedPageNum
            Else
                PageNumber = cPublicVar.m_PageNumL
            End If
        End If

        ' If Mamezu cannot be used on that page, the box is unchecked with FlagCheck raised. The
        ' CheckedChanged event that this raises then returns at once, and nothing is stored.
        If cAlbum1.IsMamezuValid(PageNumber) = False Then
            FlagCheck = True
            CheckMamezu.Checked = False
            FlagCheck = False
            Exit Sub
        End If

        If CheckMamezu.Checked = True Then
            cPublicVar.tmStyle(LayoutStyle, TotalPicIndex, PaperNumber).tmMamezuShow = True '20070510
        Else
            cPublicVar.tmStyle(LayoutStyle, TotalPicIndex, PaperNumber).tmMamezuShow = False
        End If

        LayoutChange(False) 'Add 20080519
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()

        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0) 'Add 20130915

    End Sub
#End Region

#Region " CheckedChanged（CheckFooter ）"
    ''' <summary>
    ''' Same sizing as the header handler, with one footer entry per page. Unchecking sets the
    ''' footer selection index to -1.
    ''' </summary>
    Private Sub CheckFooter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If FlagCheck = True Then Exit Sub

        CheckFooter.Refresh()
        If CheckFooter.Checked = True Then
            Dim intOldMax As Integer
            Dim i As Integer
            Dim j As Integer
            intOldMax = cDrawPicture.GetUbound(cPublicVar.FooterArray, 0)
            i = cPublicVar.m_TotalpageNum
            ReDim Preserve cPublicVar.FooterArray(i)
            ReDim Preserve cPublicVar.RTFFooterArray(i)
            For j = (intOldMax + 1) To i
                cPublicVar.FooterArray(j) = String.Empty
                cPublicVar.RTFFooterArray(j) = String.Empty
            Next j

        Else
            cPublicVar.m_FlagFooterSelectedIndex = -1 'add 20080331
        End If

        cAlbumSizeChange.FooterShowChange(CheckFooter.Checked)

    End Sub
#End Region

#Region " CheckedChanged（CheckPageNumber）"
    ''' <summary>
    ''' When checked, turns on page numbers for the selected paper and copies that paper's stored
    ''' number layout, position, spacing and font into the current m_ settings before repainting.
    ''' Either way, the album is marked dirty and an undo step is recorded.
    ''' </summary>
    Private Sub CheckPageNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If FlagCheck = True Then Exit Sub

        CheckPageNumber.Refresh()

        If CType(sender, CheckBox).Checked = True Then

            cPublicVar.m_FlagShowNumber = True

            Dim PaperIndex As Integer
            PaperIndex = cPublicVar.m_FlagSelectedPaper
            cPublicVar.tmNumberInfomation(PaperIndex).tmFlagShowNumber = True

            cPublicVar.m_FlagTBSelect = cPublicVar.tmNumberInfomation(PaperIndex).tmFlagTBSelect
            cPublicVar.m_FlagPosition = cPublicVar.tmNumberInfomation(PaperIndex).tmFlagPosition
            cPublicVar.m_TBSpace = cPublicVar.tmNumberInfomation(PaperIndex).tmTBSpace
            cPublicVar.m_LRSpace = cPublicVar.tmNumberInfomation(PaperIndex).tmLRSpace
            cPublicVar.m_NumFontName = cPublicVar.tmNumberInfomation(PaperIndex).tmNumFontName
            cPublicVar.m_NumFontSize = cPublicVar.tmNumberInfomation(PaperIndex).tmNumFontSize

            ' The single-page view repaints one page panel and the double-page view repaints both.
            ' Unchecking goes through cAlbum1.PagePanelRefresh instead.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then

                PagePanel(0).Refresh()

            Else

                PagePanel(0).Refresh()
                PagePanel(1).Refresh()

            End If

        Else
            cPublicVar.m_FlagShowNumber = False
            cPublicVar.tmNumberInfomation(cPublicVar.m_FlagSelectedPaper).tmFlagShowNumber = False

            cAlbum1.PagePanelRefresh()

        End If

        cAlbum1.SetAlbumDirty()
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PageNum, 0, 0) 'Add 20130915


    End Sub
#End Region

#Region " CheckedChanged（CheckCommentKeisen ）"
    ''' <summary>
    ''' Sets the global comment Keisen flags and the Keisen visibility in the tmStyle entry keyed by
    ''' page-info entry 0. It then repaints every ExComment control from 0 to its upper bound so the
    ''' change shows at once.
    ''' </summary>
    Private Sub CheckCommentKeisen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If FlagCheck = True Then Exit Sub

        CheckCommentKeisen.Refresh()

        If CType(sender, CheckBox).Checked = False Then
            cPublicVar.m_FlagCommentKeisenDraw = False
            cPublicVar.m_FlagKeisenShow = False
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(0).tmLayoutStyle, cPublicVar.tmPageInfo(0).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(0).tmFlagSelectedPaper).tmKeisenShow = False
        Else
            cPublicVar.m_FlagCommentKeisenDraw = True
            cPublicVar.m_FlagKeisenShow = True

            cPublicVar.tmStyle(cPublicVar.tmPageInfo(0).tmLayoutStyle, cPublicVar.tmPageInfo(0).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(0).tmFlagSelectedPaper).tmKeisenShow = True
        End If

        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(ExComment, 0)
            ExComment(i).Refresh()
        Next i

        cAlbum1.SetAlbumDirty()
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Keisen, 0, 0) 'Add 20130915

    End Sub

#End Region

#Region " CheckedChanged（CheckYohaku） "
    ''' <summary>
    ''' Unlike the Mamezu and Keisen handlers, the tmStyle key here comes from the selected page's
    ''' tmPageInfo entry, not entry 0.
    ''' </summary>
    Private Sub CheckYohaku_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If FlagCheck = True Then Exit Sub

        CheckYohaku.Refresh()

        Dim LayoutStyle As Integer
        Dim TotalPicIndex As Integer
        Dim PaperNumber As Integer

        Dim PageIndex As Integer
        PageIndex = cPublicVar.m_SelectedPageNum
        LayoutStyle = cPublicVar.tmPageInfo(PageIndex).tmLayoutStyle
        TotalPicIndex = cPublicVar.tmPageInfo(PageIndex).tmSelectedPicSheetNum
        PaperNumber = cPublicVar.tmPageInfo(PageIndex).tmFlagSelectedPaper

        If CType(sender, CheckBox).Checked = True Then
            cPublicVar.m_FlagYohakuShow = True
            cPublicVar.tmStyle(LayoutStyle, TotalPicIndex, PaperNumber).tmYohakuShow = True
        Else
            cPublicVar.m_FlagYohakuShow = False
            cPublicVar.tmStyle(LayoutStyle, TotalPicIndex, PaperNumber).tmYohakuShow = False
        End If

        ' A full picture renewal is needed to apply the setting. The album is then marked dirty
        ' and an undo step is recorded.
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()

        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Yohaku, 0, 0) 'Add 20130915

    End Sub
#End Region

    ''' <summary>
    ''' Opening any of these combo boxes with the mouse first hides the color panel, the same as the
    ''' toolbar actions above.
    ''' </summary>
    Private Sub ComboFontSize2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        PanelColorVisibleFalse()

    End Sub

    Private Sub ComboFontName2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        PanelColorVisibleFalse()

    End Sub

    Private Sub ComboOuterLine2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        PanelColorVisibleFalse()

    End Sub

    Private Sub ComboOuterLine3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        PanelColorVisibleFalse()

    End Sub

End Class
End Namespace
