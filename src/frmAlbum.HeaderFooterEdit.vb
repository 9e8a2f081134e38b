' Handles the header and footer context menus of the album form. One handler dispatches on the
' clicked menu item's Tag to do one of these: copy the previous page's text, spread the current
' page's text to every page, cut, copy, paste, delete, register selected text as a reusable word,
' or open the format or word dialogs. Two other handlers insert a registered word, one into a
' header or footer box and one into a title or comment box. Page texts live in the shared
' HeaderArray and FooterArray (plain) and RTFHeaderArray and RTFFooterArray, indexed by page
' number. The active area comes from cPublicVar.m_PHFTCSelect, the active box (0 or 1) from
' m_FlagHeaderSelectedIndex or m_FlagFooterSelectedIndex, and the saved caret from
' cAlbum2.m_SelectedStart plus m_SelectedEnd, which holds a selection length rather than an end
' offset.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tag values 0, 1, 2, 3, 4, 5, 6, 8 and 9 have a case below; 7 and any other value match
    ''' nothing and the handler ends after DoEvents. Ret holds a page number in cases 0 and 6, but
    ''' in case 1 it holds the dialog result, and Style holds the source page in case 1.
    ''' </summary>
    Private Sub mnuHFContentsEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim Ret As Integer
        Dim Style As Integer
        Dim i As Integer

        ' The sender must be a ToolStripMenuItem whose Tag converts to Integer, otherwise the cast
        ' throws before any guard runs.
        Index = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)

        ' These guards run before DoEvents, so a draw or pre-print that begins while pending
        ' messages are processed below is not caught by them.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Windows.Forms.Application.DoEvents()
        Select Case Index
            Case 0 'ヘッダ
                '底の余白を変更
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then 'SinglePage 131214 ADD
                    Ret = cPublicVar.m_PageNumL
                ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                    '単ページ／見開きページ混在
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                        If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                            Ret = cPublicVar.m_PageNumL
                        Else
                            Ret = cPublicVar.m_PageNumL + 1
                        End If
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                        If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                            Ret = cPublicVar.m_PageNumL
                        Else
                            Ret = cPublicVar.m_PageNumL + 1
                        End If
                    End If
                Else '半分単ページ
                    ' In the remaining layout page 0 maps to page 1 and the last page to itself,
                    ' whichever box is selected; other pages use the left/right rule. Case 0 is
                    ' tested first, so when m_TotalpageNum is also 0 the result is 1.
                    Select Case cPublicVar.m_PageNumL
                        Case 0
                            Ret = 1
                        Case cPublicVar.m_TotalpageNum
                            Ret = cPublicVar.m_TotalpageNum
                        Case Else
                            If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                                If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                                    Ret = cPublicVar.m_PageNumL
                                Else
                                    Ret = cPublicVar.m_PageNumL + 1
                                End If
                            ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                                If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                                    Ret = cPublicVar.m_PageNumL
                                Else
                                    Ret = cPublicVar.m_PageNumL + 1
                                End If
                            End If
                    End Select
                End If
                ' Example: m_PageNumL = 4 with header box 1 gives Ret = 5. HeaderArray must reach
                ' index 4 and hold text there; both arrays grow to index 5 if shorter, then page
                ' 4's plain and RTF texts are copied to page 5.
                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                    ' A selected index of -1 means no header box is active, so there is no control
                    ' to redraw and nothing is copied.
                    If cPublicVar.m_FlagHeaderSelectedIndex = -1 Then Exit Sub
                    ' Page 1 has no previous page to copy from. Page Ret - 1 must also exist in
                    ' the array and hold text, or nothing is copied. Page Ret's slots are added
                    ' when the texts end before it.
                    If Ret = 1 Then Exit Sub
                    If cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) < Ret - 1 Then Exit Sub
                    ' Each array's bound is checked on its own, so both end up with at least Ret +
                    ' 1 slots before either is written.
                    If cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) < Ret Then ReDim Preserve cPublicVar.HeaderArray(Ret)
                    If cDrawPicture.GetUbound(cPublicVar.RTFHeaderArray, 0) < Ret Then ReDim Preserve cPublicVar.RTFHeaderArray(Ret)
                    If cPublicVar.HeaderArray(Ret - 1) = "" Then Exit Sub

                    ' The undo button text is set only after every early exit has passed, and
                    ' ReserveAlbumReDoUnDo follows once the box has been redrawn, so a refused
                    ' copy leaves the undo state untouched.
                    Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextHeader)

                    'ヘッダー前頁情報をコピー
                    cPublicVar.HeaderArray(Ret) = cPublicVar.HeaderArray(Ret - 1)
                    cPublicVar.RTFHeaderArray(Ret) = cPublicVar.RTFHeaderArray(Ret - 1)

                    ' Redraws the selected box from page Ret - 1's text, which now equals page
                    ' Ret's, using page Ret's header font size.
                    Call cDrawPicture.VerticalAlignment(cPublicVar.HeaderArray(Ret - 1), TextHeader(cPublicVar.m_FlagHeaderSelectedIndex), cPublicVar.m_FlagHeaderSelectedIndex, cPublicVar.TextBoxType.HeaderType, cPageAttribute.GetHeaderFontSize((Ret)), True)
                    ' Puts the caret after the last character with no selection; because
                    ' m_SelectedEnd is a length, 0 means nothing is selected.
                    cAlbum2.m_SelectedStart = TextHeader(cPublicVar.m_FlagHeaderSelectedIndex).Text.Length
                    cAlbum2.m_SelectedEnd = 0
                    TextHeader(cPublicVar.m_FlagHeaderSelectedIndex).SelectionStart = cAlbum2.m_SelectedStart
                    TextHeader(cPublicVar.m_FlagHeaderSelectedIndex).SelectionLength = 0

                    Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Header, 0, 0)
                ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                    ' The footer path repeats the header guards in the same order against
                    ' FooterArray, RTFFooterArray and TextFooter.
                    If cPublicVar.m_FlagFooterSelectedIndex = -1 Then Exit Sub
                    If Ret = 1 Then Exit Sub
                    If cDrawPicture.GetUbound(cPublicVar.FooterArray, 0) < Ret - 1 Then Exit Sub
                    If cDrawPicture.GetUbound(cPublicVar.FooterArray, 0) < Ret Then ReDim Preserve cPublicVar.FooterArray(Ret)
                    If cDrawPicture.GetUbound(cPublicVar.RTFFooterArray, 0) < Ret Then ReDim Preserve cPublicVar.RTFFooterArray(Ret)
                    If cPublicVar.FooterArray(Ret - 1) = "" Then Exit Sub

                    Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextFooter)

                    'フッター前頁情報をコピー
                    cPublicVar.FooterArray(Ret) = cPublicVar.FooterArray(Ret - 1)
                    cPublicVar.RTFFooterArray(Ret) = cPublicVar.RTFFooterArray(Ret - 1)

                    Call cDrawPicture.VerticalAlignment(cPublicVar.FooterArray(Ret - 1), TextFooter(cPublicVar.m_FlagFooterSelectedIndex), cPublicVar.m_FlagFooterSelectedIndex, cPublicVar.TextBoxType.FooterType, cPageAttribute.GetFooterFontSize((Ret)), True)
                    cAlbum2.m_SelectedStart = Len(TextFooter(cPublicVar.m_FlagFooterSelectedIndex).Text)
                    cAlbum2.m_SelectedEnd = 0
                    TextFooter(cPublicVar.m_FlagFooterSelectedIndex).SelectionStart = cAlbum2.m_SelectedStart
                    TextFooter(cPublicVar.m_FlagFooterSelectedIndex).SelectionLength = 0

                    Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
                End If

                ' Any Exit Sub above skips this, so the album is only marked dirty after a real
                ' copy, or when neither header nor footer was active.
                Call cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

            ' Asks for confirmation, then copies the selected box's page text, plain and RTF, to
            ' every page from 1 to m_TotalpageNum.
            Case 1  '全頁に同一情報を入力
                Dim i2 As Integer

                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                    ' Ret temporarily holds the dialog result here, not a page number.
                    Ret = MessageBox.Show("現頁のヘッダ情報を全頁に入力します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                Else
                    Ret = MessageBox.Show("現頁のフッタ情報を全頁に入力します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                End If

                ' MessageBox.Show returns a DialogResult that Option Strict Off lets be stored in
                ' an Integer; DialogResult.No and MsgBoxResult.No share the value 7, so answering
                ' No cancels.
                If Ret = MsgBoxResult.No Then Exit Sub

                Windows.Forms.Application.DoEvents()

                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                    Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextHeader)

                    ' Both arrays are grown to m_TotalpageNum so the loop below can write every
                    ' page slot; slot 0 is never written by that loop.
                    i2 = cPublicVar.m_TotalpageNum

                    If cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) < i2 Then
                        ReDim Preserve cPublicVar.HeaderArray(i2)
                    End If
                    If cDrawPicture.GetUbound(cPublicVar.RTFHeaderArray, 0) < i2 Then
                        ReDim Preserve cPublicVar.RTFHeaderArray(i2)
                    End If

                    ' Style is the page of the selected box, using m_PageNumL for box 0 and
                    ' m_PageNumL + 1 for box 1. For example, m_PageNumL = 4 with box 1 gives Style
                    ' = 5.
                    Style = cPublicVar.m_PageNumL + cPublicVar.m_FlagHeaderSelectedIndex

                    ' When Style falls outside 1 to the upper bound, nothing is copied, yet the
                    ' undo entry is still reserved and the album still marked dirty.
                    If Style >= 1 And Style <= cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) Then
                        ' In double-page and mixed layouts the facing page also gets the text and
                        ' its box is redrawn with font size -1. Style 4 with box 0 copies page 4
                        ' to 5 and redraws box 1; Style 5 with box 1 copies page 5 to 4 and
                        ' redraws box 0.
                        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                            If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                                ' When Style is the last slot there is no facing page to the
                                ' right, so the facing copy and redraw are skipped.
                                If cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) >= Style + 1 Then
                                    cPublicVar.HeaderArray(Style + 1) = cPublicVar.HeaderArray(Style)
                                    cPublicVar.RTFHeaderArray(Style + 1) = cPublicVar.RTFHeaderArray(Style)
                                    Call cDrawPicture.VerticalAlignment(cPublicVar.HeaderArray(Style), TextHeader(1), 1, cPublicVar.TextBoxType.HeaderType, -1, True)
                                End If
                            ElseIf cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) >= Style And Style >= 1 Then
                                ' With Style = 1 this writes slot 0, which the fill loop below
                                ' leaves as it is.
                                cPublicVar.HeaderArray(Style - 1) = cPublicVar.HeaderArray(Style)
                                cPublicVar.RTFHeaderArray(Style - 1) = cPublicVar.RTFHeaderArray(Style)
                                Call cDrawPicture.VerticalAlignment(cPublicVar.HeaderArray(Style), TextHeader(0), 0, cPublicVar.TextBoxType.HeaderType, -1, True)
                            End If
                        End If

                        ' Overwrites every page, including Style itself; when i equals Style the
                        ' entry is copied onto itself, so the source text stays unchanged for
                        ' later iterations.
                        For i = 1 To i2
                            cPublicVar.HeaderArray(i) = cPublicVar.HeaderArray(Style)
                            cPublicVar.RTFHeaderArray(i) = cPublicVar.RTFHeaderArray(Style)
                        Next i
                    End If

                    Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Header, 0, 0)

                ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then

                    Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextFooter)

                    i2 = cPublicVar.m_TotalpageNum

                    If cDrawPicture.GetUbound(cPublicVar.FooterArray, 0) < i2 Then
                        ReDim Preserve cPublicVar.FooterArray(i2)
                    End If
                    If cDrawPicture.GetUbound(cPublicVar.RTFFooterArray, 0) < i2 Then
                        ReDim Preserve cPublicVar.RTFFooterArray(i2)
                    End If

                    ' Same page rule, range check, facing-page copy and fill loop as the header
                    ' path, applied to the footer arrays and TextFooter boxes.
                    Style = cPublicVar.m_PageNumL + cPublicVar.m_FlagFooterSelectedIndex

                    If Style >= 1 And Style <= cDrawPicture.GetUbound(cPublicVar.FooterArray, 0) Then
                        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                            If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                                If cDrawPicture.GetUbound(cPublicVar.FooterArray, 0) >= Style + 1 Then
                                    cPublicVar.FooterArray(Style + 1) = cPublicVar.FooterArray(Style)
                                    cPublicVar.RTFFooterArray(Style + 1) = cPublicVar.RTFFooterArray(Style)
                                    Call cDrawPicture.VerticalAlignment(cPublicVar.FooterArray(Style), TextFooter(1), 1, cPublicVar.TextBoxType.FooterType, -1, True)
                                End If
                            ElseIf cDrawPicture.GetUbound(cPublicVar.FooterArray, 0) >= Style And Style >= 1 Then
                                cPublicVar.FooterArray(Style - 1) = cPublicVar.FooterArray(Style)
                                cPublicVar.RTFFooterArray(Style - 1) = cPublicVar.RTFFooterArray(Style)
                                Call cDrawPicture.VerticalAlignment(cPublicVar.FooterArray(Style), TextFooter(0), 0, cPublicVar.TextBoxType.FooterType, -1, True)
                            End If
                        End If

                        i2 = cPublicVar.m_TotalpageNum

                        For i = 1 To i2
                            cPublicVar.FooterArray(i) = cPublicVar.FooterArray(Style)
                            cPublicVar.RTFFooterArray(i) = cPublicVar.RTFFooterArray(Style)
                        Next i
                    End If

                    Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
                End If

                Call cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

            Case 2 ' 入力内容の編集
                Windows.Forms.Application.DoEvents()
                ' Opens the format dialog modally; no undo, dirty or format-flag handling happens
                ' in this case.
                frmFormat.ShowDialog()

            Case 3 '切り取り
                ' Any exception from reselecting or from the clipboard call is swallowed by the
                ' empty Catch. That also skips every later line of the block, including the undo
                ' reservation, dirty flag and format-flag reset.
                Try
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                        Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextHeader)
                        ' The box gets the saved start and length from cAlbum2 before the cut, so
                        ' the cut works on the recorded range.
                        Call mClipBoard.RichTextBoxReSelect(TextHeader(cPublicVar.m_FlagHeaderSelectedIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        Call mClipBoard.CutClipBoard(TextHeader(cPublicVar.m_FlagHeaderSelectedIndex))
                        Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Header, 0, 0)
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                        Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextFooter)
                        Call mClipBoard.RichTextBoxReSelect(TextFooter(cPublicVar.m_FlagFooterSelectedIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        Call mClipBoard.CutClipBoard(TextFooter(cPublicVar.m_FlagFooterSelectedIndex))
                        Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
                    End If

                    ' Only the saved selection length is cleared; m_SelectedStart keeps its old
                    ' value.
                    cAlbum2.m_SelectedEnd = 0

                    Call cAlbum1.SetAlbumDirty()
                    mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

                Catch
                End Try

            Case 4 'コピー
                ' Unlike cut and paste, this case sets no undo button text and reserves no undo
                ' entry, but the album is still marked dirty. Errors are swallowed the same way.
                Try
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                        Call mClipBoard.RichTextBoxReSelect(TextHeader(cPublicVar.m_FlagHeaderSelectedIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        Call mClipBoard.CopyClipBoard(TextHeader(cPublicVar.m_FlagHeaderSelectedIndex))
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                        Call mClipBoard.RichTextBoxReSelect(TextFooter(cPublicVar.m_FlagFooterSelectedIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        Call mClipBoard.CopyClipBoard(TextFooter(cPublicVar.m_FlagFooterSelectedIndex))
                    End If

                    Call cAlbum1.SetAlbumDirty()

                Catch
                End Try

            Case 5 '貼り付け
                ' Same sequence as cut, with PasteClipBoard in place of CutClipBoard: reselect the
                ' saved range, paste, reserve undo, clear the saved length. An exception skips the
                ' remaining steps.
                Try
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                        Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextHeader)
                        Call mClipBoard.RichTextBoxReSelect(TextHeader(cPublicVar.m_FlagHeaderSelectedIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        Call mClipBoard.PasteClipBoard(TextHeader(cPublicVar.m_FlagHeaderSelectedIndex))
                        Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Header, 0, 0)
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                        Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextFooter)
                        Call mClipBoard.RichTextBoxReSelect(TextFooter(cPublicVar.m_FlagFooterSelectedIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        Call mClipBoard.PasteClipBoard(TextFooter(cPublicVar.m_FlagFooterSelectedIndex))
                        Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
                    End If

                    cAlbum2.m_SelectedEnd = 0

                    Call cAlbum1.SetAlbumDirty()
                    mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

                Catch
                End Try

            ' Ret is worked out exactly as in case 0, so the same layout rules pick the page whose
            ' stored text receives the result.
            Case 6 '削除
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then 'SinglePage 131214 ADD
                    Ret = cPublicVar.m_PageNumL
                ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                    '単ページ／見開きページ混在
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                        If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                            Ret = cPublicVar.m_PageNumL
                        Else
                            Ret = cPublicVar.m_PageNumL + 1
                        End If
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                        If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                            Ret = cPublicVar.m_PageNumL
                        Else
                            Ret = cPublicVar.m_PageNumL + 1
                        End If
                    End If
                Else '半分単ページ
                    Select Case cPublicVar.m_PageNumL
                        Case 0
                            Ret = 1
                        Case cPublicVar.m_TotalpageNum
                            Ret = cPublicVar.m_TotalpageNum
                        Case Else
                            If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                                If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                                    Ret = cPublicVar.m_PageNumL
                                Else
                                    Ret = cPublicVar.m_PageNumL + 1
                                End If
                            ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                                If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                                    Ret = cPublicVar.m_PageNumL
                                Else
                                    Ret = cPublicVar.m_PageNumL + 1
                                End If
                            End If
                    End Select
                End If

                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                    Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextHeader)

                    With TextHeader(cPublicVar.m_FlagHeaderSelectedIndex)
                        .Enabled = True
                        ' An existing selection in the control wins. Only when the control has
                        ' none are the saved start and length from cAlbum2 applied before the
                        ' selected text is replaced with an empty string.
                        If .SelectionLength = 0 Then
                            .SelectionStart = cAlbum2.m_SelectedStart
                            .SelectionLength = cAlbum2.m_SelectedEnd
                            .Select()
                        End If
                        .SelectedText = ""
                        ' Only the plain-text array is written from the box after the deletion.
                        cPublicVar.HeaderArray(Ret) = .Text
                    End With

                    Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Header, 0, 0)

                ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                    Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextFooter)

                    ' Same steps as the header branch, for the selected footer box and
                    ' FooterArray.
                    With TextFooter(cPublicVar.m_FlagFooterSelectedIndex)
                        .Enabled = True
                        If .SelectionLength = 0 Then
                            .SelectionStart = cAlbum2.m_SelectedStart
                            .SelectionLength = cAlbum2.m_SelectedEnd
                            .Select()
                        End If
                        .SelectedText = ""
                        cPublicVar.FooterArray(Ret) = .Text
                    End With

                    Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
                End If

                ' Cleared as after cut and paste, so the next action starts with no saved
                ' selection length.
                cAlbum2.m_SelectedEnd = 0

                Call cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

            ' Applies the saved selection, then stores the selected text in the first empty slot
            ' from 1 to 10 in column m_RegWordTabHF of RegWordArray.
            Case 8 '自動登録
                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                    With TextHeader(cPublicVar.m_FlagHeaderSelectedIndex)
                        .SelectionStart = cAlbum2.m_SelectedStart
                        .SelectionLength = cAlbum2.m_SelectedEnd
                        .Focus()
                        ' When no slot is empty the For loop runs out and leaves i at 11, which
                        ' triggers the warning below. An empty selection is stored as an empty
                        ' string, so that slot still counts as free next time.
                        For i = 1 To 10
                            If cPublicVar.RegWordArray(i, cPublicVar.m_RegWordTabHF) = "" Then
                                cPublicVar.RegWordArray(i, cPublicVar.m_RegWordTabHF) = .SelectedText
                                Exit For
                            End If
                        Next
                        If i = 11 Then
                            MsgBox("これ以上登録できません。", MsgBoxStyle.Exclamation)
                        End If
                    End With
                ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                    ' The footer branch fills the same column of RegWordArray, taking the text
                    ' from the selected footer box instead.
                    With TextFooter(cPublicVar.m_FlagFooterSelectedIndex)
                        .SelectionStart = cAlbum2.m_SelectedStart
                        .SelectionLength = cAlbum2.m_SelectedEnd
                        .Focus()
                        For i = 1 To 10
                            If cPublicVar.RegWordArray(i, cPublicVar.m_RegWordTabHF) = "" Then
                                cPublicVar.RegWordArray(i, cPublicVar.m_RegWordTabHF) = .SelectedText
                                Exit For
                            End If
                        Next
                        If i = 11 Then
                            MsgBox("これ以上登録できません。", MsgBoxStyle.Exclamation)
                        End If
                    End With
                End If

                ' The dirty flag and the MM_RegWord undo entry are set even when the list was full
                ' and nothing was stored.
                Call cAlbum1.SetAlbumDirty()
                Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_RegWord, 0, 0)

            Case 9
                Windows.Forms.Application.DoEvents()
                ' The word dialog is shown modally with this form as its owner.
                frmRegWord.ShowDialog(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Inserts registered word number Tag + 1 from column m_RegWordTabTC into the focused title or
    ''' comment box, replacing the saved selection; Tag 0 selects slot 1. The same drawing and
    ''' pre-print guards apply.
    ''' </summary>
    Private Sub mnuRegWord_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim Kosu As Integer
        Dim PageNum As Integer

        Index = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Windows.Forms.Application.DoEvents()

        Kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
            ' The focused index must be a valid ExTitle index, or nothing happens.
            If cPublicVar.m_GetFocusPTCIndex < 0 Or cPublicVar.m_GetFocusPTCIndex > cDrawPicture.GetUbound(ExTitle, 0) Then Exit Sub

            If cPublicVar.m_GetFocusPTCIndex < Kosu Then
                PageNum = cPublicVar.m_PageNumL
            Else
                PageNum = cPublicVar.m_PageNumL + 1
            End If

            With ExTitle(cPublicVar.m_GetFocusPTCIndex)
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
                .Select()
                ' After the word replaces the selection, the caret goes back to m_SelectedStart,
                ' which is the start of the inserted word, with no selection. m_SelectedEnd is
                ' cleared to match.
                .SelectedText = cPublicVar.RegWordArray(Index + 1, cPublicVar.m_RegWordTabTC)
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = 0
                cAlbum2.m_SelectedEnd = 0
                .Select()
            End With
        ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
            ' Same bounds check and insertion sequence as the title branch, applied to ExComment.
            If cPublicVar.m_GetFocusPTCIndex < 0 Or cPublicVar.m_GetFocusPTCIndex > cDrawPicture.GetUbound(ExComment, 0) Then Exit Sub

            With ExComment(cPublicVar.m_GetFocusPTCIndex)
                If cPublicVar.m_GetFocusPTCIndex < Kosu Then
                    PageNum = cPublicVar.m_PageNumL
                Else
                    PageNum = cPublicVar.m_PageNumL + 1
                End If

                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
                .Select()
                .SelectedText = cPublicVar.RegWordArray(Index + 1, cPublicVar.m_RegWordTabTC)
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = 0
                cAlbum2.m_SelectedEnd = 0
                .Select()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Inserts registered word Tag + 1 from column m_RegWordTabHF into the selected header or
    ''' footer box at the saved caret, reserves an undo entry for that area and resets the
    ''' format-changed flag.
    ''' </summary>
    Private Sub mnuHFRegWord_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim PageNum As Integer

        Index = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Windows.Forms.Application.DoEvents()

        If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
            ' The selected index must be a valid TextHeader index; -1 (no box) fails this check
            ' and nothing is inserted.
            If cPublicVar.m_FlagHeaderSelectedIndex < 0 Or cPublicVar.m_FlagHeaderSelectedIndex > cDrawPicture.GetUbound(TextHeader, 0) Then Exit Sub

            ' Page of the selected box: box 0 is m_PageNumL and any other box is the next page, so
            ' page 8 with box 1 gives 9.
            If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                PageNum = cPublicVar.m_PageNumL
            Else
                PageNum = cPublicVar.m_PageNumL + 1
            End If

            ' That page's stored bold, underline and colour index are copied into cAlbum2 before
            ' the box's text is replaced.
            cAlbum2.m_FontBold = cPageAttribute.GetHeaderFontBold(PageNum)
            cAlbum2.m_FontULine = cPageAttribute.GetHeaderULine(PageNum)
            cAlbum2.m_FontColorIndex = cPageAttribute.GetHeaderFontColor(PageNum)

            With TextHeader(cPublicVar.m_FlagHeaderSelectedIndex)
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
                .Select()
                ' As in mnuRegWord_Click, the caret ends at the start of the inserted word with
                ' the saved length cleared.
                .SelectedText = cPublicVar.RegWordArray(Index + 1, cPublicVar.m_RegWordTabHF)
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = 0
                cAlbum2.m_SelectedEnd = 0
                .Select()
            End With

            Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Header, 0, 0)
        ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
            ' The footer branch mirrors the header branch with TextFooter and the footer attribute
            ' getters.
            If cPublicVar.m_FlagFooterSelectedIndex < 0 Or cPublicVar.m_FlagFooterSelectedIndex > cDrawPicture.GetUbound(TextFooter, 0) Then Exit Sub

            If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                PageNum = cPublicVar.m_PageNumL
            Else
                PageNum = cPublicVar.m_PageNumL + 1
            End If

            cAlbum2.m_FontBold = cPageAttribute.GetFooterFontBold(PageNum)
            cAlbum2.m_FontULine = cPageAttribute.GetFooterULine(PageNum)
            cAlbum2.m_FontColorIndex = cPageAttribute.GetFooterFontColor(PageNum)

            With TextFooter(cPublicVar.m_FlagFooterSelectedIndex)
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
                .Select()
                .SelectedText = cPublicVar.RegWordArray(Index + 1, cPublicVar.m_RegWordTabHF)
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = 0
                cAlbum2.m_SelectedEnd = 0
                .Select()
            End With

            Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
        End If

        ' Runs after either branch, and also when neither header nor footer is active and nothing
        ' else happened.
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
    End Sub

End Class

End Namespace
