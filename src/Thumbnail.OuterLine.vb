' Applies the outline choice from a combo box to whichever text element has focus: the header,
' footer, title, comment, Mamezu element or picture text. The routine finds which page of the
' spread holds that element and maps the combo index onto a pair of style codes. It writes that
' pair into the shared style table entry chosen by the page's layout style, picture sheet number
' and paper flag. The pair is also cached in the per-side angle info, and copied to the facing
' side when the two pages are not reported as differing in layout. All of this runs under the
' m_FlagDraw guard, which is raised before the writes and lowered after the page panel refresh;
' the album is then marked dirty and a text-format change is flagged.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------
    '	概要			：縁取り変更
    '----------------------------------------------------------------------
    Private Sub DoOuterLine()
        ' Item count that GetKosu reports for the left page. Element indices below it are treated
        ' as lying on the left page.
        Dim wMaxPage As Integer
        ' Side index into m_AlbumAngleInfo for the focused page: 0 for the left or only page, 1
        ' for the right page.
        Dim AnyNum As Integer
        ' Selected combo index, which the Select Case blocks below turn into a Style1/Style2 pair.
        Dim TmpStyle1 As Integer
        ' Page that owns the focused element, either m_PageNumL or the page after it. It keeps the
        ' Integer default of 0 when none of the focus flags is set.
        Dim TmpPageNum As Integer
        ' Side index of the facing page whose cached styles are mirrored, or -1 when nothing is
        ' mirrored.
        Dim BackPageNum As Integer

        ' Leave at once while a draw is in progress, so the style data is not changed during a
        ' refresh. This method raises the same flag itself below and lowers it after its own
        ' refresh.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        ' Also return untouched while m_FlagPrePrint is set; nothing has been modified yet at this
        ' point.
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        ' A set FlagCombo likewise stops the call before any shared state is written.
        If FlagCombo Then Exit Sub

        ' Raise the draw flag before touching shared style data. Any call that arrives before the
        ' flag is cleared returns at the first check above.
        cAlbumLayout.m_FlagDraw = True

        ' Count for the left page only. It is the boundary used by the title, comment, Mamezu and
        ' picture branches. Example: with a count of 4, focus index 3 stays on m_PageNumL and
        ' index 4 moves to m_PageNumL + 1.
        wMaxPage = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        ' Record the outline as the font setting being edited. This happens even when no focus
        ' flag below is set.
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_OuterLine

        ' Resolve the page that owns the focused element. The header and footer use their own
        ' selected index; the other kinds compare the shared focus index with wMaxPage. The flags
        ' are tested in the same order here and in the chain below, so if several are set, the
        ' first one decides both the page and the element that is changed.
        If FlagHGetFocus Then
            If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                TmpPageNum = cPublicVar.m_PageNumL
            Else
                ' Any nonzero header index, not only 1, selects the right-hand page.
                TmpPageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagFGetFocus Then
            ' The footer follows the header rule: index 0 selects the left page, and anything else
            ' selects the page after it.
            If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                TmpPageNum = cPublicVar.m_PageNumL
            Else
                TmpPageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagTGetFocus Then
            ' The title, comment, Mamezu and picture branches all repeat this comparison of
            ' m_GetFocusPTCIndex against the left page's count.
            If cPublicVar.m_GetFocusPTCIndex < wMaxPage Then
                TmpPageNum = cPublicVar.m_PageNumL
            Else
                TmpPageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagCGetFocus Then
            If cPublicVar.m_GetFocusPTCIndex < wMaxPage Then
                TmpPageNum = cPublicVar.m_PageNumL
            Else
                TmpPageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagMamezuGetFocus Then
            If cPublicVar.m_GetFocusPTCIndex < wMaxPage Then
                TmpPageNum = cPublicVar.m_PageNumL
            Else
                TmpPageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagPicGetFocus Then
            If cPublicVar.m_GetFocusPTCIndex < wMaxPage Then
                TmpPageNum = cPublicVar.m_PageNumL
            Else
                TmpPageNum = cPublicVar.m_PageNumL + 1
            End If
        End If

        ' Choose the side index and the mirror target. A single-page layout always uses side 0 and
        ' mirrors nothing.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            AnyNum = 0
            BackPageNum = -1
        Else
            ' On a spread, the left page is compared with the next page and the right page with
            ' the previous one.
            If TmpPageNum = cPublicVar.m_PageNumL Then
                AnyNum = 0
                ' Mirror into side 1 only when IsLayoutDifferent reports the two pages alike;
                ' otherwise the facing side keeps its own cached styles. Example: a focused left
                ' page with alike pages gives AnyNum 0 and BackPageNum 1.
                If cPageAttribute.IsLayoutDifferent(TmpPageNum, TmpPageNum + 1) Then
                    BackPageNum = -1
                Else
                    BackPageNum = 1
                End If
            Else
                ' The right page writes side 1 of the angle info cache.
                AnyNum = 1
                ' Alike pages give AnyNum 1 and BackPageNum 0. Different layouts give -1, so only
                ' side 1 is updated.
                If cPageAttribute.IsLayoutDifferent(TmpPageNum, TmpPageNum - 1) Then
                    BackPageNum = -1
                Else
                    BackPageNum = 0
                End If
            End If
        End If

        ' Read whichever outline combo is visible; both combos feed the same index mapping below.
        ' With no selection, SelectedIndex is -1 and no Case matches, so the stored styles stay as
        ' they were, but the refresh and dirty marking still run.
        If ComboOuterLine2.Visible = True Then
            TmpStyle1 = ComboOuterLine2.SelectedIndex
        Else
            TmpStyle1 = ComboOuterLine3.SelectedIndex
        End If

        ' Each branch labels the undo button with its element kind, applies the mapping to that
        ' element's font entry, then copies the result into the angle info cache.
        If FlagHGetFocus Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextHeader)

            ' Index to (Style1, Style2): 0 gives (0, unchanged), 1 gives (1,0), 2 gives (1,1), 3
            ' gives (1,2), 4 gives (1,3), 5 gives (2,0) and 6 gives (2,1). Case 0 writes only
            ' Style1, so the earlier Style2 stays in the table. Example: index 4 leaves Style1 = 1
            ' and Style2 = 3.
            Select Case TmpStyle1
                Case 0
                    ' The entry is addressed by the page's layout style, picture sheet number and
                    ' paper flag, not by page number, so any page with the same three keys reads
                    ' these values. All three keys must come from the same TmpPageNum so that the
                    ' write and the read-back hit one entry.
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 0
                Case 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 0
                Case 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 1
                Case 3
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 2
                Case 4
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 3
                Case 5
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 0
                Case 6
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 1
            End Select

            ' The cache is read back from the table rather than set from TmpStyle1. It therefore
            ' also holds values that no Case touched, such as Style2 after index 0.
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpHeaderStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpHeaderStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2
            ' Mirror into the facing side only when a target was chosen above; -1 means this side
            ' alone is updated.
            If BackPageNum <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpHeaderStyle1 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpHeaderStyle1
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpHeaderStyle2 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpHeaderStyle2
            End If
        ElseIf FlagFGetFocus Then
            ' The footer uses the same seven-case mapping as the header, applied to tmFooterFont
            ' and the footer cache fields.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextFooter)
            Select Case TmpStyle1
                Case 0
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 0
                Case 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 0
                Case 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 1
                Case 3
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 2
                Case 4
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 3
                Case 5
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 0
                Case 6
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 1
            End Select
            ' Cache the footer pair for the focused side from the table entry just written.
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpFooterStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpFooterStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2
            ' The footer is copied to the facing side under the same BackPageNum rule as the
            ' header.
            If BackPageNum <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpFooterStyle1 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpFooterStyle1
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpFooterStyle2 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpFooterStyle2
            End If
        ElseIf FlagTGetFocus Then
            ' The title uses the same seven-case mapping on tmTitleFont.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)
            Select Case TmpStyle1
                Case 0
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 0
                Case 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 0
                Case 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 1
                Case 3
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 2
                Case 4
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 3
                Case 5
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 0
                Case 6
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 1
            End Select

            ' Cache the title pair for the focused side, read back from the shared entry.
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpTitleStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpTitleStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2
            ' The title is mirrored to the facing side only when the page layouts were found
            ' alike.
            If BackPageNum <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpTitleStyle1 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpTitleStyle1
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpTitleStyle2 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpTitleStyle2
            End If
        ElseIf FlagCGetFocus Then
            ' Comment text handles only indices 0 to 4. An index of 5 or 6 matches no Case and
            ' leaves tmCommentFont unchanged, while the cache below still copies the stored
            ' values.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
            Select Case TmpStyle1
                Case 0
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 0
                Case 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2 = 0
                Case 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2 = 1
                Case 3
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2 = 2
                Case 4
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2 = 3
            End Select
            ' The comment cache takes whatever the table now holds, changed or not.
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpCommentStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpCommentStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2
            ' Mirror the comment pair under the same facing-side rule.
            If BackPageNum <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpCommentStyle1 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpCommentStyle1
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpCommentStyle2 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpCommentStyle2
            End If
            '------------------------------------------------------------------------------------------------ 23/07/27
        ElseIf FlagMamezuGetFocus Then
            ' The Mamezu element uses the same five-case mapping as comments, on tmMamezuFont;
            ' indices 5 and 6 change nothing.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExMamezu)
            Select Case TmpStyle1
                Case 0
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 0
                Case 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2 = 0
                Case 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2 = 1
                Case 3
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2 = 2
                Case 4
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2 = 3
            End Select
            ' Cache the Mamezu pair for the focused side.
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpMamezuStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpMamezuStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2
            ' Mirror the Mamezu pair only when the pages were found alike.
            If BackPageNum <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpMamezuStyle1 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpMamezuStyle1
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpMamezuStyle2 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpMamezuStyle2
            End If
        ElseIf FlagPicGetFocus Then
            ' Picture text likewise handles only 0 to 4 and writes tmPicFont.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExPic)
            Select Case TmpStyle1
                Case 0
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 0
                Case 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2 = 0
                Case 2
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2 = 1
                Case 3
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2 = 2
                Case 4
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 1
                    cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2 = 3
            End Select
            ' Cache the picture text pair for the focused side.
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpPicStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpPicStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(TmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(TmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(TmpPageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2
            ' The picture text pair is mirrored to the facing side only when BackPageNum was set
            ' above.
            If BackPageNum <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpPicStyle1 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpPicStyle1
                cAlbumLayout.m_AlbumAngleInfo(BackPageNum).tmpPicStyle2 = cAlbumLayout.m_AlbumAngleInfo(AnyNum).tmpPicStyle2
            End If
        End If

        ' Redraw the page panel while m_FlagDraw is still raised, so a call that arrives during
        ' the redraw returns at the first guard.
        cAlbum1.PagePanelRefresh()

        ' Lower the draw flag only after the refresh. The early exits above all return before the
        ' flag was raised, so this is the one place that lowers it.
        cAlbumLayout.m_FlagDraw = False

        ' Mark the album modified. This runs whenever the guards pass, even if the selected index
        ' changed no style value.
        cAlbum1.SetAlbumDirty()

        ' Called only after m_FlagDraw is back to False and all style writes and the redraw are
        ' done.
        HFTCGetFocus()

        ' Flag the text-format change last, after both the data and the display have been updated.
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True
    End Sub


End Class
End Namespace
