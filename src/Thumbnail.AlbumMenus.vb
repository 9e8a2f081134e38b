' Draws the line-style combo boxes and handles the album tab's menu commands on the Thumbnail
' form. Most menu handlers read an Integer from the clicked item's Tag and return early while
' cAlbumLayout.m_FlagDraw or m_FlagPrePrint is set. They then call Application.DoEvents and either
' click an existing button or menu item, or call into cAlbum1. The text handlers follow a shared
' sequence: edit the per-picture title or comment arrays, work out which text boxes are on screen
' from LayoutType and m_PageNumL, and redraw those boxes with VerticalAlignment. They hold
' m_FlagDraw True throughout and record the change through ReserveAlbumReDoUnDo.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "ComboBoxファイル形式 描画"
    ''' <summary>
    ''' Owner-draw handler for ComboOuterLine2. Each row shows an ImageListOuterLine image followed
    ''' by the item text. When enabled, it uses the image at the item's own index and the normal
    ''' fore color. When disabled, it uses the image seven slots further on and gray text, so the
    ''' image list has to hold a second set of images at that offset.
    ''' </summary>
    Private Sub ComboBoxOuterLine2_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        ' Index -1 comes with nothing to paint, and ComboOuterLine2.Items(-1) would throw.
        If e.Index = -1 Then Exit Sub
        Dim imgX As Integer, imgY As Integer
        Dim txtX As Integer, txtY As Integer
        Dim indexImg As Integer
        e.DrawBackground()
        e.DrawFocusRectangle()

        Dim r As Rectangle = e.Bounds

        If ComboOuterLine2.Enabled = True Then
            '- Draw the image.
            imgX = r.Left
            ' Centers a 16-pixel-high image in the row, one pixel higher. For a 20-pixel row,
            ' (20-16)/2-1 = 1, so the image starts at r.Top+1. Under Option Strict Off the
            ' division yields a Double that is rounded into the Integer, so a 17-pixel row gives
            ' -0.5, which rounds to 0.
            imgY = r.Top + (r.Height - 16) / 2 - 1
            indexImg = e.Index

            'イメージを描画
            ImageListOuterLine.Draw(e.Graphics, imgX, imgY, indexImg)
            ' The text starts after the image width, so the label never overlaps the icon whatever
            ' ImageSize is set to.
            txtX = r.Left + ImageListOuterLine.ImageSize.Width
            txtY = r.Top
            ' DrawItem fires for every visible row, so the brush is disposed by Using after each
            ' one.
            Using txtBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(ComboOuterLine2.Items(e.Index), e.Font, txtBrush, txtX, txtY)
            End Using
        Else
            '- Draw the image.
            imgX = r.Left
            imgY = r.Top + (r.Height - 16) / 2 - 1
            ' Disabled state: item index 2 draws image 9 of the list.
            indexImg = e.Index + 7

            'イメージを描画
            ImageListOuterLine.Draw(e.Graphics, imgX, imgY, indexImg)
            txtX = r.Left + ImageListOuterLine.ImageSize.Width
            txtY = r.Top
            ' GrayText replaces e.ForeColor, so the disabled look follows the system color scheme.
            Using txtBrush As New SolidBrush(System.Drawing.SystemColors.GrayText)
                e.Graphics.DrawString(ComboOuterLine2.Items(e.Index), e.Font, txtBrush, txtX, txtY)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Same drawing rules as ComboBoxOuterLine2_DrawItem, applied to ComboOuterLine3. It shares
    ''' ImageListOuterLine, including the offset of 7 for disabled images.
    ''' </summary>
    Private Sub ComboBoxOuterLine3_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        If e.Index = -1 Then Exit Sub
        Dim imgX As Integer, imgY As Integer
        Dim txtX As Integer, txtY As Integer
        Dim indexImg As Integer
        e.DrawBackground()
        e.DrawFocusRectangle()


        Dim r As Rectangle = e.Bounds

        If ComboOuterLine3.Enabled = True Then
            '- Draw the image.
            imgX = r.Left
            ' Same centering arithmetic as for ComboOuterLine2.
            imgY = r.Top + (r.Height - 16) / 2 - 1
            indexImg = e.Index
            'イメージを描画
            ImageListOuterLine.Draw(e.Graphics, imgX, imgY, indexImg)
            txtX = r.Left + ImageListOuterLine.ImageSize.Width
            txtY = r.Top
            Using txtBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(ComboOuterLine3.Items(e.Index), e.Font, txtBrush, txtX, txtY)
            End Using
        Else
            '- Draw the image.
            imgX = r.Left
            imgY = r.Top + (r.Height - 16) / 2 - 1
            ' Disabled rows take the image seven positions after the item index.
            indexImg = e.Index + 7
            'イメージを描画
            ImageListOuterLine.Draw(e.Graphics, imgX, imgY, indexImg)
            txtX = r.Left + ImageListOuterLine.ImageSize.Width
            txtY = r.Top
            Using txtBrush As New SolidBrush(System.Drawing.SystemColors.GrayText)
                e.Graphics.DrawString(ComboOuterLine3.Items(e.Index), e.Font, txtBrush, txtX, txtY)
            End Using
        End If
    End Sub

