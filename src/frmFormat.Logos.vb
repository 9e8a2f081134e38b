' Handles the header and footer logo pages of the format dialog: picking, registering, deleting
' and previewing a logo image, plus shared event plumbing for its combo boxes, buttons and group
' boxes. Handlers choose header or footer from GetArcQIndex of the selected SSTab3 page, where 3
' means header and 4 means footer. A logo change first rebuilds HeaderLogohBitmap or
' FooterLogohBitmap through cAlbum1, then calls Refresh on the picture box, whose Paint handler
' draws that bitmap, so the bitmap must be rebuilt before the refresh. FlagPanelColorShow and
' FlagCombo are shared by many handlers: the first hides the color panel when another control is
' used, and the second suppresses focus moves and nested height checks.
Imports System.Drawing
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Public Class frmFormat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The ten members take values 0 through 9 in declaration order, from mm_PStyleColor to
    ''' mm_MStyleColor, so inserting or reordering members changes the number behind any member
    ''' stored or compared as an integer.
    ''' </summary>
    Private Enum EnumColorKind
        mm_PStyleColor
        mm_TStyleColor
        mm_CStyleColor
        mm_HStyleColor
        mm_FStyleColor
        mm_TFontColor
        mm_CFontColor
        mm_HFontColor
        mm_FFontColor
        mm_MStyleColor
    End Enum

    ''' <summary>
    ''' Serves both the header and footer register buttons, so the selected tab page, not the
    ''' sender, decides which logo is changed. The flow is: choose a start folder, let the user pick
    ''' a file, check its extension, remember its folder, confirm with frmLogoVerify, then register
    ''' and optionally apply it to the current page's style.
    ''' </summary>
    Private Sub btnHeaderLogoReg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHeaderLogoReg.Click, btnFooterLogoReg.Click
        Dim strExt As String
        Dim dlgOpen As New System.Windows.Forms.OpenFileDialog
        Dim strFilePath As String
        With dlgOpen
            ' When a logo is already registered for this page, the dialog opens in that
            ' registration folder; otherwise it opens in the folder remembered from the last
            ' successful pick.
            If cAlbum1.IsHeaderFooterLogoRegged(GetArcQIndex(SSTab3.SelectedIndex)) Then
                .InitialDirectory = cAlbum1.GetRegHeaderFooterLogoFolderPath(GetArcQIndex(SSTab3.SelectedIndex))
            Else
                .InitialDirectory = mFileSave.m_LogoOpenFolderPath
            End If
            .FileName = String.Empty
            .Filter = "すべての読み込み可能なファイル(*.bmp,*.jpg,*.jpeg,*.tiff,*.tif,*.png,*.gif)|*.bmp;*.jpg;*.jpeg;*.tiff;*.tif;*.png;*.gif|bmpファイル(*.bmp)|*.bmp|jpgファイル(*.jpg,*jpeg)|*.jpg;*.jpeg|tiffファイル(*.tiff,*.tif)|*.tiff;*tif|pngファイル(*.png)|*.png|gifファイル(*.gif)|*.gif"
            .Title = "ロゴマーク画像の読み込み(登録/変更)"
            ' Index 1 selects the first filter entry, the combined list of every accepted image
            ' type.
            .FilterIndex = 1
            .CheckFileExists = True
            .CheckPathExists = True
            ' RestoreDirectory puts the process current directory back after the dialog closes, so
            ' browsing does not move relative paths used elsewhere.
            .RestoreDirectory = True
        End With
        ' The dialog is disposed on both branches; on cancel the handler returns before any
        ' folder, path or registration state changes.
        If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strFilePath = dlgOpen.FileName
            Call dlgOpen.Dispose()
        Else
            Call dlgOpen.Dispose()
            Exit Sub
        End If
        ' DoEvents lets the form repaint the area the closed dialog covered before the slower work
        ' below.
        Call System.Windows.Forms.Application.DoEvents()
        strExt = cAlbum1.GetKAKUTYOSI(strFilePath)
        ' The extension is checked again because the dialog still accepts any existing file the
        ' user types in. The result of GetKAKUTYOSI is compared with upper-case, dot-prefixed
        ' extensions only. A rejected file shows a warning and returns before the remembered
        ' folder changes.
        If strExt = ".BMP" Or strExt = ".JPG" Or strExt = ".JPEG" Or strExt = ".TIF" Or strExt = ".TIFF" Or strExt = ".PNG" Or strExt = ".GIF" Then
            mFileSave.m_LogoOpenFolderPath = cDrawPicture.GetParentFolderPath(strFilePath)
            ' Guarantees the remembered folder ends with the separator, so a parent path without
            ' one gets it appended. GetParentFolderPath must return a non-empty string here,
            ' because Substring on an empty one raises an exception.
            If mFileSave.m_LogoOpenFolderPath.Substring(mFileSave.m_LogoOpenFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                mFileSave.m_LogoOpenFolderPath &= cPublicVar.m_strPathSeparatorChar
            End If
        Else
            Call MessageBox.Show("読み込めないファイルタイプです。" & vbCrLf & "正しいファイル名を指定して下さい。", "ロゴマーク画像の読み込み", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' emLogoFilePath is set before frmLogoVerify is shown.
        emLogoFilePath = strFilePath
        ' Any tab index other than 3 or 4 ends the handler here, with only the remembered folder
        ' and emLogoFilePath updated.
        Select Case GetArcQIndex(SSTab3.SelectedIndex)
            Case 3
                ' Modal confirmation. m_ReturnDialog is read once the dialog closes, and a No
                ' answer leaves the registration unchanged.
                Call frmLogoVerify.ShowDialog(Me)
                Call System.Windows.Forms.Application.DoEvents()
                If m_ReturnDialog = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                ' When registration fails, the page is marked unregistered and the show option is
                ' cleared, so the preview draws no logo.
                If cAlbum1.RegHeaderFooterLogoFile(strFilePath, EnumPHFTC.mm_TextHeader) = False Then
                    lblHeaderLogoRegged.Text = "登録状況： 未登録"
                    OptHeaderLogoShow.Checked = False
                    Call MessageBox.Show("ロゴマークの登録に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    lblHeaderLogoRegged.Text = "登録状況： 登録済"

                    ' With m_FlagLogoApply set, the new logo is copied from the registration
                    ' folder, switched on, previewed, and its settings are written into the
                    ' current page's style. HeaderFooterRefresh is called last, after tmStyle
                    ' holds the new values.
                    If m_FlagLogoApply Then
                        Call cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextHeader)
                        OptHeaderLogoShow.Checked = True
                        Call cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, EnumPHFTC.mm_TextHeader, True)
                        Dim PageNum, StyleNum, PageKindNum As Integer
                        ' These three indexes come from the current page's tmPageInfo entry and
                        ' select the tmStyle slot. The logo settings are therefore stored per
                        ' layout style, selected sheet and paper flag, not per page.
                        PageNum = tmPageInfo(emPageNum).tmLayoutStyle
                        StyleNum = tmPageInfo(emPageNum).tmSelectedPicSheetNum
                        PageKindNum = tmPageInfo(emPageNum).tmFlagSelectedPaper
                        ' Val reads the leading number of the combo text, so "12" gives 12 and
                        ' empty text gives 0. The Leave handler normally clamps this text to the
                        ' range 2 to 30 first.
                        tmStyle(PageNum, StyleNum, PageKindNum).tmHeaderLogoinfo.LogoHeight = Val(ComboHeaderLogoHeight.Text)
                        tmStyle(PageNum, StyleNum, PageKindNum).tmHeaderLogoinfo.FlagShow = OptHeaderLogoShow.Checked
                        ' The combo order maps index 0 to left, 1 to right and 2 to center, with
                        ' right before center. Index -1, meaning nothing is selected, leaves the
                        ' previous AlignH in place.
                        Select Case ComboHeaderLogoAlignH.SelectedIndex
                            Case 0
                                tmStyle(PageNum, StyleNum, PageKindNum).tmHeaderLogoinfo.AlignH = nAlignH.mm_hLeft
                            Case 1
                                tmStyle(PageNum, StyleNum, PageKindNum).tmHeaderLogoinfo.AlignH = nAlignH.mm_hRight
                            Case 2
                                tmStyle(PageNum, StyleNum, PageKindNum).tmHeaderLogoinfo.AlignH = nAlignH.mm_Center
                        End Select
                        ' Vertical mapping follows the same order: 0 is up, 1 is down and 2 is
                        ' center. Any other index keeps the old AlignV.
                        Select Case ComboHeaderLogoAlignV.SelectedIndex
                            Case 0
                                tmStyle(PageNum, StyleNum, PageKindNum).tmHeaderLogoinfo.AlignV = nAlignV.mm_vUp
                            Case 1
                                tmStyle(PageNum, StyleNum, PageKindNum).tmHeaderLogoinfo.AlignV = nAlignV.mm_vDown
                            Case 2
                                tmStyle(PageNum, StyleNum, PageKindNum).tmHeaderLogoinfo.AlignV = nAlignV.mm_vCenter
                        End Select
                        Call cAlbum1.HeaderFooterRefresh()
                    Else
                        ' Without the apply flag, tmStyle is not touched. The registered file is
                        ' copied and previewed only when no header logo file name is recorded yet;
                        ' an existing one is left as it is.
                        If m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName = String.Empty Then
                            Call cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextHeader)
                            Call cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, EnumPHFTC.mm_TextHeader, True)
                        End If
                    End If

                End If
                ' The repaint runs on every path that reaches it, including a failed registration,
                ' so the preview matches the label and show option.
                Call PicHeaderLogo.Refresh()
            ' The footer branch repeats the header branch step for step with the footer controls,
            ' FooterLogohBitmap and tmFooterLogoinfo. A change to one branch needs the same change
            ' in the other.
            Case 4
                Call frmLogoVerify.ShowDialog(Me)
                Call System.Windows.Forms.Application.DoEvents()
                If m_ReturnDialog = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                If cAlbum1.RegHeaderFooterLogoFile(strFilePath, EnumPHFTC.mm_TextFooter) = False Then
                    lblFooterLogoRegged.Text = "登録状況： 未登録"
                    OptFooterLogoShow.Checked = False
                    Call MessageBox.Show("ロゴマークの登録に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    lblFooterLogoRegged.Text = "登録状況： 登録済"

                    If m_FlagLogoApply Then
                        Call cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextFooter)
                        OptFooterLogoShow.Checked = True
                        Call cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, EnumPHFTC.mm_TextFooter, True)
                        Dim PageNum, StyleNum, PageKindNum As Integer
                        PageNum = tmPageInfo(emPageNum).tmLayoutStyle
                        StyleNum = tmPageInfo(emPageNum).tmSelectedPicSheetNum
                        PageKindNum = tmPageInfo(emPageNum).tmFlagSelectedPaper
                        tmStyle(PageNum, StyleNum, PageKindNum).tmFooterLogoinfo.LogoHeight = Val(ComboFooterLogoHeight.Text)
                        tmStyle(PageNum, StyleNum, PageKindNum).tmFooterLogoinfo.FlagShow = OptFooterLogoShow.Checked
                        Select Case ComboFooterLogoAlignH.SelectedIndex
                            Case 0
                                tmStyle(PageNum, StyleNum, PageKindNum).tmFooterLogoinfo.AlignH = nAlignH.mm_hLeft
                            Case 1
                                tmStyle(PageNum, StyleNum, PageKindNum).tmFooterLogoinfo.AlignH = nAlignH.mm_hRight
                            Case 2
                                tmStyle(PageNum, StyleNum, PageKindNum).tmFooterLogoinfo.AlignH = nAlignH.mm_Center
                        End Select
                        Select Case ComboFooterLogoAlignV.SelectedIndex
                            Case 0
                                tmStyle(PageNum, StyleNum, PageKindNum).tmFooterLogoinfo.AlignV = nAlignV.mm_vUp
                            Case 1
                                tmStyle(PageNum, StyleNum, PageKindNum).tmFooterLogoinfo.AlignV = nAlignV.mm_vDown
                            Case 2
                                tmStyle(PageNum, StyleNum, PageKindNum).tmFooterLogoinfo.AlignV = nAlignV.mm_vCenter
                        End Select
                        Call cAlbum1.HeaderFooterRefresh()
                    Else
                        If m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName = String.Empty Then
                            Call cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextFooter)
                            Call cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, EnumPHFTC.mm_TextFooter, True)
                        End If
                    End If

                End If
                Call PicFooterLogo.Refresh()
        End Select

    End Sub

    ''' <summary>
    ''' Deletes the registered logo of the page on the selected tab, then rebuilds the preview
    ''' bitmap from the new state before repainting. An exception from any step lands in the Catch,
    ''' and steps already finished are not undone. The label and success message appear only when
    ''' every earlier step completes.
    ''' </summary>
    Private Sub btnHeaderLogoDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case GetArcQIndex(SSTab3.SelectedIndex)
            Case 3
                Try
                    Call cAlbum1.DeleteRegHeaderFooterLogoFile(EnumPHFTC.mm_TextHeader)
                    Call cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, EnumPHFTC.mm_TextHeader, True)
                    Call PicHeaderLogo.Refresh()
                    lblHeaderLogoRegged.Text = "登録状況： 未登録"
                    Call MessageBox.Show("登録ロゴマークを削除しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch
                    Call MessageBox.Show("登録ロゴマークの削除に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            Case 4
                Try
                    Call cAlbum1.DeleteRegHeaderFooterLogoFile(EnumPHFTC.mm_TextFooter)
                    Call cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, EnumPHFTC.mm_TextFooter, True)
                    Call PicFooterLogo.Refresh()
                    lblFooterLogoRegged.Text = "登録状況： 未登録"
                    Call MessageBox.Show("登録ロゴマークを削除しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch
                    Call MessageBox.Show("登録ロゴマークの削除に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Re-shows the verify dialog. Only an OK answer copies the registered file back and rebuilds
    ''' the preview, which is a stricter test than the register handler's check for No. tmStyle is
    ''' not changed here.
    ''' </summary>
    Private Sub btnHeaderVerify_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call frmLogoVerify.ShowDialog(Me)
        Call System.Windows.Forms.Application.DoEvents()
        If m_ReturnDialog = Windows.Forms.DialogResult.OK Then
            Select Case GetArcQIndex(SSTab3.SelectedIndex)
                Case 3
                    Call cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextHeader)
                    Call cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, EnumPHFTC.mm_TextHeader, True)
                    Call PicHeaderLogo.Refresh()
                Case 4
                    Call cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextFooter)
                    Call cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, EnumPHFTC.mm_TextFooter, True)
                    Call PicFooterLogo.Refresh()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Draws whatever HeaderLogohBitmap currently holds. The show option is passed through, so
    ''' toggling it only needs a Refresh, not a new bitmap.
    ''' </summary>
    Private Sub PicHeaderLogo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicHeaderLogo.Paint

        Call cAlbum1.DrawHeaderFooterLogoPreview(CType(sender, PictureBox), HeaderLogohBitmap, e.Graphics, OptHeaderLogoShow.Checked)

    End Sub

    Private Sub PicFooterLogo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicFooterLogo.Paint

        Call cAlbum1.DrawHeaderFooterLogoPreview(CType(sender, PictureBox), FooterLogohBitmap, e.Graphics, OptFooterLogoShow.Checked)

    End Sub

    ''' <summary>
    ''' These nine DrawItem handlers all pass their sender to ComboDrawItemCenter, so the item
    ''' drawing of every font-size and height combo lives in that one routine.
    ''' </summary>
    Private Sub PFontSize_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles PFontSize.DrawItem
        Call cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub
    Private Sub CFontSize_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles CFontSize.DrawItem
        Call cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub
    Private Sub TFontSize_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TFontSize.DrawItem
        Call cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub
    Private Sub HFontSize_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HFontSize.DrawItem
        Call cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub
    Private Sub FFontSize_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles FFontSize.DrawItem
        Call cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub
    Private Sub ComboHeaderLogoHeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboHeaderLogoHeight.DrawItem
        Call cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub
    Private Sub ComboFooterLogoHeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboFooterLogoHeight.DrawItem
        Call cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub
    Private Sub ComboHHeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboHHeight.DrawItem
        Call cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub
    Private Sub ComboFHeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboFHeight.DrawItem
        Call cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub

    ''' <summary>
    ''' Each text change, whether typed, selected or assigned, is passed to CenterComboText for the
    ''' four height combos.
    ''' </summary>
    Private Sub ComboHeaderLogoHeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoHeight.TextChanged

        Call cAlbum1.CenterComboText(sender)

    End Sub
    Private Sub ComboFooterLogoHeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFooterLogoHeight.TextChanged

        Call cAlbum1.CenterComboText(sender)

    End Sub
    Private Sub ComboHHeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHHeight.TextChanged

        Call cAlbum1.CenterComboText(sender)

    End Sub
    Private Sub ComboFHeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFHeight.TextChanged

        Call cAlbum1.CenterComboText(sender)

    End Sub

    ''' <summary>
    ''' Filters characters only. The numeric range is enforced when focus leaves the combo, in
    ''' ComboHeaderLogoHeight_Leave.
    ''' </summary>
    Private Sub ComboHeaderLogoHeight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHeaderLogoHeight.KeyPress
        Select Case e.KeyChar
            Case vbCr
                e.Handled = True
            ' Backspace and digits reach the combo. Enter and every other key are swallowed.
            Case vbBack, "0"c To "9"c
            Case Else
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' The color panel is closed before the FlagCombo test, so it closes even during a guarded
    ''' change. Focus moves to btnOK only when FlagCombo is clear.
    ''' </summary>
    Private Sub ComboHeaderLogoHeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoHeight.SelectedIndexChanged
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()

    End Sub
    ''' <summary>
    ''' Same filtering as the header logo height combo: digits and backspace pass, and everything
    ''' else, including Enter, is swallowed.
    ''' </summary>
    Private Sub ComboFooterLogoHeight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboFooterLogoHeight.KeyPress

        Select Case e.KeyChar
            Case vbCr
                e.Handled = True
            Case vbBack, "0"c To "9"c
            Case Else
                e.Handled = True
        End Select

    End Sub
    Private Sub ComboFooterLogoHeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFooterLogoHeight.SelectedIndexChanged

        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()

    End Sub

    ''' <summary>
    ''' The four logo alignment combos share one pattern: close the color panel, then move focus to
    ''' btnOK unless FlagCombo is set. The new index is read later, when a logo is applied.
    ''' </summary>
    Private Sub ComboHeaderLogoAlignH_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoAlignH.SelectedIndexChanged
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub ComboHeaderLogoAlignV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoAlignV.SelectedIndexChanged
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()

    End Sub
    Private Sub ComboFooterLogoAlignH_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFooterLogoAlignH.SelectedIndexChanged
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub ComboFooterLogoAlignV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFooterLogoAlignV.SelectedIndexChanged
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' Clamps the height text to the range 2 to 30 when focus leaves. For example, "1" or empty
    ''' text (Val gives 0) becomes "2", and "45" becomes "30". Only the text is corrected; tmStyle
    ''' is updated elsewhere.
    ''' </summary>
    Private Sub ComboHeaderLogoHeight_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoHeight.Leave

        If Val(CType(sender, System.Windows.Forms.ComboBox).Text) < 2 Then
            CType(sender, System.Windows.Forms.ComboBox).Text = (2).ToString
        End If
        If Val(CType(sender, System.Windows.Forms.ComboBox).Text) > 30 Then
            CType(sender, System.Windows.Forms.ComboBox).Text = (30).ToString
        End If

    End Sub
    ''' <summary>
    ''' Footer counterpart with the same limits of 2 and 30.
    ''' </summary>
    Private Sub ComboFooterLogoHeight_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFooterLogoHeight.Leave

        If Val(CType(sender, System.Windows.Forms.ComboBox).Text) < 2 Then
            CType(sender, System.Windows.Forms.ComboBox).Text = (2).ToString
        End If
        If Val(CType(sender, System.Windows.Forms.ComboBox).Text) > 30 Then
            CType(sender, System.Windows.Forms.ComboBox).Text = (30).ToString
        End If

    End Sub


    ''' <summary>
    ''' Both dialog buttons hand their drawing to cAlbum1, which paints the icon onto the button
    ''' surface.
    ''' </summary>
    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint

        Call cAlbum1.btnCancelDrawIcon(CType(sender, Button), e.Graphics)

    End Sub
    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint

        Call cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)

    End Sub

    ''' <summary>
    ''' Opening the list counts as using another control, so the color panel is hidden.
    ''' </summary>
    Private Sub ComboHHeight_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHHeight.DropDown
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' FlagCombo is raised around TextHeightCheck so that any SelectedIndexChanged raised while the
    ''' check adjusts the combo returns early instead of running the check again. The flag is
    ''' cleared before focus moves to btnOK.
    ''' </summary>
    Private Sub ComboHHeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHHeight.SelectedIndexChanged

        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If FlagCombo = True Then
            Exit Sub
        End If
        FlagCombo = True
        Call TextHeightCheck(Val(CType(sender, ComboBox).Text), TextBoxType.HeaderType)
        FlagCombo = False
        btnOK.Select()
    End Sub

    Private Sub ComboFHeight_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFHeight.DropDown
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    ''' <summary>
    ''' Footer counterpart: the same guard around TextHeightCheck, with FooterType.
    ''' </summary>
    Private Sub ComboFHeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFHeight.SelectedIndexChanged
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If FlagCombo = True Then
            Exit Sub
        End If
        FlagCombo = True
        Call TextHeightCheck(Val(CType(sender, ComboBox).Text), TextBoxType.FooterType)
        FlagCombo = False
        btnOK.Select()
    End Sub

    ''' <summary>
    ''' Both radio buttons of each pair trigger a repaint, because the Paint handler reads
    ''' OptHeaderLogoShow.Checked or OptFooterLogoShow.Checked to decide whether the logo appears.
    ''' </summary>
    Private Sub OptHeaderLogoShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptHeaderLogoShow.CheckedChanged
        Call PicHeaderLogo.Refresh()
    End Sub
    Private Sub OptHeaderLogoNotShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptHeaderLogoNotShow.CheckedChanged
        Call PicHeaderLogo.Refresh()
    End Sub
    Private Sub OptFooterLogoShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptFooterLogoShow.CheckedChanged
        Call PicFooterLogo.Refresh()
    End Sub
    Private Sub OptFooterLogoNotShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptFooterLogoNotShow.CheckedChanged
        Call PicFooterLogo.Refresh()
    End Sub

    ''' <summary>
    ''' Both group boxes take their border drawing from GroupBoxDraw3DStyle in cAlbum1.
    ''' </summary>
    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
    Private Sub GroupBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub

    ''' <summary>
    ''' Puts the height computed for the current page straight into the combo text. No 2 to 30 style
    ''' clamping is applied on this path.
    ''' </summary>
    Private Sub btnOptimizeF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptimizeF.Click
        ComboFHeight.Text = cAlbumSizeChange.CalcOptimizedFooterHeight(emPageNum)
    End Sub
    Private Sub btnOptimizeH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptimizeH.Click
        ComboHHeight.Text = cAlbumSizeChange.CalcOptimizedHeaderHeight(emPageNum)
    End Sub
End Class
End Namespace
