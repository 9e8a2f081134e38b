' Handles the album form's context-menu commands for two kinds of target: the title and comment
' rich text boxes (cut, copy, paste, delete, select all, photo renumbering, word registration) and
' the Mamezu picture slots (paste, open, copy, delete, alignment). Each handler reads its command
' number from the clicked item's Tag and returns early while a draw or pre-print is running. It
' then acts on the control that cPublicVar.m_GetFocusPTCIndex points at. Text edits re-apply the
' selection stored in cAlbum2.m_selectedstart and m_SelectedEnd before acting. Most edits call
' SetUnDoToolStripButtonText before the change and ReserveAlbumReDoUnDo after it, then mark the
' album dirty with SetAlbumDirty.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Dispatches the text menu commands to either the focused title box or the focused comment
    ''' box, as chosen by cPublicVar.m_PHFTCSelect; if it matches neither, the text cases change no
    ''' text but still mark the album dirty.
    ''' </summary>
    Private Sub mnuTextSetting2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        ' Tag is converted to Integer, so each menu item must carry a numeric Tag that matches one
        ' of the Case values below; any other number falls through and does nothing.
        Dim iMenuIndex As Integer = CType(sender, ToolStripMenuItem).Tag
        Dim TempCommentKeisenDraw As Boolean
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        ' Besides the draw and pre-print guards, text commands also require FlagTCGetFocus, so
        ' nothing runs unless a title or comment box has taken focus.
        If FlagTCGetFocus = False Then Exit Sub
        Application.DoEvents()
        '罫線表示の記録エリアを保持
        TempCommentKeisenDraw = cPublicVar.m_FlagCommentKeisenDraw
        Select Case iMenuIndex
            Case 1
                Try
                    ' Cut on a title sets the undo button text first, re-selects the stored range
                    ' so the clipboard helper acts on it, and records the undo step only after the
                    ' text has changed.
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)

                        mClipBoard.RichTextBoxReSelect(ExTitle(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_selectedstart, cAlbum2.m_SelectedEnd)
                        mClipBoard.CutClipBoard(ExTitle(cPublicVar.m_GetFocusPTCIndex))
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title, 0, 0)
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
                        ' The ruled-line drawing flag is switched off only for the re-select and
                        ' cut, then restored from the saved value; the page panel is repainted
                        ' afterwards so the comment is drawn with the restored flag.
                        cPublicVar.m_FlagCommentKeisenDraw = False    '***GD33
                        mClipBoard.RichTextBoxReSelect(ExComment(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_selectedstart, cAlbum2.m_SelectedEnd)    '***JD14
                        mClipBoard.CutClipBoard(ExComment(cPublicVar.m_GetFocusPTCIndex))    '***JD14
                        cPublicVar.m_FlagCommentKeisenDraw = TempCommentKeisenDraw    '***GD33
                        cAlbum1.PagePanelRefresh()
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
                    End If
                    ' Clearing the stored selection end means a later delete with no live
                    ' selection uses a length of zero, so it removes nothing.
                    cAlbum2.m_SelectedEnd = 0
                    mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
                Catch ex As Exception
                End Try
                ' This runs outside the Try, so the album is marked dirty even when the cut threw
                ' and the exception was swallowed.
                cAlbum1.SetAlbumDirty()
            ' Copy changes no text, so it records no undo step and keeps the stored selection; it
            ' still marks the album dirty.
            Case 2
                Try
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                        mClipBoard.RichTextBoxReSelect(ExTitle(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_selectedstart, cAlbum2.m_SelectedEnd)    '***JD14
                        mClipBoard.CopyClipBoard(ExTitle(cPublicVar.m_GetFocusPTCIndex))    '***JD14

                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                        cPublicVar.m_FlagCommentKeisenDraw = False    '***GD33
                        mClipBoard.RichTextBoxReSelect(ExComment(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_selectedstart, cAlbum2.m_SelectedEnd) '***JD14
                        mClipBoard.CopyClipBoard(ExComment(cPublicVar.m_GetFocusPTCIndex))    '***JD14
                        cPublicVar.m_FlagCommentKeisenDraw = TempCommentKeisenDraw    '***GD33
                        cAlbum1.PagePanelRefresh()
                    End If
                Catch ex As Exception
                End Try
                cAlbum1.SetAlbumDirty()
            ' Paste follows the same order as cut: undo button text, re-select, paste, repaint for
            ' comments, then undo reservation and selection reset.
            Case 3
                Try
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)
                        mClipBoard.RichTextBoxReSelect(ExTitle(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_selectedstart, cAlbum2.m_SelectedEnd)
                        mClipBoard.PasteClipBoard(ExTitle(cPublicVar.m_GetFocusPTCIndex))
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title, 0, 0)
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
                        cPublicVar.m_FlagCommentKeisenDraw = False    '***GD33
                        mClipBoard.RichTextBoxReSelect(ExComment(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_selectedstart, cAlbum2.m_SelectedEnd)    '***JD14
                        mClipBoard.PasteClipBoard(ExComment(cPublicVar.m_GetFocusPTCIndex))    '***JD14
                        cPublicVar.m_FlagCommentKeisenDraw = TempCommentKeisenDraw    '***GD33
                        cAlbum1.PagePanelRefresh()    '***GD33
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
                    End If
                    cAlbum2.m_SelectedEnd = 0
                    mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
                Catch ex As Exception
                End Try
                cAlbum1.SetAlbumDirty()
            ' Delete works on the control directly rather than through the clipboard helper,
            ' enabling the box so the selection can be set and edited.
            Case 4
                Try
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)
                        With ExTitle(cPublicVar.m_GetFocusPTCIndex)
                            .Enabled = True
                            ' The stored range is applied only when the box has no live selection;
                            ' m_SelectedEnd is passed as a length, so start 3 with m_SelectedEnd 4
                            ' removes characters 3 to 6.
                            If .SelectionLength = 0 Then
                                .SelectionStart = cAlbum2.m_selectedstart
                                .SelectionLength = cAlbum2.m_SelectedEnd
                                .Select()
                            End If
                            .SelectedText = ""
                            ' After the delete, the box's whole text is written back into the
                            ' per-picture title array at the selected picture number, so the data
                            ' matches the control.
                            cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum) = .Text
                        End With
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title, 0, 0)
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
                        With ExComment(cPublicVar.m_GetFocusPTCIndex)
                            .Enabled = True
                            If .SelectionLength = 0 Then
                                .SelectionStart = cAlbum2.m_selectedstart
                                .SelectionLength = cAlbum2.m_SelectedEnd
                                .Select()
                            End If
                            .SelectedText = ""
                            cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum) = .Text
                        End With
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
                    End If
                    cAlbum2.m_SelectedEnd = 0
                    mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
                Catch ex As Exception
                End Try
                cAlbum1.SetAlbumDirty()
            ' Renumbers photo numbers after confirmation: it works out the range of text controls
            ' on the displayed page or spread, refreshes them, and then rebuilds every title and
            ' comment that shows photo numbers.
            Case 6
                Dim kosu As Integer
                Dim totalKosu As Integer
                Dim NextKosu As Integer
                Dim preKosu As Integer
                Dim PicNumStart As Integer
                Dim PicNumIndex1 As Integer
                Dim StartPtcIndex As Integer

                Dim Dlgresult As DialogResult = MessageBox.Show("写真番号を更新します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                ' Answering No leaves before the wait cursor is set, so no cursor reset is needed
                ' on that path.
                If Dlgresult = Windows.Forms.DialogResult.No Then Exit Sub
                Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor
                kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                ' In single-page layout only the current page's controls are renumbered; preKosu
                ' is the count GetTotalKosu returns for the page before it.
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    StartPtcIndex = kosu
                    preKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)
                ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                    NextKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                    If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                        StartPtcIndex = kosu
                    Else
                        StartPtcIndex = kosu + NextKosu
                    End If
                    preKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)
                Else
                    NextKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                    Select Case cPublicVar.m_PageNumL
                        ' On page 0 of the double layout, StartPtcIndex is the next page's count
                        ' and PicNumIndex1 is page 0's own count; that count is subtracted from
                        ' the third argument below.
                        Case 0
                            StartPtcIndex = NextKosu
                            PicNumIndex1 = kosu
                            preKosu = 0
                        Case cPublicVar.m_TotalpageNum
                            StartPtcIndex = kosu
                            PicNumIndex1 = 0
                            preKosu = cPageAttribute.GetTotalKosu((cPublicVar.m_TotalpageNum - 1))
                        Case Else
                            StartPtcIndex = kosu + NextKosu
                            PicNumIndex1 = 0
                            preKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)
                    End Select
                End If
                ' Worked example for a middle double spread with kosu 4, NextKosu 4 and
                ' GetTotalKosu(previous page) 10: StartPtcIndex is 8, so TCPicNumRefresh gets 11,
                ' 18 and 11. On page 0 with kosu 1 and NextKosu 4 it gets 1, 4 and 0.
                totalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                PicNumStart = mPicNum.PicNumCount(cPublicVar.EnumZone.m_InfoTC, preKosu)
                Call mPicNum.TCPicNumRefresh(preKosu + 1, preKosu + StartPtcIndex, preKosu + 1 - PicNumIndex1, PicNumStart)
                ' The arrays are rebuilt over the whole album, 1 to totalKosu, because photo
                ' numbers appear in titles and comments on every page. The undo step is reserved
                ' over the same full range; the third argument picks titles (0) or comments (1).
                If mPicNum.TitleShowSelectIncludePicNum() Then
                    mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)
                    mPicNum.PicNumArrayRefresh(1, totalKosu, 0, 0)
                    mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title, 1, cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum))
                End If
                If mPicNum.CommentShowSelectIncludePicNum() Then
                    mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
                    mPicNum.PicNumArrayRefresh(1, totalKosu, 1, 0)
                    mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment, 1, cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum))
                End If
                cAlbum1.SetAlbumDirty()
                Me.Cursor = Cursors.Default

            ' Select all first stores start 0 and the full text length as the remembered
            ' selection, so later cut, copy or delete from the menu re-apply the whole text.
            Case 8
                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                    With ExTitle(cPublicVar.m_GetFocusPTCIndex)
                        cAlbum2.m_selectedstart = 0 '***GK15A
                        cAlbum2.m_SelectedEnd = .Text.Length    '***GK15A
                        .Enabled = True
                        .SelectionStart = 0  '***GK15
                        .SelectionLength = Len(.Text) '***GK15
                        .Focus()
                    End With
                ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                    With ExComment(cPublicVar.m_GetFocusPTCIndex)
                        cAlbum2.m_selectedstart = 0  '***GK15
                        cAlbum2.m_SelectedEnd = Len(.Text)  '***GK15
                        .Enabled = True
                        .SelectionStart = 0  '***GK15
                        .SelectionLength = Len(.Text) '***GK15
                        .Focus()
                    End With
                End If
                ' The font name and size combos are disabled while the whole text is selected this
                ' way.
                ComboFontSize2.Enabled = False
                ComboFontName2.Enabled = False
                cAlbum1.SetAlbumDirty()
            ' Adds the selected text of the focused box to the current registered-word group,
            ' putting it in the first empty row of the column m_RegWordTabTC.
            Case 10
                Dim ReturnDialog As DialogResult
                Dim Msg As String = "選択文字を現在のグループに追加しました。" & vbNewLine & "なお次回以降も使用したい場合は、既定登録が必要です。" & vbNewLine & "(「登録単語の編集」画面で「既定に登録」を実行)"
                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                    With ExTitle(cPublicVar.m_GetFocusPTCIndex)
                        ' The stored selection is re-applied and the box focused so that
                        ' SelectedText returns the intended words.
                        .SelectionStart = cAlbum2.m_selectedstart    '***JH23
                        .SelectionLength = cAlbum2.m_SelectedEnd    '***JH23
                        .Focus()    '***JH23
                        ' Rows start at index 1; the loop stops at the first empty slot, so
                        ' earlier entries are never overwritten.
                        For i = 1 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0)
                            If cPublicVar.RegWordArray(i, cPublicVar.m_RegWordTabTC) = String.Empty Then
                                cPublicVar.RegWordArray(i, cPublicVar.m_RegWordTabTC) = .SelectedText    '***JH23
                                ReturnDialog = MessageBox.Show(Msg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit For
                            End If
                        Next
                        ' A VB For loop that ends without Exit For leaves its counter one past the
                        ' upper bound, which is how a full group is detected. With an upper bound
                        ' of 20 and no empty row, i ends at 21 and the warning is shown.
                        If i = cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0) + 1 Then
                            ReturnDialog = MessageBox.Show("現在のグループには,これ以上登録できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End With
                ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                    With ExComment(cPublicVar.m_GetFocusPTCIndex)
                        .SelectionStart = cAlbum2.m_selectedstart    '***JH23
                        .SelectionLength = cAlbum2.m_SelectedEnd    '***JH23
                        .Focus()    '***JH23
                        For i = 1 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0)
                            If cPublicVar.RegWordArray(i, cPublicVar.m_RegWordTabTC) = String.Empty Then
                                cPublicVar.RegWordArray(i, cPublicVar.m_RegWordTabTC) = .SelectedText    '***JH23
                                ReturnDialog = MessageBox.Show(Msg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit For
                            End If
                        Next
                        If i = cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0) + 1 Then
                            ReturnDialog = MessageBox.Show("現在のグループには,これ以上登録できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End With
                End If
                ' An open word-list window is refreshed so it shows the new entry at once; if it
                ' is not open, nothing is refreshed.
                If cAlbum1.IsFormShown("frmRegWordList") Then    '***GD61
                    frmRegWordList.RefreshRegWord()
                End If
                cAlbum1.SetAlbumDirty()
                ' The undo step for the word list is reserved even when the group was full and
                ' nothing was added.
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_RegWord, 0, 0)
            Case 11
                ' The registration dialog is modal, owned by this form; the word list below is
                ' shown modeless so it can stay open while editing.
                frmRegWord.ShowDialog(Me)
            Case 12
                frmRegWordList.Show(Me)
        End Select

    End Sub
    ''' <summary>
    ''' Runs Mamezu slot commands for the focused slot after working out which picture number that
    ''' slot holds; every index, including ones with no Case, ends by marking the album dirty and
    ''' reserving a Mamezu undo step.
    ''' </summary>
    Private Sub mnuMamezuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim iMenuIndex As Integer = CType(sender, ToolStripMenuItem).Tag
        Dim picnum As Integer
        Dim PreKosu As Integer
        Dim TgtpicNum As Integer
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        ' With On Error Resume Next, a failing call inside any case is skipped and the handler
        ' goes on to the dirty flag and undo reservation.
        On Error Resume Next
        ' For two-page layouts on page 0, the left page's count is subtracted and page 1 is used
        ' as the base. Every other page uses its own number with nothing subtracted.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            TgtpicNum = cPublicVar.m_PageNumL
            PreKosu = 0
        Else
            If cPublicVar.m_PageNumL = 0 Then
                Dim Kosu1 As Integer
                Kosu1 = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                TgtpicNum = 1
                PreKosu = Kosu1
            Else
                TgtpicNum = cPublicVar.m_PageNumL
                PreKosu = 0
            End If
        End If
        ' Example: single-page layout on page 5 with GetTotalKosu(4) = 12 and focus index 2 gives
        ' picnum 15. On page 0 of a double layout, picnum reduces to focus index + 1 whenever
        ' GetTotalKosu(0) equals GetKosu(0).
        picnum = cPageAttribute.GetTotalKosu(TgtpicNum - 1) + cPublicVar.m_GetFocusPTCIndex + 1 - PreKosu
        Select Case iMenuIndex
            Case 0
                ' The focus index is checked against ExMamezu's bounds before it is used as an
                ' index, so an out-of-range focus does nothing in this case.
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    mClipBoard.MamezuShowFromClipBoard(ExMamezu(cPublicVar.m_GetFocusPTCIndex), picnum, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
                End If
            Case 1
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then

                    cAlbumMamezuArray.AlbumMamezuPasteObjectWithFile(ExMamezu(cPublicVar.m_GetFocusPTCIndex), picnum)
                End If
            Case 3
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.PasteFormerMamezu(ExMamezu(cPublicVar.m_GetFocusPTCIndex), picnum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
                End If

            Case 4
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.MamezuOpenFile(ExMamezu(cPublicVar.m_GetFocusPTCIndex), picnum, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
                End If
            Case 6
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.DeleteThisMamezu(cPublicVar.m_GetFocusPTCIndex)
                End If
            Case 7
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.DeleteAfterThisMamezu(cPublicVar.m_GetFocusPTCIndex)
                End If
            Case 8
                ' Deleting all slots does not depend on the focused slot, so it has no bounds
                ' check.
                cAlbumMamezuDraw.DeleteAllMamezu()
        End Select
        cAlbum1.SetAlbumDirty()
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
    End Sub
    ''' <summary>
    ''' Second Mamezu menu, with a different set of command numbers; unlike the first handler, dirty
    ''' marking and undo reservation happen per case, so cases 5, 13 and 14 record no undo step.
    ''' </summary>
    Private Sub mnuMamezuEdit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim iMenuIndex As Integer = CType(sender, ToolStripMenuItem).Tag
        Dim picnum As Integer
        Dim PreKosu As Integer
        Dim TgtpicNum As Integer

        Dim Kosu As Integer

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        On Error Resume Next
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            TgtpicNum = cPublicVar.m_PageNumL
            PreKosu = 0
        Else
            If cPublicVar.m_PageNumL = 0 Then
                Kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                TgtpicNum = 1
                PreKosu = Kosu
            Else
                TgtpicNum = cPublicVar.m_PageNumL
                PreKosu = 0
            End If
        End If
        picnum = cPageAttribute.GetTotalKosu(TgtpicNum - 1) + cPublicVar.m_GetFocusPTCIndex + 1 - PreKosu
        Select Case iMenuIndex
            Case 2  '画像類をコピーする
                ' Clears the slot's displayed picture, copies the object and its file for this
                ' picture number, and then removes the older file for it.
                cPictureShow.PictClear(ExMamezu(cPublicVar.m_GetFocusPTCIndex))
                cAlbumMamezuArray.AlbumMamezuObjectCopyWithFile(picnum)
                cAlbumMamezuDraw.DeleteOlderFile(picnum, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
            Case 4
                Dim Path As String
                Dim Image As Image
                ' The image path is the album temp-data folder, then the Mamezu folder, then the
                ' file name stored for this picture number, joined with no separator added here.
                Path = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder & cAlbumMamezuArray.MamezuPicArray(picnum)
                Image = cAlbumMamezuDraw.CreatePictureFromFile(Path)
                If Image Is Nothing = False Then
                    ' If the clipboard cannot be cleared, the loaded image is disposed and the
                    ' handler leaves without marking the album dirty.
                    If cAlbum1.ClipClear() = False Then
                        Image.Dispose()
                        Exit Sub
                    End If
                    ' A new Bitmap copy goes onto the clipboard, so the loaded image can be
                    ' disposed straight after without affecting the clipboard data.
                    My.Computer.Clipboard.SetImage(New Bitmap(Image))
                    Image.Dispose()
                End If
                cAlbum1.SetAlbumDirty()
            Case 5  'オリジナル写真から読み込む
                ' Loads the picture from its source file and neither marks the album dirty nor
                ' reserves an undo step.
                cAlbumMamezuArray.AlbumMamezuObjectCopyWithFile(picnum)
            Case 7  'クリップボード
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    mClipBoard.MamezuShowFromClipBoard(ExMamezu(cPublicVar.m_GetFocusPTCIndex), picnum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
                End If
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
            Case 8
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuArray.AlbumMamezuPasteObjectWithFile(ExMamezu(cPublicVar.m_GetFocusPTCIndex), picnum)
                End If
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
            Case 10
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.PasteFormerMamezu(ExMamezu(cPublicVar.m_GetFocusPTCIndex), picnum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
                End If
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
            Case 11
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.MamezuOpenFile(ExMamezu(cPublicVar.m_GetFocusPTCIndex), picnum, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
                End If
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
            Case 13
                ' Tells the comment-info dialog it was opened from a Mamezu slot before showing it
                ' modally.
                cAlbumMamezuArray.CallCommentInfoFrom = cAlbumMamezuArray.CallCommentInfo.MM_FromMamezu
                ' Pictures are redrawn only when the dialog is cancelled; the menu enable state is
                ' updated either way.
                If CommentInfo.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then    '***FH16
                    cAlbum1.PictureRenewal()    '***FH16
                End If
                MenuEnablePicHandle(cPublicVar.m_SelectedPicNum) '***ID04A
            Case 14
                ' Pending messages are processed before the format dialog opens, and the form is
                ' repainted after it closes.
                System.Windows.Forms.Application.DoEvents()
                frmFormat.ShowDialog()
                Me.Refresh()
        End Select
    End Sub
    ''' <summary>
    ''' Sets the horizontal alignment of Mamezu text for the page that holds the focused slot, then
    ''' re-aligns the slots and reserves an undo step; it does not mark the album dirty.
    ''' </summary>
    Private Sub mnuMamezuAlignH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim iMenuIndex As Integer = CType(sender, ToolStripMenuItem).Tag
        Dim kosu As Integer
        Dim Page As Integer
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents() '***GE29

        kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        ' Focus indexes below the left page's count belong to the left page, and the rest to the
        ' right one. With kosu 4, index 5 selects page m_PageNumL + 1.
        If cPublicVar.m_GetFocusPTCIndex < kosu Then
            Page = cPublicVar.m_PageNumL
        Else
            Page = cPublicVar.m_PageNumL + 1
        End If

        Select Case iMenuIndex
            Case 0
                ' The value is stored in the style entry picked by the page's layout style, sheet
                ' number and paper flag, so every page sharing that combination changes too. Menu
                ' items 0, 1 and 2 store 0, 2 and 1.
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Page).tmLayoutStyle, cPublicVar.tmPageInfo(Page).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Page).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 0
            Case 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Page).tmLayoutStyle, cPublicVar.tmPageInfo(Page).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Page).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 2
            Case 2
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Page).tmLayoutStyle, cPublicVar.tmPageInfo(Page).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Page).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 1
        End Select
        ' The new alignment takes effect only when ExMamezuAlign re-lays the slots after the style
        ' value is written.
        cAlbum2.ExMamezuAlign()
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
    End Sub
End Class
End Namespace
