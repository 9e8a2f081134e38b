' Applies the font size or font name chosen in the two font combo boxes to whichever album element
' has focus: header, footer, title, comment or picture. The value is stored in the tmStyle entry
' selected by that page's layout style, picture sheet number and paper flag. Each handler first
' works out whether the focused element sits on the left page (m_PageNumL) or the next one. Text
' elements are re-aligned after the change, while picture elements make the handler redraw every
' picture of the shown page or spread. Size changes pass through FontSizeCheck first, and both
' handlers end with HFTCGetFocus and by setting m_FlagTextFormatChanged.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports ClsDefaultPrinter
Imports ExcelReportUtil
Imports FreePhotomasterPro.NET

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form




    '*******************************************************************************
    '　機能：フォントサイズコンボボックス選択時の処理
    '*******************************************************************************
    Private Sub ComboFontSize2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFontSize2.SelectedIndexChanged

        Dim i, k1, index As Integer
        Dim mLoopStart, mLoopEnd As Integer
        Dim page, KosuL, KosuR, KosuOffset, KosuTotal As Integer

        ' While m_FlagDraw, preview or FlagCombo is set, the event is ignored, so no style or
        ' focus state below is touched.
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub 'プレビュー中なので終了
        If FlagCombo = True Then Exit Sub

        ' The left page's element count splits the shared focus index between pages: with 4 items
        ' on the left page, indexes 0 to 3 stay on m_PageNumL and index 4 maps to m_PageNumL + 1.
        KosuTotal = cPageAttribute.GetKosu(m_PageNumL)

        ' Header and footer choose the page from their own selected index (0 means left), while
        ' title, comment and picture share m_GetFocusPTCIndex. If no focus flag is set, page stays
        ' 0.
        If FlagHGetFocus = True Then
            If m_FlagHeaderSelectedIndex = 0 Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        ElseIf FlagFGetFocus = True Then
            If m_FlagFooterSelectedIndex = 0 Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        ElseIf FlagTGetFocus = True Then
            If m_GetFocusPTCIndex < KosuTotal Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        ElseIf FlagCGetFocus = True Then
            If m_GetFocusPTCIndex < KosuTotal Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        ElseIf FlagPicGetFocus = True Then
            If m_GetFocusPTCIndex < KosuTotal Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        End If

        ' Records that a size change is under way; the name handler sets MM_FontName instead.
        m_emFontSetting = FontSetting.MM_FontSize

        ' These bounds are used only by the picture redraw: mLoopStart picks the page whose
        ' preceding total gives the PicArray base, mLoopEnd is how many pictures are redrawn, and
        ' KosuOffset is the first ExPic slot.
        If LayoutType = LayoutPage.SinglePage Then '単ページ枚数設定の時

            mLoopStart = m_PageNumL
            KosuOffset = 0
            mLoopEnd = KosuTotal  '１ページ目のoffsetはゼロなので。　真ん中の線の左側から書くから

        ElseIf LayoutType = LayoutPage.Single_DoublePage Then '単見開きページ枚数設定の時

            KosuR = cPageAttribute.GetKosu(m_PageNumL + 1)
            KosuOffset = 0
            mLoopStart = m_PageNumL
            ' When the left page is the last page there is no right page, so only the left page's
            ' pictures are counted.
            If m_PageNumL = m_TotalpageNum Then
                mLoopEnd = KosuTotal  '１ページ目のoffsetはゼロなので。　真ん中の線の左側から書くから
            Else
                mLoopEnd = KosuTotal + KosuR  '１ページ目のoffsetはゼロなので。　真ん中の線の左側から書くから
            End If

        Else

            KosuR = cPageAttribute.GetKosu(m_PageNumL + 1)
            Select Case m_PageNumL
                ' At page 0 only the right page is redrawn, starting after the left page's slots.
                ' For example, with 2 items on page 0 and 3 on page 1, ExPic(2) to ExPic(4) are
                ' refreshed. Because Select Case takes the first match, this case also wins when
                ' m_TotalpageNum is 0.
                Case 0
                    mLoopStart = 1
                    KosuOffset = KosuTotal
                    mLoopEnd = KosuR
                Case m_TotalpageNum
                    mLoopStart = m_TotalpageNum
                    KosuOffset = 0
                    mLoopEnd = KosuTotal
                Case Else
                    mLoopStart = m_PageNumL
                    KosuOffset = 0
                    mLoopEnd = KosuTotal + KosuR
            End Select

        End If

        k1 = 0

        ' The combo's index is converted into the size value that is stored in the style.
        Dim mfontSize As Integer = retFontSize(ComboFontSize2.SelectedIndex)


        If FlagHGetFocus = True Then
            ' FontSizeCheck returns 0 when the size is accepted. Only then is the style changed
            ' and the text re-aligned, so a rejected size leaves the stored style as it was.
            k1 = FontSizeCheck(page, mfontSize, TextBoxType.HeaderType)
            If k1 = 0 Then
                tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmHeaderFont.tmFontSize = mfontSize
                TextHeaderFooterAlign(TextBoxType.HeaderType)
            End If

        ElseIf FlagFGetFocus = True Then
            k1 = FontSizeCheck(page, mfontSize, TextBoxType.FooterType)
            If k1 = 0 Then
                tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmFooterFont.tmFontSize = mfontSize
                TextHeaderFooterAlign(TextBoxType.FooterType)
            End If

        ElseIf FlagTGetFocus = True Then
            k1 = FontSizeCheck(page, mfontSize, TextBoxType.TitleType)
            If k1 = 0 Then
                tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmTitleFont.tmFontSize = mfontSize
                ExTitleAlign()
            End If

        ElseIf FlagCGetFocus = True Then

            ' For comments the check runs only when the page's layout style is 3 or 4. Otherwise
            ' k1 stays 0 and the size is stored without a check.
            If cPageAttribute.GetLayoutStyle(page) = 3 Or cPageAttribute.GetLayoutStyle(page) = 4 Then
                k1 = FontSizeCheck(page, mfontSize, TextBoxType.CommentType)
            End If


            If k1 = 0 Then
                tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmCommentFont.tmFontSize = mfontSize
                ExCommentAlign()
            End If

        ElseIf FlagPicGetFocus = True Then
            ' Picture captions skip FontSizeCheck. After the undo button is updated and the style
            ' changed, every shown picture is redrawn so that it picks up the new font.
            SetUnDoToolStripButtonText(EnumPHFTC.mm_ExPic)
            tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmPicFont.tmFontSize = mfontSize
            KosuL = cPageAttribute.GetTotalKosu(mLoopStart - 1)
            For i = 1 To mLoopEnd
                ' PicArray is indexed across the whole album from 1 and ExPic per display from 0.
                ' For example, with mLoopStart 3, GetTotalKosu(2) = 10, mLoopEnd 6 and offset 0,
                ' ExPic(0) to ExPic(5) are drawn from PicArray(11) to PicArray(16).
                index = i + KosuL
                PictureShow(ExPic(i - 1 + KosuOffset), PicArray(index), PictureFrom.MM_FromAlbum, 0, True)
            Next

        End If

        HFTCGetFocus()

        ' Set after every change that passes the guards, including rejected sizes and the case
        ' where no focus flag matched.
        m_FlagTextFormatChanged = True

    End Sub


    ''' <summary>
    ''' Finds the text box of the requested element on the requested page and hands it to
    ''' FontSizeCheckEx together with the size combo. Headers and footers use slot 0 or 1. Titles
    ''' and comments use slot 0 for the left page and slot Kosu (the left page's count) for the next
    ''' page, so those arrays hold the left page's boxes first.
    ''' </summary>
    Private Function FontSizeCheck(ByVal PageNum As Integer, tmpFontSize As Integer, _
                            CP As TextBoxType) As Integer

        Dim tmpTextBox As RichTextBoxEx
        Dim selectText As String = String.Empty


        ' For any type not handled below, Nothing is passed on to FontSizeCheckEx.
        tmpTextBox = Nothing

        Dim Kosu As Integer = cPageAttribute.GetKosu(m_PageNumL)

        If CP = TextBoxType.HeaderType Then
            If PageNum = m_PageNumL Then
                tmpTextBox = TextHeader(0)
            Else
                tmpTextBox = TextHeader(1)
            End If
        ElseIf CP = TextBoxType.TitleType Then
            If PageNum = m_PageNumL Then
                tmpTextBox = ExTitle(0)
            Else
                tmpTextBox = ExTitle(Kosu)
            End If
        ElseIf CP = TextBoxType.CommentType Then
            If PageNum = m_PageNumL Then
                tmpTextBox = ExComment(0)
            Else
                tmpTextBox = ExComment(Kosu)
            End If
        ElseIf CP = TextBoxType.FooterType Then
            If PageNum = m_PageNumL Then
                tmpTextBox = TextFooter(0)
            Else
                tmpTextBox = TextFooter(1)
            End If
        End If

        Dim flagCheck As Boolean
        Dim retV As Integer = FontSizeCheckEx(PageNum, tmpFontSize, tmpTextBox, ComboFontSize2, CP)
        ' The result is turned into a Boolean and back, so 0 stays 0 and any nonzero result comes
        ' back as -1.
        flagCheck = CBool(retV)
        ' Clearing m_FlagDraw here keeps later combo events from being swallowed by the guard at
        ' the top of both handlers.
        m_FlagDraw = False

        Return CType(flagCheck, Integer)

    End Function
    '*******************************************************************************
    '　機能：フォントネームコンボボックス選択時の処理
    '*******************************************************************************
    Private Sub ComboFontName2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFontName2.SelectedIndexChanged

        Dim i, index As Integer
        Dim mLoopStart, mLoopEnd As Integer
        Dim page, KosuL, KosuR, KosuOffset, KosuTotal As Integer


        ' These are the same guards as in the size handler, so drawing, preview or FlagCombo
        ' suppresses the change.
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub 'プレビュー中なので終了
        If FlagCombo = True Then Exit Sub

        KosuTotal = cPageAttribute.GetKosu(m_PageNumL)

        If FlagHGetFocus = True Then
            If m_FlagHeaderSelectedIndex = 0 Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        ElseIf FlagFGetFocus = True Then
            If m_FlagFooterSelectedIndex = 0 Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        ElseIf FlagTGetFocus = True Then
            If m_GetFocusPTCIndex < KosuTotal Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        ElseIf FlagCGetFocus = True Then
            If m_GetFocusPTCIndex < KosuTotal Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        ElseIf FlagPicGetFocus = True Then
            If m_GetFocusPTCIndex < KosuTotal Then
                page = m_PageNumL
            Else
                page = m_PageNumL + 1
            End If
        End If


        ' These are the same loop bounds as in the size handler. They are needed only if a picture
        ' caption has focus.
        If LayoutType = LayoutPage.SinglePage Then '単ページ枚数設定の時

            mLoopStart = m_PageNumL
            KosuOffset = 0
            mLoopEnd = KosuTotal  '１ページ目のoffsetはゼロなので。　真ん中の線の左側から書くから
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then '単見開きページ枚数設定の時

            KosuR = cPageAttribute.GetKosu(m_PageNumL + 1)
            KosuOffset = 0
            mLoopStart = m_PageNumL
            If m_PageNumL = m_TotalpageNum Then
                mLoopEnd = KosuTotal  '１ページ目のoffsetはゼロなので。　真ん中の線の左側から書くから
            Else
                mLoopEnd = KosuTotal + KosuR  '１ページ目のoffsetはゼロなので。　真ん中の線の左側から書くから
            End If

        Else
            KosuR = cPageAttribute.GetKosu(m_PageNumL + 1)
            Select Case m_PageNumL
                Case 0
                    mLoopStart = 1
                    KosuOffset = KosuTotal
                    mLoopEnd = KosuR
                Case m_TotalpageNum
                    mLoopStart = m_TotalpageNum
                    KosuOffset = 0
                    mLoopEnd = KosuTotal
                Case Else
                    mLoopStart = m_PageNumL
                    KosuOffset = 0
                    mLoopEnd = KosuTotal + KosuR
            End Select
        End If

        m_emFontSetting = FontSetting.MM_FontName

        ' The style keeps the combo's index rather than a font name string, so the order of the
        ' name list must match how that index is read back.
        Dim FontNumber As Integer = ComboFontName2.SelectedIndex

        ' Name changes have no acceptance check and are stored at once for the focused element.
        If FlagHGetFocus = True Then
            tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmHeaderFont.tmFontName = FontNumber
            TextHeaderFooterAlign(TextBoxType.HeaderType)
        ElseIf FlagFGetFocus = True Then
            tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmFooterFont.tmFontName = FontNumber
            TextHeaderFooterAlign(TextBoxType.FooterType)
        ElseIf FlagTGetFocus = True Then

            tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmTitleFont.tmFontName = FontNumber
            ExTitleAlign()

        ElseIf FlagCGetFocus = True Then
            tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmCommentFont.tmFontName = FontNumber
            ExCommentAlign()
        ElseIf FlagPicGetFocus = True Then
            ' As with sizes, a caption font change redraws every picture of the shown page or
            ' spread from PicArray.
            SetUnDoToolStripButtonText(EnumPHFTC.mm_ExPic)
            tmStyle(tmPageInfo(page).tmLayoutStyle, tmPageInfo(page).tmSelectedPicSheetNum, tmPageInfo(page).tmFlagSelectedPaper).tmPicFont.tmFontName = FontNumber
            KosuL = cPageAttribute.GetTotalKosu(mLoopStart - 1)
            For i = 1 To mLoopEnd
                index = i + KosuL
                PictureShow(ExPic(i - 1 + KosuOffset), PicArray(index), PictureFrom.MM_FromAlbum, 0, True)
            Next

        End If

        HFTCGetFocus()

        m_FlagTextFormatChanged = True

    End Sub
    ''' <summary>
    ''' Both outer line combos share the same work in DoOuterLine, so a change in either one has the
    ''' same effect.
    ''' </summary>
    Private Sub ComboOuterLine2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        DoOuterLine()
    End Sub
    Private Sub ComboOuterLine3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        DoOuterLine()

    End Sub
End Class
End Namespace
