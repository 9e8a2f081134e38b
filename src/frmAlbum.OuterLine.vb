' Applies an outer-line choice to whichever text element has focus: header, footer, title,
' comment, Mamezu or picture text. Control runs in a fixed order. The guard flags are checked, the
' focus flags and selection indices fix the page, the layout type and facing-page comparison pick
' the screen slots, the combo index picks the style pair, and then a refresh, a dirty mark and a
' focus call follow. State is shared through static members of cPublicVar, cAlbumLayout, cAlbum1,
' cAlbum2 and the undo helpers, so the order of the writes is part of how the method works. The
' form also has a close handler that pumps pending messages before closing.
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports System.Management
Imports Microsoft.WindowsAPICodePack.Shell
Imports PortableDeviceApiLib

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the outer-line item chosen in the visible combo to the focused element. It writes
    ''' the value into the per-layout style table, mirrors it into the on-screen page slot and, when
    ''' the facing page has the same layout, into that page's slot too. Afterwards it redraws, marks
    ''' the album dirty and flags a text-format change.
    ''' </summary>
    Private Sub DoOuterLine()
        ' Index1 and other_copy are assigned on every path through the layout block below, so
        ' their default of 0 never reaches the style branches unset.
        Dim Index1 As Integer
        ' Holds either a slot number (0 or 1) or -1. Every mirror step below tests it against -1
        ' before using it as an array index.
        Dim other_copy As Integer
        ' Always taken from one of the two outer-line combos. Only values 0 to 6 change the style
        ' table, and comment, Mamezu and picture text use only 0 to 4.
        Dim ItemNum As Integer
        ' Selects the entry in tmPageInfo whose layout style, picture sheet number and paper flag
        ' index into the shared tmStyle table.
        Dim PageNum As Integer

        ' Returns without changes while a redraw or pre-print is in progress, so events raised
        ' during those passes cannot rewrite styles.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        ' All three exits happen before m_FlagDraw is set to True, so leaving early never leaves
        ' the draw flag stuck on.
        If FlagCombo = True Then Exit Sub
        ' m_FlagDraw stays True until after PagePanelRefresh, so any call that arrives during the
        ' redraw leaves at the first guard.
        cAlbumLayout.m_FlagDraw = True
        ' The left page's value is the split point for the focus index across the spread. With 4
        ' on the left, indices 0 to 3 are on the left page and 4 and above are on the right.
        Dim tmPicturesNum As Integer = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        ' Sets the font-setting mode to outer line before any style value is written.
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_OuterLine

        ' If no focus flag is set, PageNum keeps its default of 0 and none of the style branches
        ' below runs. The redraw, dirty mark and format-change flag still happen.
        If FlagHGetFocus = True Then
            ' A header selected index of 0 means the left page. Any other value means the right
            ' page (m_PageNumL + 1).
            If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                ' The focus flags are tested in a fixed order: header, footer, title, comment,
                ' Mamezu, picture. The style block below uses the same order, so PageNum and the
                ' font being written always come from the same element, even if more than one flag
                ' is set.
                PageNum = cPublicVar.m_PageNumL
            Else
                ' For example, with m_PageNumL = 6, a header selected index of 0 gives PageNum 6,
                ' and 1 or any other value gives 7.
                PageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagFGetFocus = True Then
            ' Footer uses the same left/right rule as the header, but reads
            ' m_FlagFooterSelectedIndex instead.
            If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                PageNum = cPublicVar.m_PageNumL
            Else
                ' Any non-zero footer index, not just 1, resolves to the right page.
                PageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagTGetFocus = True Then
            ' Title, comment, Mamezu and picture text all share m_GetFocusPTCIndex. For example,
            ' with 4 on the left page, index 5 puts PageNum on the right page.
            If cPublicVar.m_GetFocusPTCIndex < tmPicturesNum Then
                ' The test is a strict less-than, so an index equal to the left page's count is
                ' already on the right page. With 4 on the left, index 4 gives m_PageNumL + 1.
                PageNum = cPublicVar.m_PageNumL
            Else
                PageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagCGetFocus = True Then
            ' Comment focus uses the same shared index and split as the title branch.
            If cPublicVar.m_GetFocusPTCIndex < tmPicturesNum Then
                PageNum = cPublicVar.m_PageNumL
            Else
                PageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagMamezuGetFocus = True Then
            ' Mamezu focus uses the same shared index and split as the title branch.
            If cPublicVar.m_GetFocusPTCIndex < tmPicturesNum Then
                PageNum = cPublicVar.m_PageNumL
            Else
                PageNum = cPublicVar.m_PageNumL + 1
            End If
        ElseIf FlagPicGetFocus = True Then
            ' Picture-text focus uses the same shared index and split as the title branch.
            If cPublicVar.m_GetFocusPTCIndex < tmPicturesNum Then
                PageNum = cPublicVar.m_PageNumL
            Else
                PageNum = cPublicVar.m_PageNumL + 1
            End If
        End If

        ' Index1 is the on-screen slot being edited: 0 for the left page, 1 for the right.
        ' other_copy is the facing slot to mirror into, or -1 for none. A single-page layout
        ' always edits slot 0 and never mirrors.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            ' In single-page mode, PageNum still selects the style entry, but the result is always
            ' shown in slot 0.
            Index1 = 0 : other_copy = -1
        Else
            ' PageNum equals m_PageNumL exactly when the focused element resolved to the left page
            ' above.
            If PageNum = cPublicVar.m_PageNumL Then
                Index1 = 0
                ' The facing page receives the same values only when both pages use the same
                ' layout. With differing layouts, each page keeps its own style.
                If cPageAttribute.IsLayoutDifferent(PageNum, PageNum + 1) = True Then
                    ' For example, left page 6 and right page 7: if IsLayoutDifferent(6, 7)
                    ' returns True, only slot 0 is updated.
                    other_copy = -1
                Else
                    ' With matching layouts, slot 1 receives the same pair as slot 0, so both
                    ' screen pages show the new outer line.
                    other_copy = 1
                End If
            Else
                ' A right-page element edits slot 1, and the check looks back one page to the left
                ' page.
                Index1 = 1
                ' PageNum - 1 equals m_PageNumL here, so the same pair of pages is compared as in
                ' the left-page branch, only in reverse order.
                If cPageAttribute.IsLayoutDifferent(PageNum, PageNum - 1) = True Then
                    other_copy = -1
                Else
                    ' Mirrors back into the left slot when both pages share a layout.
                    other_copy = 0
                End If
            End If
        End If

        ' A SelectedIndex of -1 matches no ItemNum branch, so the stored style is left as it was
        ' and only the mirror and redraw steps run.
        If ComboOuterLine2.Visible = True Then
            ' Only ComboOuterLine2's visibility is checked. Whenever it is hidden,
            ' ComboOuterLine3's index is used, whether or not that combo is visible.
            ItemNum = ComboOuterLine2.SelectedIndex
        Else
            ' If neither combo has a selection, ItemNum is -1 and the style table is left
            ' unchanged.
            ItemNum = ComboOuterLine3.SelectedIndex
        End If

        ' Sets the undo button text for the element kind before its style is changed.
        If FlagHGetFocus = True Then
            ' Each element branch passes its own EnumPHFTC value, so the undo text matches the
            ' element whose style is written next.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextHeader)
            ' Item mapping shared by every element: 0 sets Style1 = 0 and leaves Style2 untouched.
            ' Items 1 to 4 set Style1 = 1 with Style2 = 0 to 3. Items 5 and 6 set Style1 = 2 with
            ' Style2 = 0 or 1.
            If ItemNum = 0 Then
                ' tmStyle is indexed by layout style, picture sheet number and paper flag. The
                ' value is stored per layout, so every page that shares those three values shares
                ' this setting.
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 0
            ElseIf ItemNum = 1 Then
                ' Item 0 leaves Style2 as it was. For example, going from item 4 (1, 3) to item 0
                ' stores (0, 3), and then item 1 stores (1, 0).
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 0
            ElseIf ItemNum = 2 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 1
            ElseIf ItemNum = 3 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 2
            ElseIf ItemNum = 4 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 3
            ElseIf ItemNum = 5 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 2
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 0
            ElseIf ItemNum = 6 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1 = 2
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2 = 1
            End If

            ' Copies the stored pair into the slot used for drawing. This happens even when no
            ' branch above wrote a value.
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpHeaderStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle1
            ' Style2 is copied even after item 0, so the slot keeps the earlier Style2 next to
            ' Style1 = 0.
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpHeaderStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmStyle2

            ' Mirrors into the facing slot only when other_copy was set above, meaning both pages
            ' share a layout.
            If other_copy <> -1 Then
                ' The facing slot is copied from slot Index1, which was just loaded from tmStyle,
                ' so both slots hold the same pair.
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpHeaderStyle1 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpHeaderStyle1
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpHeaderStyle2 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpHeaderStyle2
            End If

        ElseIf FlagFGetFocus = True Then
            ' Footer focus: the item mapping is the same as for the header, but it writes
            ' tmFooterFont in the table entry chosen by PageNum.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextFooter)
            ' Item 0 clears only Style1 for the footer, as in the header branch.
            If ItemNum = 0 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 0
            ElseIf ItemNum = 1 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 0
            ElseIf ItemNum = 2 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 1
            ElseIf ItemNum = 3 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 2
            ElseIf ItemNum = 4 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 3
            ElseIf ItemNum = 5 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 2
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 0
            ElseIf ItemNum = 6 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1 = 2
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2 = 1
            End If

            ' Loads the footer pair into the edited slot, whether or not an item branch above ran.
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpFooterStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpFooterStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmStyle2

            ' other_copy is -1 in single-page mode or when layouts differ, so the facing footer
            ' pair stays as it was.
            If other_copy <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpFooterStyle1 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpFooterStyle1
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpFooterStyle2 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpFooterStyle2
            End If

        ElseIf FlagTGetFocus = True Then
            ' Title focus handles all seven items, like header and footer, and writes tmTitleFont.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)
            ' Item 0 clears only Style1 for the title, leaving Style2 as it was.
            If ItemNum = 0 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 0
            ElseIf ItemNum = 1 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 0
            ElseIf ItemNum = 2 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 1
            ElseIf ItemNum = 3 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 2
            ElseIf ItemNum = 4 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 3
            ElseIf ItemNum = 5 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 2
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 0
            ElseIf ItemNum = 6 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 2
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = 1
            End If

            ' Loads the title pair into the edited slot from the same table entry that was just
            ' written.
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpTitleStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpTitleStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmStyle2

            ' Mirrors the title pair only when both pages share a layout.
            If other_copy <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpTitleStyle1 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpTitleStyle1
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpTitleStyle2 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpTitleStyle2
            End If

        ElseIf FlagCGetFocus = True Then
            ' Comment focus writes tmCommentFont. Its undo text is set before any value changes.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
            ' Comment, Mamezu and picture text handle only items 0 to 4. For items 5 and 6, the
            ' stored pair stays as it was and is still copied into the slots.
            If ItemNum = 0 Then
                ' Item 0 clears only Style1, so an earlier Style2 from items 1 to 4 stays stored.
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 0
            ElseIf ItemNum = 1 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2 = 0
            ElseIf ItemNum = 2 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2 = 1
            ElseIf ItemNum = 3 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2 = 2
            ElseIf ItemNum = 4 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2 = 3
            End If

            ' Loads the comment pair into the edited slot. For items 5 and 6, this re-copies the
            ' unchanged stored pair.
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpCommentStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpCommentStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmStyle2

            ' Mirrors the comment pair into the facing slot only when other_copy is 0 or 1.
            If other_copy <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpCommentStyle1 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpCommentStyle1
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpCommentStyle2 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpCommentStyle2
            End If
        ElseIf FlagMamezuGetFocus = True Then
            ' Mamezu focus writes tmMamezuFont with the same five-item mapping as the comment
            ' branch.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExMamezu)
            ' Item 0 clears only Style1 for Mamezu.
            If ItemNum = 0 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 0
            ElseIf ItemNum = 1 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2 = 0
            ElseIf ItemNum = 2 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2 = 1
            ElseIf ItemNum = 3 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2 = 2
            ElseIf ItemNum = 4 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2 = 3
            End If

            ' Loads the Mamezu pair into the edited slot, whatever the item number.
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpMamezuStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpMamezuStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmStyle2

            ' Mirrors the Mamezu pair into the facing slot only when other_copy is 0 or 1.
            If other_copy <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpMamezuStyle1 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpMamezuStyle1
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpMamezuStyle2 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpMamezuStyle2
            End If
        ElseIf FlagPicGetFocus = True Then
            ' Picture-text focus writes tmPicFont, also limited to items 0 to 4.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExPic)
            ' Item 0 clears only Style1 for picture text.
            If ItemNum = 0 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 0
            ElseIf ItemNum = 1 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2 = 0
            ElseIf ItemNum = 2 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2 = 1
            ElseIf ItemNum = 3 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2 = 2
            ElseIf ItemNum = 4 Then
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 1
                cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2 = 3
            End If

            ' Loads the picture-text pair into the edited slot, whatever the item number.
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpPicStyle1 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle1
            cAlbumLayout.m_AlbumAngleInfo(Index1).tmpPicStyle2 = cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmPicFont.tmStyle2

            ' Mirrors the picture-text pair into the facing slot only when other_copy is 0 or 1.
            If other_copy <> -1 Then
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpPicStyle1 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpPicStyle1
                cAlbumLayout.m_AlbumAngleInfo(other_copy).tmpPicStyle2 = cAlbumLayout.m_AlbumAngleInfo(Index1).tmpPicStyle2
            End If
        End If

        ' Redraws while m_FlagDraw is still True, so events raised by the refresh cannot re-enter
        ' DoOuterLine.
        cAlbum1.PagePanelRefresh()

        ' Cleared before SetAlbumDirty and HFTCGetFocus, so those calls run with drawing allowed
        ' again.
        cAlbumLayout.m_FlagDraw = False

        ' Runs on every path past the guards, even when no focus flag or item matched, so the
        ' album is marked dirty even when no value changed.
        cAlbum1.SetAlbumDirty()

        ' Called after the dirty mark and before the format-change flag, on every path that gets
        ' past the early exits.
        HFTCGetFocus()
        ' Set last, after the style, slots and redraw are complete.
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only if it is attached to an event elsewhere, for example
    ''' with AddHandler.
    ''' </summary>
    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Lets queued window messages be handled before the form closes.
        Application.DoEvents()
        ' Close raises the form's closing events, and a FormClosing handler can still cancel it.
        Me.Close()
    End Sub

End Class
End Namespace
