' Runs the header and footer logo controls of the layout editing form, along with paint and key
' handlers for its other group boxes, font-size combos and numeric fields. SSTab3.SelectedIndex
' picks the target: 3 means header, 4 means footer, and any other tab makes the logo buttons do
' nothing after the file dialog. Registering a logo goes through the open-file dialog, an
' extension check, the frmLogoVerify dialog (whose answer is read from
' cDrawPicture.m_ReturnDialog), cAlbum1 registration, and then, when cPublicVar.m_FlagLogoApply is
' set, the tmStyle entry picked by TabNum, SheetNum and emFlagSelectedPaper. HeaderLogohBitmap and
' FooterLogohBitmap are rebuilt by cAlbum1 and drawn by the PictureBox Paint handlers, so each
' change ends with a Refresh. FlagCombo and FlagfrmShown, set elsewhere, make the combo and
' check-box handlers return early.
Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ten color targets: style colors for P, T, C, H, F and M, and font colors for T, C, H and F.
    ''' No values are assigned, so members are numbered 0 to 9 in declaration order, and inserting
    ''' one shifts every later value.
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
    ''' Each group box paint handler draws the box's frame through cAlbum1.GroupBoxDraw3DStyle on
    ''' every repaint, using the Graphics the paint event supplies.
    ''' </summary>
    Private Sub Frame6_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame6.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame6, e.Graphics)
    End Sub

    Private Sub Frame7_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame7.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame7, e.Graphics)
    End Sub

    Private Sub Frame8_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame8.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame8, e.Graphics)
    End Sub

    Private Sub Frame9_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame9.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame9, e.Graphics)
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox2, e.Graphics)
    End Sub

    Private Sub GroupBox3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox3.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox3, e.Graphics)
    End Sub

    Private Sub GroupBox4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox4.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox4, e.Graphics)
    End Sub

    Private Sub GroupBox5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox5.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox5, e.Graphics)
    End Sub

    Private Sub GroupBox6_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox6.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox6, e.Graphics)
    End Sub

    Private Sub GroupBox7_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox7.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox7, e.Graphics)
    End Sub

    Private Sub GroupBox8_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox8.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox8, e.Graphics)
    End Sub

    ''' <summary>
    ''' Label14 and KStyle2 follow the check box's Checked state together. Until FlagfrmShown is
    ''' True the change is ignored, so the two controls keep their current Enabled state.
    ''' </summary>
    Private Sub chkKeisen_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkKeisen.CheckStateChanged
        If FlagfrmShown = False Then
            Exit Sub
        End If

        Label14.Enabled = DirectCast(sender, CheckBox).Checked
        KStyle2.Enabled = DirectCast(sender, CheckBox).Checked
    End Sub

    Private Sub GroupBox10_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox10.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox10, e.Graphics)
    End Sub

    ''' <summary>
    ''' These handlers cast sender instead of naming the field, so the same body works for whichever
    ''' GroupBox raised Paint. Wiring one to a control that is not a GroupBox would make DirectCast
    ''' throw.
    ''' </summary>
    Private Sub GroupBox9_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox9.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox11_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox11.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox12_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox12.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox13_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox13.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox14_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox14.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox15_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox15.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    ''' <summary>
    ''' One handler serves both the header and footer register buttons. The target comes from the
    ''' selected tab, not from sender. On a tab other than 3 or 4, the chosen file still updates the
    ''' remembered folder and emLogoFilePath, but nothing is registered.
    ''' </summary>
    Private Sub btnHeaderLogoReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHeaderLogoReg.Click, btnFooterLogoReg.Click
        Dim strKakutyousi As String
        Dim LogoFilePath As String
        Dim openFiledlg As New OpenFileDialog

        With openFiledlg
            ' The dialog opens in the folder of the logo already registered for this tab, or
            ' otherwise in the last folder a logo was opened from, kept in
            ' mFileSave.m_LogoOpenFolderPath.
            If cAlbum1.IsHeaderFooterLogoRegged(SSTab3.SelectedIndex) = True Then
                .InitialDirectory = cAlbum1.GetRegHeaderFooterLogoFolderPath(SSTab3.SelectedIndex)
            Else
                .InitialDirectory = mFileSave.m_LogoOpenFolderPath
            End If
            .FileName = String.Empty

            ' Filter entries are separated by pipes in description and pattern pairs. FilterIndex
            ' 1 below selects the first pair, which accepts all seven extensions at once.
            .Filter = "すべての読み込み可能なファイル(*.bmp,*.jpg,*.jpeg,*.tiff,*.tif,*.png,*.gif)|*.bmp;*.jpg;*.jpeg;*.tiff;*.tif;*.png;*.gif|" & _
                      "bmpファイル(*.bmp)|*.bmp|" & _
                      "jpgファイル(*.jpg,*jpeg)|*.jpg;*.jpeg|" & _
                      "tiffファイル(*.tiff,*.tif)|*.tiff;*tif|" & _
                      "pngファイル(*.png)|*.png|" & _
                      "gifファイル(*.gif)|*.gif"

            .Title = "ロゴマーク画像の読み込み(登録/変更)"
            .FilterIndex = 1
            ' The dialog itself refuses names of missing files or folders. RestoreDirectory puts
            ' the process current directory back after it closes.
            .CheckFileExists = True
            .CheckPathExists = True
            .RestoreDirectory = True
        End With
        ' The dialog is disposed on both paths. Cancel returns before any field, folder or label
        ' changes.
        If openFiledlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            LogoFilePath = openFiledlg.FileName
            openFiledlg.Dispose()
        Else
            openFiledlg.Dispose()
            Exit Sub
        End If

        ' Lets pending paint messages run so the area the dialog covered redraws before the file
        ' work starts.
        Application.DoEvents()

        ' The comparison below only matches when GetKAKUTYOSI returns an uppercase extension with
        ' its dot. For example, logo.jpg must yield .JPG to pass.
        strKakutyousi = cAlbum1.GetKAKUTYOSI(LogoFilePath)

        ' Only these seven extensions continue. Anything else shows a warning and returns, leaving
        ' the remembered folder and emLogoFilePath unchanged.
        If strKakutyousi = ".BMP" Or _
           strKakutyousi = ".JPG" Or _
           strKakutyousi = ".JPEG" Or _
           strKakutyousi = ".TIF" Or _
           strKakutyousi = ".TIFF" Or _
           strKakutyousi = ".PNG" Or _
           strKakutyousi = ".GIF" Then

            mFileSave.m_LogoOpenFolderPath = cDrawPicture.GetParentFolderPath(LogoFilePath)
            ' Ensures the remembered folder ends with cPublicVar.m_strPathSeparatorChar. With a
            ' backslash separator, C:\Logos becomes C:\Logos\, while C:\Logos\ is kept as is.
            If mFileSave.m_LogoOpenFolderPath.Substring(mFileSave.m_LogoOpenFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                mFileSave.m_LogoOpenFolderPath = mFileSave.m_LogoOpenFolderPath & cPublicVar.m_strPathSeparatorChar
            End If
        Else
            MessageBox.Show("読み込めないファイルタイプです。" & vbCrLf & "正しいファイル名を指定して下さい。", "ロゴマーク画像の読み込み", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The chosen path is stored in this form-level field before frmLogoVerify is shown.
        emLogoFilePath = LogoFilePath

        Select Case SSTab3.SelectedIndex
            Case 3
                ' Shown modally with this form as owner. The outcome is read from
                ' cDrawPicture.m_ReturnDialog, not from the ShowDialog return value. No abandons
                ' registration, although the folder and path above were already updated.
                frmLogoVerify.ShowDialog(Me)
                Application.DoEvents()
                If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                ' If registration fails, the label reads unregistered and the show option is
                ' cleared, so the preview paints as hidden.
                If cAlbum1.RegHeaderFooterLogoFile(LogoFilePath, cPublicVar.EnumPHFTC.mm_TextHeader) = False Then
                    'エラーメッセージ
                    lblHeaderLogoRegged.Text = "登録状況： 未登録"
                    OptHeaderLogoShow.Checked = False
                    MessageBox.Show("ロゴマークの登録に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    lblHeaderLogoRegged.Text = "登録状況： 登録済"
                    ' The flag decides whether a newly registered logo also becomes the current
                    ' style's logo setting or only feeds the preview.
                    If cPublicVar.m_FlagLogoApply = True Then '"登録ロゴをロゴ設定に適用する"
                        '選択中のレイアウトのFH共通設定と同じ共通設定を同時に適用するので、選択中のレイアウトのFH設定に該当メニューのFH設定がマッチすればよい
                        'レイアウト選択保留時は抽出オブジェクトのFH共通設定に該当メニューのFH設定が反映済みなので、すべてのレイアウトのFH共通設定とは異なる共通設定に更新される
                        cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextHeader)
                        ' Order matters here. The file is copied from the registration folder
                        ' first, the show option is checked, and only then is the preview bitmap
                        ' built from it.
                        OptHeaderLogoShow.Checked = True
                        cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, cPublicVar.EnumPHFTC.mm_TextHeader, True)
                        ' Writes the combo choices into the style entry for the current tab, sheet
                        ' and paper. Val reads leading digits, so "12" gives 12 and empty text
                        ' gives 0.
                        With cPublicVar.tmStyle(TabNum, SheetNum, emFlagSelectedPaper).tmHeaderLogoinfo
                            .LogoHeight = Val(ComboHeaderLogoHeight.Text)
                            .FlagShow = OptHeaderLogoShow.Checked
                            ' Index 0 maps to left, 1 to right and 2 to center, so the list order
                            ' must match this mapping. With no selection (index -1), AlignH keeps
                            ' its old value. The vertical mapping below works the same way: 0 up,
                            ' 1 down, 2 center.
                            Select Case ComboHeaderLogoAlignH.SelectedIndex
                                Case 0
                                    .AlignH = mObjectCommon.nAlignH.mm_hLeft
                                Case 1
                                    .AlignH = mObjectCommon.nAlignH.mm_hRight
                                Case 2
                                    .AlignH = mObjectCommon.nAlignH.mm_Center
                            End Select
                            Select Case ComboHeaderLogoAlignV.SelectedIndex
                                Case 0
                                    .AlignV = mObjectCommon.nAlignV.mm_vUp
                                Case 1
                                    .AlignV = mObjectCommon.nAlignV.mm_vDown
                                Case 2
                                    .AlignV = mObjectCommon.nAlignV.mm_vCenter
                            End Select
                        End With

                        ' Runs after tmStyle has been updated, so the refresh sees the new logo
                        ' height, visibility and alignment.
                        cAlbum1.HeaderFooterRefresh()
                    Else
                        '抽出オブジェクトFH共通設定のファイル名が未設定時は、プレビューのために登録ロゴをFH_tempへコピーする
                        If cPublicVar.m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName = String.Empty Then
                            '登録ロゴをFH_tempへコピー
                            cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextHeader)
                            ' The preview is rebuilt only when no logo file name is set in
                            ' cPublicVar.m_HeaderFooterLogoInfo. Otherwise the existing bitmap
                            ' stays, and only the repaint below happens.
                            cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, cPublicVar.EnumPHFTC.mm_TextHeader, True)
                        End If
                    End If
                End If
                ' Repaints the preview on every path that reaches here, including a failed
                ' registration.
                PicHeaderLogo.Refresh()

            ' Mirrors the header case using the footer controls, FooterLogohBitmap and
            ' tmFooterLogoinfo. A change to one branch needs the same change in the other.
            Case 4
                frmLogoVerify.ShowDialog(Me)
                Application.DoEvents()
                If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                If cAlbum1.RegHeaderFooterLogoFile(LogoFilePath, cPublicVar.EnumPHFTC.mm_TextFooter) = False Then
                    'エラーメッセージ
                    lblFooterLogoRegged.Text = "登録状況： 未登録"
                    OptFooterLogoShow.Checked = False
                    MessageBox.Show("ロゴマークの登録に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    lblFooterLogoRegged.Text = "登録状況： 登録済"
                    If cPublicVar.m_FlagLogoApply = True Then '"登録ロゴをロゴ設定に適用する"
                        '選択中のレイアウトのFH共通設定と同じ共通設定を同時に適用するので、選択中のレイアウトのFH設定に該当メニューのFH設定がマッチすればよい
                        'レイアウト選択保留時は抽出オブジェクトのFH共通設定に該当メニューのFH設定が反映済みなので、すべてのレイアウトのFH共通設定とは異なる共通設定に更新される
                        cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextFooter)
                        OptFooterLogoShow.Checked = True
                        cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, cPublicVar.EnumPHFTC.mm_TextFooter, True)
                        With cPublicVar.tmStyle(TabNum, SheetNum, emFlagSelectedPaper).tmFooterLogoinfo
                            .LogoHeight = Val(ComboFooterLogoHeight.Text)
                            .FlagShow = OptFooterLogoShow.Checked
                            Select Case ComboFooterLogoAlignH.SelectedIndex
                                Case 0
                                    .AlignH = mObjectCommon.nAlignH.mm_hLeft
                                Case 1
                                    .AlignH = mObjectCommon.nAlignH.mm_hRight
                                Case 2
                                    .AlignH = mObjectCommon.nAlignH.mm_Center
                            End Select
                            Select Case ComboFooterLogoAlignV.SelectedIndex
                                Case 0
                                    .AlignV = mObjectCommon.nAlignV.mm_vUp
                                Case 1
                                    .AlignV = mObjectCommon.nAlignV.mm_vDown
                                Case 2
                                    .AlignV = mObjectCommon.nAlignV.mm_vCenter
                            End Select
                        End With

                        cAlbum1.HeaderFooterRefresh()
                    Else
                        '抽出オブジェクトFH共通設定のファイル名が未設定時は、プレビューのために登録ロゴをFH_tempへコピーする
                        If cPublicVar.m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName = String.Empty Then
                            '登録ロゴをFH_tempへコピー
                            cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextFooter)
                            cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, cPublicVar.EnumPHFTC.mm_TextFooter, True)
                        End If
                    End If
                End If
                PicFooterLogo.Refresh()
            ' Other tabs fall through with no registration.
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Deletes the registered logo for the selected tab, rebuilds the preview and marks the label
    ''' unregistered. Any exception inside the Try, whether from deletion, bitmap building or
    ''' repaint, shows the failure message, and steps after the throwing call are skipped.
    ''' </summary>
    Private Sub btnHeaderLogoDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case SSTab3.SelectedIndex
            Case 3
                Try
                    cAlbum1.DeleteRegHeaderFooterLogoFile(cPublicVar.EnumPHFTC.mm_TextHeader)
                    ' The bitmap is rebuilt after deletion, so the preview reflects the state
                    ' without a registered file.
                    cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, cPublicVar.EnumPHFTC.mm_TextHeader, True)
                    PicHeaderLogo.Refresh()
                    lblHeaderLogoRegged.Text = "登録状況： 未登録"
                    MessageBox.Show("登録ロゴマークを削除しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch
                    MessageBox.Show("登録ロゴマークの削除に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

            Case 4
                Try
                    cAlbum1.DeleteRegHeaderFooterLogoFile(cPublicVar.EnumPHFTC.mm_TextFooter)
                    cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, cPublicVar.EnumPHFTC.mm_TextFooter, True)
                    PicFooterLogo.Refresh()
                    lblFooterLogoRegged.Text = "登録状況： 未登録"
                    MessageBox.Show("登録ロゴマークを削除しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch
                    MessageBox.Show("登録ロゴマークの削除に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

            ' On tabs other than 3 and 4 nothing is deleted and no message is shown.
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Shows frmLogoVerify again. Only a result of OK copies the registered logo and rebuilds the
    ''' preview. The register handler, by contrast, continues on anything but No.
    ''' </summary>
    Private Sub btnHeaderVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmLogoVerify.ShowDialog(Me)
        Application.DoEvents()
        If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
            Select Case SSTab3.SelectedIndex
                Case 3
                    cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextHeader)
                    cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, cPublicVar.EnumPHFTC.mm_TextHeader, True)
                    PicHeaderLogo.Refresh()

                Case 4
                    cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextFooter)
                    cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, cPublicVar.EnumPHFTC.mm_TextFooter, True)
                    PicFooterLogo.Refresh()

                Case Else
            End Select
        End If

    End Sub

    ''' <summary>
    ''' The preview is drawn from the bitmap and the show option's current Checked value. This is
    ''' why the option handlers further down only need to call Refresh.
    ''' </summary>
    Private Sub PicHeaderLogo_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicHeaderLogo.Paint
        cAlbum1.DrawHeaderFooterLogoPreview(DirectCast(sender, PictureBox), HeaderLogohBitmap, e.Graphics, OptHeaderLogoShow.Checked)
    End Sub

    Private Sub PicFooterLogo_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicFooterLogo.Paint
        cAlbum1.DrawHeaderFooterLogoPreview(DirectCast(sender, PictureBox), FooterLogohBitmap, e.Graphics, OptFooterLogoShow.Checked)
    End Sub

    ''' <summary>
    ''' Enter is swallowed, Backspace and the digits 0 to 9 pass, and every other typed character is
    ''' blocked. The user cannot type a minus sign or decimal point.
    ''' </summary>
    Private Sub ComboHeaderLogoHeight_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHeaderLogoHeight.KeyPress

        Select Case e.KeyChar
            Case ChrW(13)
                e.Handled = True
            Case ChrW(8) '"Back Space Key"
            Case ChrW(48) To ChrW(57) '0 to 9
            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Picking an item moves focus to btnOK. That makes the height combo lose focus, which runs its
    ''' Leave clamp. While FlagCombo is True, focus stays where it is.
    ''' </summary>
    Private Sub ComboHeaderLogoHeight_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoHeight.SelectedIndexChanged
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub

    ''' <summary>
    ''' Same focus move for the alignment combos. The value itself is read later from SelectedIndex.
    ''' </summary>
    Private Sub ComboHeaderLogoAlignH_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoAlignH.SelectedIndexChanged
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub

    Private Sub ComboHeaderLogoAlignV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoAlignV.SelectedIndexChanged
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()

    End Sub

    ''' <summary>
    ''' Footer height uses the same key filter as the header height.
    ''' </summary>
    Private Sub ComboFooterLogoHeight_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboFooterLogoHeight.KeyPress

        Select Case e.KeyChar
            Case ChrW(13)
                e.Handled = True
            Case ChrW(8) '"Back Space Key"
            Case ChrW(48) To ChrW(57) '0 to 9
            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Footer combos move focus to btnOK in the same way, and also stop early while FlagCombo is
    ''' True.
    ''' </summary>
    Private Sub ComboFooterLogoHeight_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFooterLogoHeight.SelectedIndexChanged
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub

    Private Sub ComboFooterLogoAlignH_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFooterLogoAlignH.SelectedIndexChanged
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub

    Private Sub ComboFooterLogoAlignV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFooterLogoAlignV.SelectedIndexChanged
        If FlagCombo = True Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub

    ''' <summary>
    ''' Clamps the height to 2 through 30 when focus leaves. For example, "1" becomes "2", "45"
    ''' becomes "30", and empty text (Val 0) becomes "2".
    ''' </summary>
    Private Sub ComboHeaderLogoHeight_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoHeight.Leave
        If Val(DirectCast(sender, ComboBox).Text) < 2 Then
            DirectCast(sender, ComboBox).Text = 2.ToString
        End If
        If Val(DirectCast(sender, ComboBox).Text) > 30 Then
            DirectCast(sender, ComboBox).Text = 30.ToString
        End If
    End Sub

    ''' <summary>
    ''' Same 2 to 30 clamp for the footer height.
    ''' </summary>
    Private Sub ComboFooterLogoHeight_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFooterLogoHeight.Leave
        If Val(DirectCast(sender, ComboBox).Text) < 2 Then
            DirectCast(sender, ComboBox).Text = 2.ToString
        End If
        If Val(DirectCast(sender, ComboBox).Text) > 30 Then
            DirectCast(sender, ComboBox).Text = 30.ToString
        End If
    End Sub

    ''' <summary>
    ''' These DrawItem handlers center each list item through cAlbum1.ComboDrawItemCenter. DrawItem
    ''' is only raised for combos whose DrawMode is owner-drawn.
    ''' </summary>
    Private Sub PFontSize_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles PFontSize.DrawItem
        cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub

    Private Sub CFontSize_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles CFontSize.DrawItem
        cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub

    Private Sub TFontSize_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TFontSize.DrawItem
        cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub

    Private Sub HFontSize_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HFontSize.DrawItem
        cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub

    Private Sub FFontSize_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles FFontSize.DrawItem
        cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub

    Private Sub ComboHeaderLogoHeight_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboHeaderLogoHeight.DrawItem
        cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub

    Private Sub ComboFooterLogoHeight_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboFooterLogoHeight.DrawItem
        cAlbum1.ComboDrawItemCenter(sender, e)
    End Sub

    ''' <summary>
    ''' Recenters the text on every change, including changes made by the Leave clamp, since
    ''' assigning Text raises TextChanged.
    ''' </summary>
    Private Sub ComboHeaderLogoHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboHeaderLogoHeight.TextChanged
        cAlbum1.CenterComboText(DirectCast(sender, ComboBox))
    End Sub

    Private Sub ComboFooterLogoHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFooterLogoHeight.TextChanged
        cAlbum1.CenterComboText(DirectCast(sender, ComboBox))
    End Sub

    ''' <summary>
    ''' Both the show and hide options only repaint. The paint handler reads
    ''' OptHeaderLogoShow.Checked itself.
    ''' </summary>
    Private Sub OptHeaderLogoShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptHeaderLogoShow.CheckedChanged
        PicHeaderLogo.Refresh()
    End Sub

    Private Sub OptHeaderLogoNotShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptHeaderLogoNotShow.CheckedChanged
        PicHeaderLogo.Refresh()
    End Sub

    ''' <summary>
    ''' Same repaint for the footer preview.
    ''' </summary>
    Private Sub OptFooterLogoShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptFooterLogoShow.CheckedChanged
        PicFooterLogo.Refresh()
    End Sub

    Private Sub OptFooterLogoNotShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptFooterLogoNotShow.CheckedChanged
        PicFooterLogo.Refresh()
    End Sub

    ''' <summary>
    ''' These two group boxes use the same frame drawing as the others.
    ''' </summary>
    Private Sub GroupBoxPTV_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBoxPTV.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupTCV_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupTCV.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    ''' <summary>
    ''' Same digit-only filter for TextTCV and TextPTV. No range clamp is applied to these fields in
    ''' this handler.
    ''' </summary>
    Private Sub TextTCV_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextTCV.KeyPress
        Select Case e.KeyChar
            Case ChrW(13)
                e.Handled = True
            Case ChrW(8) '"Back Space Key"
            Case ChrW(48) To ChrW(57) '0 to 9
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub TextPTV_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextPTV.KeyPress
        Select Case e.KeyChar
            Case ChrW(13)
                e.Handled = True
            Case ChrW(8) '"Back Space Key"
            Case ChrW(48) To ChrW(57) '0 to 9
            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' The last two group boxes share the sender-cast frame drawing.
    ''' </summary>
    Private Sub GroupBox16_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox16.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox17_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox17.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub
End Class
End Namespace
