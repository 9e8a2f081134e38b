' Keeps the comment editor's formatting toolbar and its bulk-delete and cancel buttons in step
' with the current selection, and applies font-name changes to it. SetAlignH and SetAlignV fold
' one object's alignment into a FormatInfoEx accumulator, and ToolBarFormatButtonsEnabledChange
' turns that merged state into button and combo states. FlagCombo is the shared guard: it is
' raised while the toolbar is filled in code, so ComboFontName2_SelectedIndexChanged ignores those
' programmatic index changes and acts only on user picks. Most MouseDown and Click handlers first
' hide the pen/brush and font-colour panels, and several also reset the object draw mode.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "変数・定数宣言"

#End Region

    ''' <summary>
    ''' Folds one object's horizontal alignment into the accumulator. InitSetting means nothing
    ''' merged yet, and InValidSetting means the selection is mixed. Merging Left, Left, then Right
    ''' goes InitSetting to Left, stays Left, then becomes InValidSetting. Once mixed, the value
    ''' never changes back.
    ''' </summary>
    Private Sub SetAlignH(ByVal objClass As Object, ByRef tmpFormatInfo As mCommentInfo.FormatInfoEx)
        If tmpFormatInfo.RectAlignH = InitSetting Then
            tmpFormatInfo.RectAlignH = objClass.RectAlignH
        ElseIf tmpFormatInfo.RectAlignH = InValidSetting Then
            '何もしない
        ElseIf tmpFormatInfo.RectAlignH <> objClass.RectAlignH Then
            tmpFormatInfo.RectAlignH = InValidSetting
        End If
    End Sub
    ''' <summary>
    ''' Vertical twin of SetAlignH, with the same InitSetting, then value, then InValidSetting
    ''' progression.
    ''' </summary>
    Private Sub SetAlignV(ByVal objClass As Object, ByRef tmpFormatInfo As mCommentInfo.FormatInfoEx)
        If tmpFormatInfo.RectAlignV = InitSetting Then
            tmpFormatInfo.RectAlignV = objClass.RectAlignV
        ElseIf tmpFormatInfo.RectAlignV = InValidSetting Then
            '何もしない
        ElseIf tmpFormatInfo.RectAlignV <> objClass.RectAlignV Then
            tmpFormatInfo.RectAlignV = InValidSetting
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every format control from the merged attributes of the selection. Each attribute
    ''' follows one three-way rule. InitSetting disables the control and clears it. InValidSetting
    ''' (mixed values) enables it but shows no choice. Any other value enables it and shows that
    ''' value.
    ''' </summary>
    Private Sub ToolBarFormatButtonsEnabledChange()
        Dim tmpFormatInfo As New mCommentInfo.FormatInfoEx
        ' Every state set below is read from tmpFormatInfo after this call.
        SetSelectedObjectFontAttri(tmpFormatInfo, True)
        ' Raised before any SelectedIndex is set, because ComboFontName2_SelectedIndexChanged
        ' exits while FlagCombo is True; without it, filling the combo would reapply the font to
        ' the whole selection.
        FlagCombo = True
        'RectAlignH
        If tmpFormatInfo.RectAlignH = InitSetting Then
            左寄せToolStripButton2.Enabled = False
            左右中央揃えToolStripButton2.Enabled = False
            右寄せToolStripButton2.Enabled = False
            左寄せToolStripButton2.Checked = False
            左右中央揃えToolStripButton2.Checked = False
            右寄せToolStripButton2.Checked = False
        ElseIf tmpFormatInfo.RectAlignH = InValidSetting Then
            左寄せToolStripButton2.Enabled = True
            左右中央揃えToolStripButton2.Enabled = True
            右寄せToolStripButton2.Enabled = True
            左寄せToolStripButton2.Checked = False
            左右中央揃えToolStripButton2.Checked = False
            右寄せToolStripButton2.Checked = False
        Else
            左寄せToolStripButton2.Enabled = True
            左右中央揃えToolStripButton2.Enabled = True
            右寄せToolStripButton2.Enabled = True
            ' There is no Case Else. A value outside the three alignments leaves the buttons
            ' enabled but keeps whatever Checked state they already had.
            Select Case tmpFormatInfo.RectAlignH
                Case mObjectCommon.nAlignH.mm_hLeft
                    左寄せToolStripButton2.Checked = True
                    左右中央揃えToolStripButton2.Checked = False
                    右寄せToolStripButton2.Checked = False
                Case mObjectCommon.nAlignH.mm_Center
                    左寄せToolStripButton2.Checked = False
                    左右中央揃えToolStripButton2.Checked = True
                    右寄せToolStripButton2.Checked = False
                Case mObjectCommon.nAlignH.mm_hRight
                    左寄せToolStripButton2.Checked = False
                    左右中央揃えToolStripButton2.Checked = False
                    右寄せToolStripButton2.Checked = True
            End Select
        End If

        'RectAlignV
        If tmpFormatInfo.RectAlignV = InitSetting Then
            上詰めToolStripButton2.Enabled = False
            上下中央揃えToolStripButton2.Enabled = False
            下詰めToolStripButton2.Enabled = False
            上詰めToolStripButton2.Checked = False
            上下中央揃えToolStripButton2.Checked = False
            下詰めToolStripButton2.Checked = False
        ElseIf tmpFormatInfo.RectAlignV = InValidSetting Then
            上詰めToolStripButton2.Enabled = True
            上下中央揃えToolStripButton2.Enabled = True
            下詰めToolStripButton2.Enabled = True
            上詰めToolStripButton2.Checked = False
            上下中央揃えToolStripButton2.Checked = False
            下詰めToolStripButton2.Checked = False
        Else
            上詰めToolStripButton2.Enabled = True
            上下中央揃えToolStripButton2.Enabled = True
            下詰めToolStripButton2.Enabled = True
            ' Same pattern as the horizontal group. An unmatched value keeps the previous Checked
            ' states.
            Select Case tmpFormatInfo.RectAlignV
                Case mObjectCommon.nAlignV.mm_vUp
                    上詰めToolStripButton2.Checked = True
                    上下中央揃えToolStripButton2.Checked = False
                    下詰めToolStripButton2.Checked = False
                Case mObjectCommon.nAlignV.mm_vCenter
                    上詰めToolStripButton2.Checked = False
                    上下中央揃えToolStripButton2.Checked = True
                    下詰めToolStripButton2.Checked = False
                Case mObjectCommon.nAlignV.mm_vDown
                    上詰めToolStripButton2.Checked = False
                    上下中央揃えToolStripButton2.Checked = False
                    下詰めToolStripButton2.Checked = True
            End Select
        End If

        'ULineIndex
        If tmpFormatInfo.RectULineIndex = InitSetting Then
            下線ToolStripButton2.Enabled = False
            下線ToolStripButton2.Checked = False
        ElseIf tmpFormatInfo.RectULineIndex = InValidSetting Then
            下線ToolStripButton2.Enabled = True
            下線ToolStripButton2.Checked = False
        Else
            下線ToolStripButton2.Enabled = True
            ' Any nonzero underline index counts as underlined; only 0 leaves the button
            ' unchecked.
            If tmpFormatInfo.RectULineIndex <> 0 Then
                下線ToolStripButton2.Checked = True
            Else
                下線ToolStripButton2.Checked = False
            End If
        End If

        'Font太さ
        If tmpFormatInfo.RectFontBoldIndex = InitSetting Then
            文字太さToolStripButton2.Enabled = False
            文字太さToolStripButton2.Checked = False
        ElseIf tmpFormatInfo.RectFontBoldIndex = InValidSetting Then
            文字太さToolStripButton2.Enabled = True
            文字太さToolStripButton2.Checked = False
        Else
            文字太さToolStripButton2.Enabled = True
            ' As with underline, any nonzero bold index checks the button.
            If tmpFormatInfo.RectFontBoldIndex <> 0 Then
                文字太さToolStripButton2.Checked = True
            Else
                文字太さToolStripButton2.Checked = False
            End If
        End If

        'FontNameインデックスサーチ
        If tmpFormatInfo.RectFontNameIndex = InitSetting Then
            ' Setting SelectedIndex to -1 shows an empty combo, which is how "no value" and
            ' "mixed" are displayed.
            ComboFontName2.Enabled = False
            ComboFontName2.SelectedIndex = -1
        ElseIf tmpFormatInfo.RectFontNameIndex = InValidSetting Then
            ComboFontName2.Enabled = True
            ComboFontName2.SelectedIndex = -1
        Else
            ComboFontName2.Enabled = True
            ' The stored font-name value is used directly as the combo index, so it must lie
            ' within the combo's item range, or the assignment throws.
            ComboFontName2.SelectedIndex = tmpFormatInfo.RectFontNameIndex
        End If

        'FontSize
        If tmpFormatInfo.RectFontSize = InitSetting Then
            ComboFontSize2.Enabled = False
            ComboFontSize2.SelectedIndex = -1
        ElseIf tmpFormatInfo.RectFontSize = InValidSetting Then
            ComboFontSize2.Enabled = True
            ComboFontSize2.SelectedIndex = -1
        Else
            ComboFontSize2.Enabled = True
            ' Unlike the font name, the size is a value and not an index, so retFontListIndex
            ' converts it to a list position first.
            ComboFontSize2.SelectedIndex = retFontListIndex(tmpFormatInfo.RectFontSize)
        End If
        ' The nested If is needed because VB's And does not short-circuit. Indexing
        ' SelectedObjectClass(0, 0) is only reached once the outer test shows the array has an
        ' element.
        If GetUbound(SelectedObjectClass, 1) >= 0 Then
            ' When exactly one object is selected and its kind code is 2, the underline button is
            ' forced off and disabled, overriding the result above.
            If GetUbound(SelectedObjectClass, 1) = 0 And SelectedObjectClass(0, 0) = 2 Then
                下線ToolStripButton2.Checked = False
                下線ToolStripButton2.Enabled = False
            End If
        End If
        ' Lowered before SetPicAllAlignButton so that later user changes to the combos are handled
        ' again.
        FlagCombo = False
        Call SetPicAllAlignButton()
    End Sub

    ''' <summary>
    ''' An upper bound of -1 means nothing is selected. The bring-forward and send-back buttons are
    ''' usable only with a selection.
    ''' </summary>
    Private Sub ToolbarZorderButtonEnabledChange()
        If GetUbound(SelectedObjectClass, 1) = -1 Then '図形はまだ無い時
            前面に移動ToolStripButton2.Enabled = False
            背面に移動ToolStripButton2.Enabled = False
        Else
            前面に移動ToolStripButton2.Enabled = True
            背面に移動ToolStripButton2.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' A click on the background closes both floating panels and ends any shape drawing in
    ''' progress.
    ''' </summary>
    Private Sub BackPanel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BackPanel.MouseDown
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        ResetObjectDrawMode(True)
    End Sub

    ''' <summary>
    ''' Both delete checkboxes share one rule: the two delete buttons are enabled while at least one
    ''' of FlagDeleteObject and FlagDeleteTitleComment is set.
    ''' </summary>
    Private Sub chkDeleteObject_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDeleteObject.CheckedChanged
        Call ResetObjectDrawMode(True)
        If chkDeleteObject.CheckState <> CheckState.Unchecked Then
            FlagDeleteObject = True
        Else
            FlagDeleteObject = False
        End If
        ' Reads both flags so that unticking one box keeps the buttons live while the other is
        ' still ticked.
        If FlagDeleteObject Or FlagDeleteTitleComment Then
            btnAllPage.Enabled = True
            btnThisPic.Enabled = True
        Else
            btnAllPage.Enabled = False
            btnThisPic.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of chkDeleteObject_CheckedChanged for the title/comment flag, with the same enabling
    ''' rule.
    ''' </summary>
    Private Sub chkDeleteTitleComment_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDeleteTitleComment.CheckedChanged
        Call ResetObjectDrawMode(True)
        If chkDeleteTitleComment.CheckState <> CheckState.Unchecked Then
            FlagDeleteTitleComment = True
        Else
            FlagDeleteTitleComment = False
        End If
        If FlagDeleteObject Or FlagDeleteTitleComment Then
            btnAllPage.Enabled = True
            btnThisPic.Enabled = True
        Else
            btnAllPage.Enabled = False
            btnThisPic.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Deletes shapes, titles and comments, or both, across every picture after a Yes/No
    ''' confirmation. The delete checkboxes keep this button disabled unless at least one flag is
    ''' set, so sTitle normally gets a value.
    ''' </summary>
    Private Sub btnAllPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAllPage.Click
        Dim i As Integer
        Dim x As DialogResult
        Dim sPRN1 As String
        Dim sTitle As String = String.Empty
        Call ResetObjectDrawMode(True)
        '図形の削除の場合
        If FlagDeleteObject And FlagDeleteTitleComment Then
            sTitle = "図形情報、及びタイトル・コメント情報"
        ElseIf FlagDeleteObject And FlagDeleteTitleComment = False Then
            sTitle = "図形情報"
        ElseIf FlagDeleteObject = False And FlagDeleteTitleComment Then
            sTitle = "タイトル・コメント情報"
        End If
        sPRN1 = "全写真の" & sTitle & "を削除します。よろしいですか？"
        x = MessageBox.Show(sPRN1, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        ' Only No cancels. With MessageBoxButtons.YesNo, every other result means Yes.
        If x = DialogResult.No Then
            Exit Sub
        End If
        ' Pending window messages are processed before the wait cursor is shown and the long work
        ' starts.
        Application.DoEvents()
        Cursor = Cursors.WaitCursor
        Dim sFilename As String
        ' Shape deletion clears the current picture's objects and redisplays it, then empties the
        ' clip folder under the album temp path.
        If FlagDeleteObject Then
            YokoText.Visible = False
            Call DeleteClipPic(0)
            Call InitialObjectReset(0, True)
            Call CommentInfoPictureShow()
            sFilename = m_AlbumTempDataFolderPath & ClipFolder
            If DirectoryExists(sFilename) Then
                If DirectoryExists(sFilename) Then
                    ' TopDirectoryOnly deletes only files directly in the clip folder; subfolders
                    ' and their contents are left.
                    Dim files As String() = System.IO.Directory.GetFiles(sFilename, "*", System.IO.SearchOption.TopDirectoryOnly)

                    If Not IsNothing(files) Then
                        For i = 0 To files.Length - 1
                            My.Computer.FileSystem.DeleteFile(files(i))
                        Next i

                    End If
                End If
            End If
            ' Argument 0 is used for the shape branch and 1 for the title/comment branch below.
            SubDeleteTotalObject(0)
            Call ReserveReDoUnDoCommentInfoAutoShape()
        End If
        ' The current picture's title and comment are cleared in the arrays, the cached strings
        ' and both text boxes. The loop below then clears every picture.
        If FlagDeleteTitleComment Then
            Call SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
            Call MamezuClear(False)
            TitleArray(emPicNum) = String.Empty
            CommentArray(emPicNum) = String.Empty
            RTFCommentArray(emPicNum) = String.Empty
            RTFTitleArray(emPicNum) = String.Empty
            ' FlagTextChange is True only while the two text boxes are being emptied, and is
            ' lowered again right after.
            FlagTextChange = True
            strCommentText = String.Empty
            strRTFCommentText = String.Empty
            strTitleText = String.Empty
            strRTFTitleText = String.Empty
            TextTitle.Text = String.Empty
            TextComment.Text = String.Empty
            FlagTextChange = False
            ' The loop runs from 1, so indices 1 to GetTotalKosu(m_TotalpageNum) are cleared. For
            ' a count of 12 that is 1 to 12; index 0 is not touched by the loop.
            Dim ii As Integer = GetTotalKosu(m_TotalpageNum)
            For i = 1 To ii
                TitleArray(i) = String.Empty
                RTFTitleArray(i) = String.Empty
                CommentArray(i) = String.Empty
                RTFCommentArray(i) = String.Empty
                MamezuShowArray(i) = False
                MamezuPicArray(i) = String.Empty
            Next i
            SubDeleteTotalObject(1)
            CheckMaxMamezuNum()
            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Mamezu_AutoShape_Title_Comment, 0, "")
        End If

        ' Runs after either branch so the album view reflects the deletions. The album is then
        ' marked changed.
        Call PictureRenewal()
        Cursor = Cursors.Default
        Call SetAlbumDirty()
    End Sub

    Private Sub btnAllPage_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnAllPage.MouseDown
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    ''' <summary>
    ''' Same confirmation and clearing as btnAllPage_Click, but for the current picture only. It
    ''' leaves the clip folder and SubDeleteTotalObject alone and refreshes just this picture's slot
    ''' in the album form.
    ''' </summary>
    Private Sub btnThisPic_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnThisPic.Click
        Dim x As DialogResult
        Dim i As Integer
        Dim sPRN1 As String
        Dim sTitle As String = String.Empty
        Call ResetObjectDrawMode(True)

        '図形の削除の場合
        If FlagDeleteObject And FlagDeleteTitleComment Then
            sTitle = "図形情報、及びタイトル・コメント情報"
        ElseIf FlagDeleteObject And FlagDeleteTitleComment = False Then
            sTitle = "図形情報"
        ElseIf FlagDeleteObject = False And FlagDeleteTitleComment Then
            sTitle = "タイトル・コメント情報"
        End If
        sPRN1 = "本写真の" & sTitle & "を削除します。よろしいですか？"
        x = MessageBox.Show(sPRN1, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If x = DialogResult.No Then
            Exit Sub
        End If
        Application.DoEvents()
        Cursor = Cursors.WaitCursor
        ' Unlike the all-pages path, the undo record for shapes is reserved straight after the
        ' reset, because there is no folder cleanup here.
        If FlagDeleteObject Then
            YokoText.Visible = False
            Call DeleteClipPic(0)
            Call InitialObjectReset(0, True)
            Call CommentInfoPictureShow()
            Call ReserveReDoUnDoCommentInfoAutoShape()
        End If
        If FlagDeleteTitleComment Then
            Call SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
            Call MamezuClear(False)
            TitleArray(emPicNum) = String.Empty
            RTFTitleArray(emPicNum) = String.Empty
            CommentArray(emPicNum) = String.Empty
            RTFCommentArray(emPicNum) = String.Empty
            FlagTextChange = True
            strTitleText = String.Empty
            strRTFTitleText = String.Empty
            TextTitle.Text = String.Empty
            strCommentText = String.Empty
            strRTFCommentText = String.Empty
            TextComment.Text = String.Empty
            FlagTextChange = False
            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Mamezu_AutoShape_Title_Comment, 0, "")

        End If

        ' GetPicPos gives a position counted from 1, while the album form's ExPic, ExTitle and
        ' ExComment arrays are indexed from 0. Position 3 becomes index 2.
        i = GetPicPos(emPicNum)
        i = i - 1
        With m_AlbumForm
            PictureShow(.ExPic(i), PicArray(emPicNum), PictureFrom.MM_FromAlbum, 0, True)
            ' Title and comment are redrawn only when the page is set to show them, using the now
            ' empty strings.
            If GetFlagTitle(emPageNum) Then
                Call VerticalAlignment(TitleArray(emPicNum), .ExTitle(i), i, cPublicVar.TextBoxType.TitleType, -1, True)
            End If
            If GetFlagComment(emPageNum) Then
                Call VerticalAlignment(CommentArray(emPicNum), .ExComment(i), i, cPublicVar.TextBoxType.CommentType, -1, True)
            End If
        End With
        Cursor = Cursors.Default
        Call SetAlbumDirty()
    End Sub


    Private Sub btnThisPic_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnThisPic.MouseDown
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    Private Sub cmdBack_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnBack.MouseDown
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    ''' <summary>
    ''' Cancels the dialog. It stops the slideshow, disposes the preview images, signals
    ''' interruption, and releases the GDI bitmap handle only while busy. The handle is zeroed after
    ''' DeleteObject so it is not freed twice.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Call StopSlideShow()
        If PicView.Image IsNot Nothing Then
            PicView.Image.Dispose()
            PicView.Image = Nothing
        End If

        If ExMamezu.Image IsNot Nothing Then
            ExMamezu.Image.Dispose()
            ExMamezu.Image = Nothing
        End If
        FlagInterrupt = True
        Call DoOpacity(Me)
        If FlagBusy Then
            If PicViewSubhBitmap <> 0 Then
                Call DeleteObject(PicViewSubhBitmap)
                PicViewSubhBitmap = 0
            End If
        End If

        ' Set before Close so the caller reads Cancel as the dialog's result.
        m_ReturnDialog = DialogResult.Cancel
        Call DeleteClipPic(0)
        Me.Close()
    End Sub

    Private Sub btnCancel_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnCancel.MouseDown
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub


    Private Sub btnClose_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnOK.MouseDown
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    Private Sub btnExifCopy_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnExifCopy.MouseDown
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    Private Sub cmdFirst_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnFirst.MouseDown
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    Private Sub cmdForward_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnForward.MouseDown
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    Private Sub cmdLast_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnLast.MouseDown
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub


    ''' <summary>
    ''' Switching panels closes the floating panels and ends drawing mode, as a background click
    ''' does.
    ''' </summary>
    Private Sub btnPanel1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPanel1.Click
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        Call ResetObjectDrawMode(True)
    End Sub
    Private Sub btnPanel2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPanel2.Click
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        Call ResetObjectDrawMode(True)
    End Sub

    ''' <summary>
    ''' Applies the font chosen in the combo to whatever is being edited: the selected shapes when
    ''' the picture has focus, or the global title or comment font.
    ''' </summary>
    Private Sub ComboFontName2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboFontName2.SelectedIndexChanged
        Dim i As Integer
        Dim j As Integer
        Dim tmpObject As Object
        Dim PageNum As Integer = GetPicPageNum(emPicNum)
        Dim SelectedObjectIndex As Integer
        SelectedObjectIndex = GetSelectedIndex()
        Dim flagLineObjectDone() As Boolean = Nothing
        Dim emObjectSelect As mObjectCommon.EnumObjectSelect
        Dim aMeasure As cMeasure
        ' flagLineObjectDone gets one slot per measure group (MeasureNum(0) + 1 entries). A
        ' group's font is then set only once, even when several of its arrows are selected.
        If MeasureNum(0) >= 0 Then
            ReDim flagLineObjectDone(MeasureNum(0))
        End If
        For i = 0 To GetUbound(flagLineObjectDone, 0)
            flagLineObjectDone(i) = False
        Next i

        ' Returns without changes while ToolBarFormatButtonsEnabledChange is filling the combo.
        If FlagCombo Then
            Exit Sub
        End If
        Call SetDrawStyle(Me.ComboFontName2.SelectedIndex, EnumDrawStyle.MM_FontName)
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
            If FlagCombo Then
                Exit Sub
            End If
            ' Each selected object's kind comes from row 0 of SelectedObjectClass, and the object
            ' itself comes from GetSelectedObjectClass.
            For j = 0 To GetUbound(SelectedObjectClass, 1)
                emObjectSelect = SelectedObjectClass(0, j)
                tmpObject = GetSelectedObjectClass(SelectedObjectIndex, j)
                If emObjectSelect = EnumObjectSelect.mm_YokoTextBox Or emObjectSelect = EnumObjectSelect.mm_TateTextBox Or emObjectSelect = EnumObjectSelect.mm_LineBalloon Then
                    tmpObject.RectFontName = ComboFontName2.SelectedIndex
                    ' In move mode the shapes are redrawn. In input mode the live YokoText editor
                    ' gets the new family, keeps its size and style, and is realigned vertically.
                    If TextBoxSelectedMode = SelectedMode.mm_Move Then
                        Call DrawAutoShape(Nothing)
                    ElseIf TextBoxSelectedMode = SelectedMode.mm_Input Then
                        Me.YokoText.Font = New Font(GetFontNameArray(Me.ComboFontName2.SelectedIndex), Me.YokoText.Font.Size, Me.YokoText.Font.Style)
                        Call YokoTextBoxVerticalAlignment(tmpObject.strText, Me.YokoText, tmpObject.RectAlignV)
                    End If
                ElseIf emObjectSelect = EnumObjectSelect.mm_Lead Then
                    tmpObject.RectFontName = ComboFontName2.SelectedIndex
                    Call DrawAutoShape(Nothing)
                ElseIf emObjectSelect = EnumObjectSelect.mm_Arrow Then
                    ' Only measured arrows take the font; other arrows are skipped. A measure
                    ' group's own font changes only when all of its members are grouped, but the
                    ' arrow's font is always updated.
                    If tmpObject.FlagMeasured Then
                        aMeasure = colMeasure(0).Item(tmpObject.MeasureObjNum.ToString)
                        If aMeasure IsNot Nothing Then
                            If flagLineObjectDone(tmpObject.MeasureObjNum) = False Then
                                If IsAllMeasureMemberGrouped(0, aMeasure) Then
                                    aMeasure.RectFontName = ComboFontName2.SelectedIndex
                                    flagLineObjectDone(tmpObject.MeasureObjNum) = True
                                End If
                            End If
                            aMeasure = Nothing
                        End If
                        tmpObject.RectFontName = ComboFontName2.SelectedIndex
                        Call DrawAutoShape(Nothing)
                    End If
                ElseIf emObjectSelect = EnumObjectSelect.mm_Rect Or emObjectSelect = EnumObjectSelect.mm_Ellipse Or emObjectSelect = EnumObjectSelect.mm_Brackets Or emObjectSelect = EnumObjectSelect.mm_CurlyBrace Or emObjectSelect = EnumObjectSelect.mm_LeftBracket Then
                    ' Rectangles, ellipses and bracket shapes change font only while their text
                    ' box is shown.
                    If tmpObject.FlagTextBoxShow Then
                        tmpObject.RectFontName = ComboFontName2.SelectedIndex
                        If TextBoxSelectedMode = SelectedMode.mm_Move Then
                            Call DrawAutoShape(Nothing)
                        ElseIf TextBoxSelectedMode = SelectedMode.mm_Input Then
                            Me.YokoText.Font = New Font(GetFontNameArray(Me.ComboFontName2.SelectedIndex), Me.YokoText.Font.Size, Me.YokoText.Font.Style)
                            Call YokoTextBoxVerticalAlignment(tmpObject.strText, Me.YokoText, tmpObject.RectAlignV)
                        End If
                    End If
                End If
                tmpObject = Nothing
            Next j
            ' Focus moves to the OK button, away from the combo.
            Me.btnOK.Select()
        ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
            ' For the title or comment, the global font index is stored, the text is realigned,
            ' and an undo entry of the matching kind is reserved.
            emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
            '全体の処理
            CommentInfoTitleFontName = ComboFontName2.SelectedIndex
            Call CommentInfoExTitleAlign()
            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Title, 0, "")
        ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
            emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
            '全体の処理
            CommentInfoCommentFontName = ComboFontName2.SelectedIndex
            Call CommentInfoExCommentAlign()
            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Comment, 0, "")
        End If
    End Sub

End Class
End Namespace