#End Region

#Region "アルバムタブコントロールメニュー"

    ''' <summary>
    ''' Empty handler; it does nothing when invoked.
    ''' </summary>
    Private Sub ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Routes the album submenu by Tag: 0 to 3 click 写真追加, レイアウト設定, コメント入力 and レイアウト既定登録, so those
    ''' buttons' own Click handlers do the work. Any other tag does nothing.
    ''' </summary>
    Private Sub mnuSubAlbum1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MenuIndex As Integer

        ' Tag is Object and is converted implicitly under Option Strict Off. A Nothing tag becomes
        ' 0, and a non-numeric tag throws.
        MenuIndex = CType(sender, ToolStripMenuItem).Tag

        ' Both flags block commands while the album is being drawn or a print preview is prepared.
        ' Checking them first stops a click that arrives during DoEvents from starting a second
        ' operation.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If Not CType(sender, ToolStripMenuItem).Enabled Then Exit Sub

        ' Lets pending window messages be processed before the command starts.
        Application.DoEvents()

        Select Case MenuIndex
            Case 0
                '「写真追加」選択
                写真追加.PerformClick()
            Case 1
                'レイアウト設定
                レイアウト設定.PerformClick()

            Case 2
                'コメント入力
                コメント入力.PerformClick()
            Case 3
                'レイアウト既定のサイズで登録
                レイアウト既定登録.PerformClick()

        End Select

    End Sub
#End Region

    ''' <summary>
    ''' Page navigation by Tag: 0 calls PageForward, 1 PageBackward, 2 PageFirst, 3 PageLast, and 4
    ''' shows frmPageIndicate modally. The whole menu is gated on mnuPageMoveTitle.Enabled rather
    ''' than on the clicked item.
    ''' </summary>
    Private Sub mnuAlbumPageMove_Click(sender As Object, e As EventArgs)
        Dim MenuIndex As Integer

        MenuIndex = CType(sender, ToolStripMenuItem).Tag

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        If mnuPageMoveTitle.Enabled = False Then Exit Sub

        Application.DoEvents()
        Select Case MenuIndex
            Case 0
                '前のページ
                PageForward()
            Case 1
                '次のページ
                PageBackward()
            Case 2
                '最初のページ
                PageFirst()
            Case 3
                '最後のページ
                PageLast()
            Case 4
                'ページ指定
                frmPageIndicate.ShowDialog()

        End Select


    End Sub

    ''' <summary>
    ''' Page and picture commands by Tag. Tags 0 to 3 delegate to the page buttons, and only tag 0
    ''' also requires a selected picture. Tag 4 and tags above 7 have no case and do nothing.
    ''' </summary>
    Private Sub mnuSubAlbum2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim MenuIndex As Integer

        MenuIndex = CType(sender, ToolStripMenuItem).Tag

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If Not CType(sender, ToolStripMenuItem).Enabled Then Exit Sub


        Application.DoEvents()

        Select Case MenuIndex
            Case 0

                If cPublicVar.m_FlagPicSelected = False Then Exit Sub

                btnTurnPage.PerformClick()
                Exit Sub

            Case 1
                btnPageInsert.PerformClick()
                Exit Sub

            Case 2
                btnPageDelete.PerformClick()
                Exit Sub

            Case 3
                btnPageAdd.PerformClick()
                Exit Sub

            Case 5
                ' Inserting a space needs at least one picture (LastPicNum nonzero) and a selected
                ' picture.
                If cPublicVar.LastPicNum = 0 Then Exit Sub

                If cPublicVar.m_FlagPicSelected = False Then Exit Sub

                Call cAlbum1.PictureInsertSpace()
                Exit Sub
            Case 6
                If cPublicVar.LastPicNum = 0 Then Exit Sub

                ' When GetUbound reports at most 0 for the multi-selection array, the delete acts
                ' on the single selected picture. Otherwise it hands over to mnuMultiPicDelete so
                ' the multi-picture path handles the deletion.
                If GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then
                    If cPublicVar.m_FlagPicSelected = False Then Exit Sub

                    Call cAlbum1.PictureDelete(False, True, True)
                Else
                    mnuMultiPicDelete.PerformClick()
                End If
                Exit Sub

            Case 7
                If cPublicVar.m_FlagPicSelected = False Then Exit Sub

                ' Both shared values are set before frmExifShow opens modally. The path joins the
                ' album temp data folder and the selected picture's PicArray entry with no
                ' separator added here, so the folder path must already end with one.
                cPublicVar.m_Flag_Thumb_Or_Album = PicFromWhere.mm_Album
                'Exifの表示
                cPublicVar.m_ExifFileName = cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)

                frmExifShow.ShowDialog()

                Exit Sub

        End Select


    End Sub

    ''' <summary>
    ''' Rotates or inverts by Tag 0 to 4. With no multi-selection, it calls the matching cAlbum1
    ''' method for the picture box at m_GetFocusPTCIndex. Otherwise it clicks the matching
    ''' mnuMultiPic item, so both menus must keep the same tag order.
    ''' </summary>
    Private Sub mnuPictureViewChange_Click(sender As Object, e As EventArgs)
        Dim MenuIndex As Integer

        MenuIndex = CType(sender, ToolStripMenuItem).Tag

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        ' A selected picture is required even when the multi-selection path will be taken.
        If cPublicVar.m_FlagPicSelected = False Then Exit Sub
        If Not mnuViewChange.Enabled Then Exit Sub

        Application.DoEvents()

        ' Same single-versus-multi test as the delete command in mnuSubAlbum2_Click.
        If GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then

            Select Case MenuIndex
                Case 0
                    Call cAlbum1.PictureL90Rotate(Me, Me.ExPic(cPublicVar.m_GetFocusPTCIndex))
                    Exit Sub
                Case 1
                    Call cAlbum1.PictureR90Rotate(Me, Me.ExPic(cPublicVar.m_GetFocusPTCIndex))
                    Exit Sub
                Case 2
                    Call cAlbum1.Picture180Rotate(Me, Me.ExPic(cPublicVar.m_GetFocusPTCIndex))
                    Exit Sub
                Case 3

                    Call cAlbum1.PictureLRInvert(Me, ExPic(cPublicVar.m_GetFocusPTCIndex))
                    Exit Sub

                Case 4

                    Call cAlbum1.PictureUDInvert(Me, ExPic(cPublicVar.m_GetFocusPTCIndex))
                    Exit Sub

            End Select

        Else

            Select Case MenuIndex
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

#Region "両面・見開きの頁番号表示メニュー"
    ''' <summary>
    ''' The two numbering items act as a radio pair: one is checked and the other unchecked before
    ''' the numbering is recomputed.
    ''' </summary>
    Private Sub mnuIncludePicNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIncludePicNum.Click

        mnuIncludePicNum.Checked = True
        mnuExcludePicNum.Checked = False
        Call IncludePicNum()

    End Sub

    ''' <summary>
    ''' Mirror of mnuIncludePicNum_Click, calling ExcludePicNum.
    ''' </summary>
    Private Sub mnuExcludePicNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExcludePicNum.Click

        mnuIncludePicNum.Checked = False
        mnuExcludePicNum.Checked = True
        Call ExcludePicNum()

    End Sub

