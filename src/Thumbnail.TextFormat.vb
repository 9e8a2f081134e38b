' Handles the text-format and colour toolbar actions of the thumbnail form: horizontal and
' vertical alignment, ULine and bold toggles, the colour drop-downs and the line-input option.
' Each formatting action first refuses to run while cAlbumLayout reports pre-print or drawing. It
' then picks its target from the focus flags, tested in the order header, footer, title, comment,
' picture and, in one handler, Mamezu. Text changes are written into the cPublicVar.tmStyle record
' chosen by the current page's layout style, selected sheet and paper flag, then applied through
' cAlbum2 or cAlbum1. Formatting paths end by returning focus through HFTCGetFocus and raising
' m_FlagTextFormatChanged.
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    'カラー選択用ＰＡＮＥＬ表示フラッグ

    'カラースウォッチで，選択されている色を示す矩形

    Private Sub 右寄せToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        ' Index is the current page number from GetPageNum; its tmPageInfo entry supplies the
        ' layout style, selected sheet number and paper flag that together select the tmStyle
        ' record edited below.
        Index = GetPageNum()

        ' No formatting is allowed while a pre-print or a draw is in progress, so either flag ends
        ' the click with nothing changed.
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        ' Closes the colour selection panel, if it is showing, before the alignment is applied.
        PanelColorVisibleFalse()

        ToolStrip2.Select()
        ' Records horizontal alignment as cAlbum2's current font setting; the other handlers put
        ' the vertical, ULine or bold value in this same field.
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontHAlign

        'ｼｰﾄオプション
        cAlbum2.HAlignToolStripCheck(右寄せToolStripButton2)

        ' Only the first focus flag found True is acted on. For text boxes this handler stores
        ' horizontal code 1 in the font record of the focused box kind.
        If FlagHGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmHeaderFont.tmAlignH = 1
            ' Header and footer share TextHeaderFooterAlign, told apart by the box type, while
            ' title and comment each call their own cAlbum2 routine.
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)
        ElseIf FlagFGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmFooterFont.tmAlignH = 1
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)
        ElseIf FlagTGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmTitleFont.tmAlignH = 1
            cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmCommentFont.tmAlignH = 1
            cAlbum2.ExCommentAlign()
        ElseIf FlagPicGetFocus = True Then
            ' Picture branch: the undo button text is set for the picture kind before the selected
            ' picture's entry in m_PicAlignH is changed to mm_hRight, and PictureRenewal then
            ' redraws it.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExPic)

            cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum) = mObjectCommon.nAlignH.mm_hRight

            'Flag　テキストフォーマットチェンジ
            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

            cAlbum1.PictureRenewal()
        ElseIf FlagMamezuGetFocus = True Then
            ' Mamezu text also receives code 1; this branch exists only in the horizontal handler,
            ' not in the three vertical ones.
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 1
            cAlbum2.ExMamezuAlign()
        End If

        ' Focus returns to the header, footer, title or comment control, and the changed flag
        ' below is raised even when no focus flag matched.
        HFTCGetFocus()

        'Flag　テキストフォーマットチェンジ
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

    End Sub

    ''' <summary>
    ''' Same flow as the horizontal handler but writes the vertical field: code 1 here, 0 in the top
    ''' handler and 2 in the centre handler, with pictures taking mm_vDown, mm_vUp or mm_vCenter.
    ''' </summary>
    Private Sub 下詰めToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        Index = GetPageNum()

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        ToolStrip2.Select()
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontVAlign

        'ｼｰﾄオプション
        cAlbum2.VAlignToolStripCheck(下詰めToolStripButton2)

        ' There is no Mamezu branch, so with that focus only the toolbar check, HFTCGetFocus and
        ' the changed flag take effect.
        If FlagHGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmHeaderFont.tmAlignV = 1
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)
        ElseIf FlagFGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmFooterFont.tmAlignV = 1
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)
        ElseIf FlagTGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmTitleFont.tmAlignV = 1
            cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmCommentFont.tmAlignV = 1
            cAlbum2.ExCommentAlign()
        ElseIf FlagPicGetFocus = True Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExPic)

            ' The picture's vertical alignment is indexed by m_SelectedPicNum, so that value must
            ' be a valid index into m_PicAlignV.
            cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum) = mObjectCommon.nAlignV.mm_vDown
            'Flag　テキストフォーマットチェンジ
            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

            cAlbum1.PictureRenewal()
        End If

        HFTCGetFocus()

        'Flag　テキストフォーマットチェンジ
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

    End Sub

    ''' <summary>
    ''' Top alignment: text boxes store vertical code 0 and pictures store mm_vUp.
    ''' </summary>
    Private Sub 上詰めToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        Index = GetPageNum()

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        ToolStrip2.Select()
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontVAlign

        'ｼｰﾄオプション
        cAlbum2.VAlignToolStripCheck(上詰めToolStripButton2)

        If FlagHGetFocus = True Then
            ' Example: with header focus, tmHeaderFont.tmAlignV of the current page's style record
            ' becomes 0 before TextHeaderFooterAlign is called with the header type.
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmHeaderFont.tmAlignV = 0
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)
        ElseIf FlagFGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmFooterFont.tmAlignV = 0
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)
        ElseIf FlagTGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmTitleFont.tmAlignV = 0
            cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmCommentFont.tmAlignV = 0
            cAlbum2.ExCommentAlign()
        ElseIf FlagPicGetFocus = True Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExPic)

            cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum) = mObjectCommon.nAlignV.mm_vUp
            'Flag　テキストフォーマットチェンジ
            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

            cAlbum1.PictureRenewal()
        End If

        HFTCGetFocus()

        'Flag　テキストフォーマットチェンジ
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

    End Sub

    ''' <summary>
    ''' Vertical centring: text boxes store code 2 and pictures store mm_vCenter.
    ''' </summary>
    Private Sub 上下中央揃えToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        Index = GetPageNum()

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        ToolStrip2.Select()
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontVAlign

        'ｼｰﾄオプション
        cAlbum2.VAlignToolStripCheck(上下中央揃えToolStripButton2)

        If FlagHGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmHeaderFont.tmAlignV = 2
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)
        ElseIf FlagFGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmFooterFont.tmAlignV = 2
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)
        ElseIf FlagTGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmTitleFont.tmAlignV = 2
            cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus = True Then
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmCommentFont.tmAlignV = 2
            cAlbum2.ExCommentAlign()
        ElseIf FlagPicGetFocus = True Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExPic)

            cPicSizeRate.m_PicAlignV(cPublicVar.m_SelectedPicNum) = mObjectCommon.nAlignV.mm_vCenter
            'Flag　テキストフォーマットチェンジ
            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

            cAlbum1.PictureRenewal()
        End If

        HFTCGetFocus()

        'Flag　テキストフォーマットチェンジ
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

    End Sub

    ''' <summary>
    ''' The ULine buttons on ToolStrip2 and ToolStrip3 both end in DoFontULine after the same
    ''' pre-print and draw guards and after hiding the colour panel. ToolStrip2 is selected even
    ''' when the click came from the ToolStrip3 button.
    ''' </summary>
    Private Sub 下線ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        ToolStrip2.Select()

        DoFontULine()
    End Sub

    ''' <summary>
    ''' Behaves exactly like the ToolStrip2 ULine handler above.
    ''' </summary>
    Private Sub 下線ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        ToolStrip2.Select()

        DoFontULine()
    End Sub

    ''' <summary>
    ''' Toggles ULine in one of two modes chosen by cPublicVar.m_FlagAllCtrlFormatChange. When
    ''' False, cAlbum2's m_FontULine is flipped and the align routine of the focused box kind is
    ''' called; when True, the tmULine flag in the page's style record for that box kind is flipped
    ''' and passed to the album through AlbumCharFormatChange.
    ''' </summary>
    Private Sub DoFontULine()
        Dim Index As Integer
        Dim Flag As Boolean

        Index = GetPageNum()

        ' The setting and the flip of m_FontULine come before the mode test, so this cAlbum2 flag
        ' changes in both modes; DoFontBold flips its flag only in the per-selection mode.
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontULine
        cAlbum2.m_FontULine = Not cAlbum2.m_FontULine
        ' Picture focus has no branch here, so with a picture focused only HFTCGetFocus runs and
        ' the changed flag is set.
        If cPublicVar.m_FlagAllCtrlFormatChange = False Then
            If FlagHGetFocus = True Then
                cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)
            ElseIf FlagFGetFocus = True Then
                cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)
            ElseIf FlagTGetFocus = True Then
                cAlbum2.ExTitleAlign()
            ElseIf FlagCGetFocus = True Then
                cAlbum2.ExCommentAlign()
            End If
            HFTCGetFocus()
        Else
            ' Whole-control mode. Example: if tmHeaderFont.tmULine was False, Flag becomes True,
            ' is stored back, and both ULine buttons show checked, keeping ToolStrip2 and
            ' ToolStrip3 in step with the stored style.
            If FlagHGetFocus = True Then
                Flag = cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmHeaderFont.tmULine
                Flag = Not Flag
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmHeaderFont.tmULine = Flag
                下線ToolStripButton2.Checked = Flag
                下線ToolStripButton3.Checked = Flag
                ' Both strips are refreshed so the new Checked state is painted at once.
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()
                ' The change is sent for the page given by Index with the ULine setting and the
                ' header box type.
                cAlbum1.AlbumCharFormatChange(Index, cAlbum2.FontSetting.MM_FontULine, cPublicVar.TextBoxType.HeaderType)
                HFTCGetFocus()
                ' After focus returns, the header box chosen by m_FlagHeaderSelectedIndex gets its
                ' text selection set again from the start and end values kept in cAlbum2.
                With TextHeader(cPublicVar.m_FlagHeaderSelectedIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With

            ElseIf FlagFGetFocus = True Then
                Flag = cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmFooterFont.tmULine
                Flag = Not Flag
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmFooterFont.tmULine = Flag
                下線ToolStripButton2.Checked = Flag
                下線ToolStripButton3.Checked = Flag
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()
                cAlbum1.AlbumCharFormatChange(Index, cAlbum2.FontSetting.MM_FontULine, cPublicVar.TextBoxType.FooterType)
                HFTCGetFocus()
                ' The footer box comes from m_FlagFooterSelectedIndex, whereas the title and
                ' comment boxes below are chosen by m_GetFocusPTCIndex.
                With TextFooter(cPublicVar.m_FlagFooterSelectedIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With

            ElseIf FlagTGetFocus = True Then
                Flag = cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmTitleFont.tmULine
                Flag = Not Flag
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmTitleFont.tmULine = Flag
                下線ToolStripButton2.Checked = Flag
                下線ToolStripButton3.Checked = Flag
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()
                ' Same toggle for the title: the style's tmTitleFont flag is inverted and
                ' AlbumCharFormatChange receives the title type.
                cAlbum1.AlbumCharFormatChange(Index, cAlbum2.FontSetting.MM_FontULine, cPublicVar.TextBoxType.TitleType)
                HFTCGetFocus()
                With ExTitle(cPublicVar.m_GetFocusPTCIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With

            ElseIf FlagCGetFocus = True Then
                Flag = cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmCommentFont.tmULine
                Flag = Not Flag
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmCommentFont.tmULine = Flag
                下線ToolStripButton2.Checked = Flag
                下線ToolStripButton3.Checked = Flag
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()
                cAlbum1.AlbumCharFormatChange(Index, cAlbum2.FontSetting.MM_FontULine, cPublicVar.TextBoxType.CommentType)
                HFTCGetFocus()
                With ExComment(cPublicVar.m_GetFocusPTCIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            End If
        End If
        'Flag　テキストフォーマットチェンジ
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

    End Sub

    ''' <summary>
    ''' The bold buttons on ToolStrip2 and ToolStrip3 both lead to DoFontBold after the same guards
    ''' and panel hiding.
    ''' </summary>
    Private Sub 文字太さToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        ToolStrip2.Select()

        DoFontBold()
    End Sub

    Private Sub 文字太さToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        ToolStrip2.Select()

        DoFontBold()
    End Sub
    ''' <summary>
    ''' Mirrors DoFontULine for bold, using tmFontBold and MM_FontBold. The difference is that
    ''' m_emFontSetting and m_FontBold on cAlbum2 are only touched when m_FlagAllCtrlFormatChange is
    ''' False; in whole-control mode only the style record and both bold buttons are toggled.
    ''' </summary>
    Private Sub DoFontBold()
        Dim Index As Integer
        Dim Flag As Boolean

        Index = GetPageNum()

        If cPublicVar.m_FlagAllCtrlFormatChange = False Then
            cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontBold
            cAlbum2.m_FontBold = Not cAlbum2.m_FontBold
            If FlagHGetFocus = True Then
                cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)
            ElseIf FlagFGetFocus = True Then
                cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)
            ElseIf FlagTGetFocus = True Then
                cAlbum2.ExTitleAlign()
            ElseIf FlagCGetFocus = True Then
                cAlbum2.ExCommentAlign()
            End If
            HFTCGetFocus()
        Else
            ' Whole-control mode reads the current bold flag from the style record of the focused
            ' box kind, so the result depends on the stored style, not on cAlbum2's m_FontBold.
            If FlagHGetFocus = True Then
                Flag = cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmHeaderFont.tmFontBold
                Flag = Not Flag
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmHeaderFont.tmFontBold = Flag
                文字太さToolStripButton2.Checked = Flag
                文字太さToolStripButton3.Checked = Flag
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()
                cAlbum1.AlbumCharFormatChange(Index, cAlbum2.FontSetting.MM_FontBold, cPublicVar.TextBoxType.HeaderType)
                HFTCGetFocus()
                With TextHeader(cPublicVar.m_FlagHeaderSelectedIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With

            ElseIf FlagFGetFocus = True Then
                Flag = cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmFooterFont.tmFontBold
                Flag = Not Flag
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmFooterFont.tmFontBold = Flag
                文字太さToolStripButton2.Checked = Flag
                文字太さToolStripButton3.Checked = Flag
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()
                cAlbum1.AlbumCharFormatChange(Index, cAlbum2.FontSetting.MM_FontBold, cPublicVar.TextBoxType.FooterType)
                HFTCGetFocus()
                With TextFooter(cPublicVar.m_FlagFooterSelectedIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            ElseIf FlagTGetFocus = True Then
                Flag = cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmTitleFont.tmFontBold
                Flag = Not Flag
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmTitleFont.tmFontBold = Flag
                文字太さToolStripButton2.Checked = Flag
                文字太さToolStripButton3.Checked = Flag
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()
                cAlbum1.AlbumCharFormatChange(Index, cAlbum2.FontSetting.MM_FontBold, cPublicVar.TextBoxType.TitleType)
                HFTCGetFocus()
                With ExTitle(cPublicVar.m_GetFocusPTCIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With

            ElseIf FlagCGetFocus = True Then
                ' Example: with comment focus and tmFontBold True, Flag becomes False, both bold
                ' buttons are unchecked, and AlbumCharFormatChange receives the comment type for
                ' page Index.
                Flag = cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmCommentFont.tmFontBold
                Flag = Not Flag
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(Index).tmLayoutStyle, cPublicVar.tmPageInfo(Index).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(Index).tmFlagSelectedPaper).tmCommentFont.tmFontBold = Flag
                文字太さToolStripButton2.Checked = Flag
                文字太さToolStripButton3.Checked = Flag
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()
                cAlbum1.AlbumCharFormatChange(Index, cAlbum2.FontSetting.MM_FontBold, cPublicVar.TextBoxType.CommentType)
                HFTCGetFocus()
                With ExComment(cPublicVar.m_GetFocusPTCIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            End If

        End If
        'Flag　テキストフォーマットチェンジ
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

    End Sub

    '区切る
    Private Sub フォントの色ToolStripSplitButton2_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton2.ButtonClick
        ' Clicking the main part of the split button only focuses ToolStrip2 and closes the colour
        ' panel; the panel is opened from the DropDownOpening handlers below.
        ToolStrip2.Select()
        PanelColorVisibleFalse()
    End Sub
    Private Sub フォントの色ToolStripSplitButton3_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton3.ButtonClick
        ToolStrip2.Select()
        PanelColorVisibleFalse()
    End Sub
    Private Sub PanelColor_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelColor.LostFocus
    End Sub
    ''' <summary>
    ''' Paints the colour panel: a raised 3D border over the whole client area, then a black outline
    ''' around SelectedLabelColorRect; while that rectangle is empty no outline is drawn.
    ''' </summary>
    Private Sub PanelColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelColor.Paint

        ' Width and height come from the sender panel's client rectangle, so the border follows
        ' the panel's current size.
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)

        If Not SelectedLabelColorRect.IsEmpty Then
            e.Graphics.DrawRectangle(Pens.Black, SelectedLabelColorRect)
        End If

    End Sub
    ''' <summary>
    ''' Switches the line-input mode from the Tag of the radio button that raised the event; the Tag
    ''' is converted with CInt.
    ''' </summary>
    Private Sub OptGyokan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim index As Integer
        Dim i As Integer

        index = CInt(CType(sender, RadioButton).Tag)
        ' Changes are ignored while an album is being saved or opened, and while
        ' cPublicVar.m_FlagOpt is True.
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        If cPublicVar.m_FlagOpt = True Then Exit Sub

        ' Only the button becoming checked acts: Tag 0 clears m_FlagStepByStepInput and calls
        ' RemoveVBLF, Tag 1 sets it and calls AttachVBLF, and any other Tag changes no mode but
        ' still repaints the comments.
        If CType(sender, RadioButton).Checked = True Then
            Select Case index
                Case 0
                    cPublicVar.m_FlagStepByStepInput = False
                    cAlbum1.RemoveVBLF(True)
                Case 1
                    cPublicVar.m_FlagStepByStepInput = True
                    cAlbum1.AttachVBLF(True)
            End Select

            ' Every comment control from index 0 to the upper bound that GetUbound reports for
            ' dimension 0 is repainted to show the new mode.
            For i = 0 To cDrawPicture.GetUbound(ExComment, 0)
                ExComment(i).Refresh()
            Next i

        End If

        ' SetAlbumDirty runs on every event that passes the two guards, including events where the
        ' sender was unchecked.
        cAlbum1.SetAlbumDirty()

    End Sub

    '区切る
    Private Sub 枠線の色ToolStripSplitButton2_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles 枠線の色ToolStripSplitButton2.ButtonClick
        ' As with the font colour split buttons, a click on the button part only focuses
        ' ToolStrip2 and closes the colour panel.
        ToolStrip2.Select()
        PanelColorVisibleFalse()
    End Sub
    Private Sub 枠線の色ToolStripSplitButton3_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles 枠線の色ToolStripSplitButton3.ButtonClick
        ToolStrip2.Select()
        PanelColorVisibleFalse()
    End Sub

    ''' <summary>
    ''' Opening the border colour drop-down toggles the colour panel: if FlagPanelColorShow is True
    ''' the panel is hidden and the flag cleared; otherwise the border colour target is recorded and
    ''' ShowPicColor is called with this split button.
    ''' </summary>
    Private Sub 枠線の色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 枠線の色ToolStripSplitButton2.DropDownOpening

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        ' When the panel is marked as shown, opening the drop-down only closes it and returns
        ' without recording a target.
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False

            Exit Sub
        End If


        ToolStrip2.Select()

        ' m_ColorSelect is shared state set before ShowPicColor, which also receives the same
        ' target as an argument.
        cPublicVar.m_ColorSelect = cPublicVar.EnumColorSelect.mm_BorderColor

        ShowPicColor(枠線の色ToolStripSplitButton2, cPublicVar.EnumColorSelect.mm_BorderColor)

    End Sub


    '*******************************************************************************
    '機能:アルバム枠線色設定
    '*******************************************************************************
    Private Sub 枠線の色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 枠線の色ToolStripSplitButton3.DropDownOpening

        ' Same guards and toggle as the ToolStrip2 border colour drop-down, but the ToolStrip3
        ' split button is passed to ShowPicColor.
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False

            Exit Sub
        End If


        ToolStrip2.Select()

        cPublicVar.m_ColorSelect = cPublicVar.EnumColorSelect.mm_BorderColor

        ShowPicColor(枠線の色ToolStripSplitButton3, cPublicVar.EnumColorSelect.mm_BorderColor)

    End Sub

    ''' <summary>
    ''' Font colour drop-down: the same toggle logic, with m_ColorSelect and the ShowPicColor target
    ''' set to mm_FontColor.
    ''' </summary>
    Private Sub フォントの色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton2.DropDownOpening

        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False

            Exit Sub
        End If


        ToolStrip2.Select()

        cPublicVar.m_ColorSelect = cPublicVar.EnumColorSelect.mm_FontColor

        ShowPicColor(フォントの色ToolStripSplitButton2, cPublicVar.EnumColorSelect.mm_FontColor)

    End Sub

    Private Sub フォントの色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton3.DropDownOpening

        ' ToolStrip3 version of the font colour drop-down; it still selects ToolStrip2 before the
        ' panel is shown.
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub

        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False

            Exit Sub
        End If


        ToolStrip2.Select()

        cPublicVar.m_ColorSelect = cPublicVar.EnumColorSelect.mm_FontColor

        ShowPicColor(フォントの色ToolStripSplitButton3, cPublicVar.EnumColorSelect.mm_FontColor)


    End Sub

End Class
End Namespace