#End Region

#Region "写真内容消去"
    ''' <summary>
    ''' After a Yes/No confirmation, clears every title or comment in the current group, chosen by
    ''' m_PHFTCSelect. It then redraws the text boxes now on screen and records an undo entry
    ''' spanning every picture.
    ''' </summary>
    Private Sub mnuAllTextDelete_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuAllTextDelete.Click
        Dim n As Integer, x As Integer
        Dim TitleShowKosu As Integer
        Dim PageStartIndex As Integer, PageEndIndex As Integer
        Dim result As System.Windows.Forms.DialogResult
        Dim ComboNo As Integer

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        If m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
            result = System.Windows.Forms.MessageBox.Show("すべてのタイトル欄の内容を消去します。よろしいですか？" & vbNewLine & "【消去対象・・・現グループ内の全写真】", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
            If result = System.Windows.Forms.DialogResult.No Then Exit Sub
            Application.DoEvents()

            '現在グループ内の写真タイトル、コメントをグローバル変数から消去（元に戻せません）
            For n = 1 To GetUbound(TitleArray, 0)
                ' Index 0 is skipped; entries 1 to the upper bound are cleared. The RTF copies are
                ' cleared as well, so the plain and rich-text forms stay in step.
                TitleArray(n) = String.Empty
            Next
            For n = 1 To GetUbound(RTFTitleArray, 0)
                RTFTitleArray(n) = String.Empty
            Next
        ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then

            result = System.Windows.Forms.MessageBox.Show("すべてのコメント欄の内容を消去します。よろしいですか？" & vbNewLine & "【消去対象・・・現グループ内の全写真】", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
            If result = System.Windows.Forms.DialogResult.No Then Exit Sub
            Application.DoEvents()

            For n = 1 To GetUbound(CommentArray, 0)
                CommentArray(n) = String.Empty
            Next
            For n = 1 To GetUbound(RTFCommentArray, 0)
                RTFCommentArray(n) = String.Empty
            Next
        End If

        ' Computes the number of visible text boxes (TitleShowKosu), the first box index
        ' (PageStartIndex) and the page used to locate the first picture (PageEndIndex).
        ' SinglePage shows only the left page's boxes. Single_DoublePage shows left plus right,
        ' except on the last page, where only the left side counts.
        Dim KosuL As Short, KosuR As Short
        KosuL = GetKosu(m_PageNumL)
        If LayoutType = LayoutPage.SinglePage Then
            TitleShowKosu = KosuL
            PageStartIndex = 0
            PageEndIndex = m_PageNumL
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            KosuR = GetKosu(m_PageNumL + 1)
            If m_PageNumL = m_TotalpageNum Then
                TitleShowKosu = KosuL
            Else
                TitleShowKosu = KosuL + KosuR
            End If
            PageStartIndex = 0
            PageEndIndex = m_PageNumL
        Else
            ' Other layouts: on page 0 only page 1 is shown, and its boxes start after page 0's
            ' KosuL boxes. On the last page only the left side counts. Otherwise both sides are
            ' shown.
            Select Case m_PageNumL
                Case 0
                    KosuR = GetKosu(1)
                    TitleShowKosu = KosuR
                    PageStartIndex = KosuL
                    PageEndIndex = 1
                Case m_TotalpageNum
                    KosuR = 0

                    TitleShowKosu = KosuL
                    PageEndIndex = m_PageNumL
                    PageStartIndex = 0
                Case Else
                    KosuR = GetKosu(m_PageNumL + 1)
                    TitleShowKosu = KosuL + KosuR
                    PageStartIndex = 0
                    PageEndIndex = m_PageNumL

            End Select
        End If

        Dim PicNum As Integer
        ' m_FlagDraw stays True through the redraw, so the guarded handlers ignore clicks until it
        ' is reset at the end.
        cAlbumLayout.m_FlagDraw = True

        ' Picture number of the focused box: GetTotalKosu for the page before PageEndIndex, plus
        ' m_PicAddIndex plus 1, minus PageStartIndex. With a total of 8, m_PicAddIndex 2 and
        ' PageStartIndex 0, this gives 11.
        PicNum = GetTotalKosu(PageEndIndex - 1) + m_PicAddIndex + 1 - PageStartIndex
        ' This page number is used only to look up the font size for the redraw.
        ComboNo = GetPicPageNum(PicNum)
        If m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
            mPicNum.m_TitleShowOneSelect = mPicNum.EnumShowSelect.mm_UserInput
            '写真タイトル消去時、１枚表示も無効にする
            For n = 1 To m_TotalpageNum
                ' Every page's style entry is switched to user input, so the single-picture
                ' display setting no longer applies after clearing.
                tmStyle(tmPageInfo(n).tmLayoutStyle, tmPageInfo(n).tmSelectedPicSheetNum, tmPageInfo(n).tmFlagSelectedPaper).tmTitleShowSelect = EnumShowSelect.mm_UserInput
            Next n
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)
            For x = 0 To (TitleShowKosu - 1)
                ' Every entry is now empty, so drawing TitleArray(PicNum) into each visible box
                ' blanks them all. Box indexes are offset by PageStartIndex.
                Call VerticalAlignment(TitleArray(PicNum), ExTitle(x + PageStartIndex), x + PageStartIndex, TextBoxType.TitleType, GetTitleFontSize(ComboNo), True)
            Next
            ' The undo range runs from picture 1 to GetTotalKosu of the last page, covering every
            ' cleared entry.
            Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, _
                                 1, GetTotalKosu(m_TotalpageNum))
        ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
            mPicNum.m_CommentShowMultiSelect = mPicNum.EnumShowSelect.mm_UserInput
            '写真コメント消去時、対象頁の１枚表示を無効にする
            For n = 1 To m_TotalpageNum
                tmStyle(tmPageInfo(n).tmLayoutStyle, tmPageInfo(n).tmSelectedPicSheetNum, tmPageInfo(n).tmFlagSelectedPaper).tmCommentShowSelect = EnumShowSelect.mm_UserInput
            Next n
            ' Also resets the style selected by the current tab, sheet and paper values, which
            ' need not match any page's entry.
            tmStyle(m_SelectedTabNum, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmCommentShowSelect = EnumShowSelect.mm_UserInput
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)
            For x = 0 To (TitleShowKosu - 1)
                Call VerticalAlignment(CommentArray(PicNum), ExComment(x + PageStartIndex), x + PageStartIndex, TextBoxType.CommentType, GetCommentFontSize(ComboNo), True)
            Next
            Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, _
                                 1, GetTotalKosu(m_TotalpageNum))
        End If
        cAlbumLayout.m_FlagDraw = False

    End Sub
#End Region

    ''' <summary>
    ''' Text settings by Tag: 0 copies the previous picture's title or comment into the selected
    ''' one. 1 copies the focused box's text to every slot holding a picture. 3 opens frmFormat. Tag
    ''' 2 does nothing.
    ''' </summary>
    Private Sub mnuTextSetting1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim n As Integer
        Dim MenuIndex As Integer
        Dim PageStartIndex As Integer, PicNum As Integer
        Dim KosuL As Short, KosuR As Short
        Dim TitleShowKosu As Integer, PageEndIndex As Integer, PageNum As Integer
        Dim Msg As String
        Dim result As System.Windows.Forms.DialogResult

        MenuIndex = CType(sender, ToolStripMenuItem).Tag

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        Select Case MenuIndex
            Case 0
                ' Nothing to copy in viewer mode, with no selection, or for picture 1, which has
                ' no predecessor.
                If cPublicVar.m_FlagMode = AlbumModeSelection.ViewerMode Then Exit Sub
                If cPublicVar.m_FlagPicSelected = False Then Exit Sub
                If cPublicVar.m_SelectedPicNum <= 1 Then Exit Sub

                PageNum = GetPicPageNum(cPublicVar.m_SelectedPicNum)
                If m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    If cPublicVar.m_SelectedPicNum > GetUbound(TitleArray, 0) Then Exit Sub
                    ' An empty predecessor leaves the selected picture's text untouched.
                    If TitleArray(cPublicVar.m_SelectedPicNum - 1) = String.Empty Then Exit Sub
                    ' Exit Select leaves the whole Select block, so SetAlbumDirty and the reset
                    ' after End If are skipped. m_FlagDraw is still False at this point.
                    If cPublicVar.m_PicAddIndex < 0 Or cPublicVar.m_PicAddIndex > GetUbound(ExTitle, 0) Then Exit Select

                    cAlbumLayout.m_FlagDraw = True
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)
                    '前の写真のタイトルをコピー
                    TitleArray(cPublicVar.m_SelectedPicNum) = TitleArray(cPublicVar.m_SelectedPicNum - 1)
                    RTFTitleArray(cPublicVar.m_SelectedPicNum) = RTFTitleArray(cPublicVar.m_SelectedPicNum - 1)
                    ' The copied text is drawn into the box at m_PicAddIndex, which the code
                    ' treats as showing the selected picture.
                    Call VerticalAlignment(TitleArray(cPublicVar.m_SelectedPicNum - 1), ExTitle(cPublicVar.m_PicAddIndex), cPublicVar.m_PicAddIndex, TextBoxType.TitleType, GetTitleFontSize(PageNum), True)
                    ' Puts the caret at the end of the new text with nothing selected; for a
                    ' 12-character title, SelectionStart becomes 12.
                    cAlbum2.m_SelectedStart = ExTitle(cPublicVar.m_PicAddIndex).Text.Length
                    cAlbum2.m_SelectedEnd = 0
                    ExTitle(cPublicVar.m_PicAddIndex).SelectionStart = cAlbum2.m_SelectedStart
                    ExTitle(cPublicVar.m_PicAddIndex).SelectionLength = 0
                    ' Recorded with a 0, 0 range, unlike the full-range entries the bulk edits
                    ' record.
                    Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, 0, 0)
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
                    If cPublicVar.m_SelectedPicNum > GetUbound(CommentArray, 0) Then Exit Sub
                    ' For comments, emptiness is tested by cAlbum1.IsCommentEmpty rather than a
                    ' string comparison.
                    If cAlbum1.IsCommentEmpty(cPublicVar.m_SelectedPicNum - 1) Then Exit Sub
                    If cPublicVar.m_PicAddIndex < 0 Or cPublicVar.m_PicAddIndex > GetUbound(ExTitle, 0) Then Exit Select

                    cAlbumLayout.m_FlagDraw = True
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)
                    '前の写真のコメントをコピー
                    CommentArray(cPublicVar.m_SelectedPicNum) = CommentArray(cPublicVar.m_SelectedPicNum - 1)
                    RTFCommentArray(cPublicVar.m_SelectedPicNum) = RTFCommentArray(cPublicVar.m_SelectedPicNum - 1)
                    Call VerticalAlignment(CommentArray(cPublicVar.m_SelectedPicNum - 1), ExComment(cPublicVar.m_PicAddIndex), cPublicVar.m_PicAddIndex, TextBoxType.CommentType, GetCommentFontSize(PageNum), True)
                    cAlbum2.m_SelectedStart = ExComment(cPublicVar.m_PicAddIndex).Text.Length
                    cAlbum2.m_SelectedEnd = 0
                    ExComment(cPublicVar.m_PicAddIndex).SelectionStart = cAlbum2.m_SelectedStart
                    ExComment(cPublicVar.m_PicAddIndex).SelectionLength = 0
                    Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
                End If
                cAlbumLayout.m_FlagDraw = False
                Call cAlbum1.SetAlbumDirty()
                ' Cleared after the copy, together with marking the album dirty.
                mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

            Case 1
                ' This case chooses title or comment from emTempPHFTCSelect, not m_PHFTCSelect as
                ' case 0 does.
                If emTempPHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    Msg = "現在のタイトル欄のテキストを全タイトル欄に入力します。よろしいですか？"
                Else
                    Msg = "現在のコメント欄のテキストを全コメント欄に入力します。よろしいですか？"
                End If
                result = System.Windows.Forms.MessageBox.Show(Msg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
                If result = System.Windows.Forms.DialogResult.No Then Exit Sub
                Application.DoEvents()

                ' Same visible-box calculation as in mnuAllTextDelete_Click.
                KosuL = GetKosu(m_PageNumL)
                If LayoutType = LayoutPage.SinglePage Then
                    TitleShowKosu = KosuL
                    PageStartIndex = 0
                    PageEndIndex = m_PageNumL
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    KosuR = GetKosu(m_PageNumL + 1)
                    If m_PageNumL = m_TotalpageNum Then
                        TitleShowKosu = KosuL
                    Else
                        TitleShowKosu = KosuL + KosuR
                    End If
                    PageStartIndex = 0
                    PageEndIndex = m_PageNumL
                Else
                    Select Case m_PageNumL
                        Case 0
                            KosuR = GetKosu(1)
                            TitleShowKosu = KosuR
                            PageStartIndex = KosuL
                            PageEndIndex = 1
                        Case m_TotalpageNum
                            KosuR = 0

                            TitleShowKosu = KosuL
                            PageEndIndex = m_PageNumL
                            PageStartIndex = 0
                        Case Else
                            KosuR = GetKosu(m_PageNumL + 1)
                            TitleShowKosu = KosuL + KosuR
                            PageStartIndex = 0
                            PageEndIndex = m_PageNumL

                    End Select
                End If

                ' The font size comes from the selected picture's page, while the source text
                ' comes from PicNum below.
                PageNum = GetPicPageNum(cPublicVar.m_SelectedPicNum)
                cAlbumLayout.m_FlagDraw = True

                ' Same formula as in mnuAllTextDelete_Click; here PicNum is the slot whose text is
                ' copied everywhere.
                PicNum = GetTotalKosu(PageEndIndex - 1) + m_PicAddIndex + 1 - PageStartIndex
                If emTempPHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)
                    '写真のある全タイトルに入力
                    For n = 1 To GetUbound(cPublicVar.PicArray, 0)
                        ' Only slots with a non-empty PicArray entry receive the text. If PicArray
                        ' 1 to 5 has slot 3 empty, slots 1, 2, 4 and 5 are overwritten and slot 3
                        ' keeps its text.
                        If cPublicVar.PicArray(n) <> String.Empty Then
                            TitleArray(n) = TitleArray(PicNum)
                            RTFTitleArray(n) = RTFTitleArray(PicNum)
                        End If
                    Next
                    ' Every visible box gets the source text, since all picture slots now hold it.
                    For n = 0 To (TitleShowKosu - 1)
                        Call VerticalAlignment(TitleArray(PicNum), ExTitle(n + PageStartIndex), n + PageStartIndex, TextBoxType.TitleType, GetTitleFontSize(PageNum), True)
                    Next
                    Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, _
                                         1, GetTotalKosu(m_TotalpageNum))
                ElseIf emTempPHFTCSelect = EnumPHFTC.mm_ExComment Then
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)
                    '写真のある全コメントに入力
                    For n = 1 To GetUbound(cPublicVar.PicArray, 0)
                        If cPublicVar.PicArray(n) <> String.Empty Then
                            CommentArray(n) = CommentArray(PicNum)
                            RTFCommentArray(n) = RTFCommentArray(PicNum)
                        End If
                    Next
                    For n = 0 To (TitleShowKosu - 1)
                        Call VerticalAlignment(CommentArray(PicNum), ExComment(n + PageStartIndex), n + PageStartIndex, TextBoxType.CommentType, GetCommentFontSize(PageNum), True)
                    Next
                    Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, _
                                         1, GetTotalKosu(m_TotalpageNum))
                End If
                cAlbumLayout.m_FlagDraw = False
                Call cAlbum1.SetAlbumDirty()

            Case 3
                frmFormat.ShowDialog()

        End Select

    End Sub

    ''' <summary>
    ''' Switches the line mode by Tag. Tag 0 clears m_FlagStepByStepInput, checks OptGyokan(0) and
    ''' calls RemoveVBLF. Tag 1 sets the flag, checks OptGyokan(1) and calls AttachVBLF. Afterwards
    ''' every picture box is repainted and the album is marked dirty, whatever the tag.
    ''' </summary>
    Private Sub mnuCommentStep_Click(sender As Object, e As EventArgs)

        Dim MenuIndex As Integer
        Dim x As Integer

        MenuIndex = CType(sender, ToolStripMenuItem).Tag

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        ' m_FlagOpt is True only while OptGyokan is set from code here, and is reset right after
        ' the Select.
        m_FlagOpt = True

        Select Case MenuIndex
            Case 0
                m_FlagStepByStepInput = False
                OptGyokan(0).Checked = True
                Call cAlbum1.RemoveVBLF(True)

            Case 1
                m_FlagStepByStepInput = True
                'フラグを一歩一歩入力に設定
                OptGyokan(1).Checked = True
                Call cAlbum1.AttachVBLF(True)
        End Select
        m_FlagOpt = False

        ' ExPic slots may be Nothing, so each one is checked before Refresh.
        For x = 0 To GetUbound(Me.ExPic, 0)
            If Not ExPic(x) Is Nothing Then
                ExPic(x).Refresh()
            End If
        Next

        Call cAlbum1.SetAlbumDirty()

    End Sub

End Class
End Namespace
