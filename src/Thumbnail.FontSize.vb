' Applies a newly chosen font size to whichever header, footer, title, comment or picture box has
' focus, on the left or right page of the current spread. It stores the size in the shared tmStyle
' table and then redraws or realigns the affected boxes. Header, footer, title and comment sizes
' are applied only when FontSizeCheck, through FontSizeCheckEx, accepts them. The outer-line combo
' handlers hand straight off to DoOuterLine.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
#Region "サムネイル設定ウィンドウ"

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    '文字列入力関連

    ' Flags used by the GotFocus/LostFocus events
    ' Checks with which control the focus was entered 


    '抽象フォントサイズコンボボックス用

#Region "                ***  文字入力枠関連の操作用コード  ***"

    ' 
    ' PRIVATE SUB
    ' Fire when selecting a new font size  -  character management
    ' Instantly redraw the text in the text box
    ' PRIVATEサブ
    ' フォントサイズの選択が変わったら発生  -　文字管理
    ' 文字入力枠の中の文字を即座に再描画 
    ' 
    Private Sub ComboFontSize2_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Any of these flags makes the handler ignore the selection, so setting the combo from
        ' code while one is raised does not write a size back.
        If m_FlagDraw = True Then Return
        If m_FlagPrePrint = True Then Return
        If FlagCombo = True Then Return
        Dim PageCount As Integer
        ' htCP is the number of boxes on the left page. Box indexes below it belong to the left
        ' page and the rest to the right page.
        Dim htCP As Integer = cPageAttribute.GetKosu(m_PageNumL) '数を計算
        Dim kosuFrom As Integer
        Dim kosuTo As Integer
        Dim totalKosu As Integer
        Dim totalKosuValue As Integer
        Dim TargetPageNum As Integer
        Dim tmpFontsize As Integer

        '該当ページをテンポラリに取得
        If FlagHGetFocus = True Then
            ' Header and footer each have one box per page, so their selected index alone picks
            ' the page: 0 means the left page, anything else means the right. If no focus flag is
            ' set, TargetPageNum stays 0.
            If m_FlagHeaderSelectedIndex = 0 Then
                TargetPageNum = m_PageNumL
            Else
                TargetPageNum = m_PageNumL + 1
            End If
        ElseIf FlagFGetFocus = True Then
            If m_FlagFooterSelectedIndex = 0 Then
                TargetPageNum = m_PageNumL
            Else
                TargetPageNum = m_PageNumL + 1
            End If
        ElseIf FlagTGetFocus = True Then
            ' Title, comment and picture boxes are numbered across both pages. For example, with
            ' htCP = 3, index 3 is the first box on the right page.
            If m_GetFocusPTCIndex < htCP Then
                TargetPageNum = m_PageNumL
            Else
                TargetPageNum = m_PageNumL + 1
            End If
        ElseIf FlagCGetFocus = True Then
            If m_GetFocusPTCIndex < htCP Then
                TargetPageNum = m_PageNumL
            Else
                TargetPageNum = m_PageNumL + 1
            End If
        ElseIf FlagPicGetFocus = True Then
            If m_GetFocusPTCIndex < htCP Then
                TargetPageNum = m_PageNumL
            Else
                TargetPageNum = m_PageNumL + 1
            End If
        End If

        m_emFontSetting = FontSetting.MM_FontSize 'フォントサイズをセットするように設定
        ' kosuFrom, kosuTo and totalKosu are only read by the picture branch. They give the first
        ' page, the offset into ExPic and the number of pictures to redraw for the visible spread.
        If LayoutType = LayoutPage.SinglePage Then
            kosuFrom = m_PageNumL
            kosuTo = 0
            totalKosu = htCP
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            Dim kosuR As Integer = cPageAttribute.GetKosu(m_PageNumL + 1)
            kosuTo = 0
            kosuFrom = m_PageNumL
            If m_PageNumL = m_TotalpageNum Then
                totalKosu = htCP
            Else
                totalKosu = htCP + kosuR
            End If
        Else
            Dim kosuR As Integer = cPageAttribute.GetKosu(m_PageNumL + 1)
            Select Case m_PageNumL
                ' On page 0 only the right page's kosuR pictures are counted, and drawing starts
                ' at ExPic(htCP), after the left page's boxes.
                Case 0
                    kosuFrom = 1
                    kosuTo = htCP
                    totalKosu = kosuR
                    Exit Select
                ' On the last page there is no right page, so only the left page's boxes are
                ' redrawn.
                Case m_TotalpageNum
                    kosuFrom = m_TotalpageNum
                    kosuTo = 0
                    totalKosu = htCP
                    Exit Select
                Case Else
                    kosuFrom = m_PageNumL
                    kosuTo = 0
                    totalKosu = htCP + kosuR
                    Exit Select
            End Select
        End If

        '抽象フォントサイズ判定
        Dim fs As Integer = 0
        ' The combo index is turned into an actual size by retFontSize before any check or store.
        tmpFontsize = retFontSize(ComboFontSize2.SelectedIndex)

        If FlagHGetFocus = True Then
            fs = FontSizeCheck(TargetPageNum, tmpFontsize, TextBoxType.HeaderType)
            If fs = 0 Then
                ' The size is stored per combination of layout style, picture sheet and paper flag
                ' taken from the target page. It is not stored per page.
                tmStyle(tmPageInfo(TargetPageNum).tmLayoutStyle, tmPageInfo(TargetPageNum).tmSelectedPicSheetNum, tmPageInfo(TargetPageNum).tmFlagSelectedPaper).tmHeaderFont.tmFontSize = tmpFontsize
                TextHeaderFooterAlign(TextBoxType.HeaderType)
            End If
        ElseIf FlagFGetFocus = True Then
            fs = FontSizeCheck(TargetPageNum, tmpFontsize, TextBoxType.FooterType)
            If fs = 0 Then
                tmStyle(tmPageInfo(TargetPageNum).tmLayoutStyle, tmPageInfo(TargetPageNum).tmSelectedPicSheetNum, tmPageInfo(TargetPageNum).tmFlagSelectedPaper).tmFooterFont.tmFontSize = tmpFontsize
                TextHeaderFooterAlign(TextBoxType.FooterType)
            End If
        ElseIf FlagTGetFocus = True Then
            fs = FontSizeCheck(TargetPageNum, tmpFontsize, TextBoxType.TitleType)
            If fs = 0 Then
                tmStyle(tmPageInfo(TargetPageNum).tmLayoutStyle, tmPageInfo(TargetPageNum).tmSelectedPicSheetNum, tmPageInfo(TargetPageNum).tmFlagSelectedPaper).tmTitleFont.tmFontSize = tmpFontsize
                ExTitleAlign()
            End If
        ElseIf FlagCGetFocus = True Then
            ' The size check runs only for layout styles 3 and 4. In any other style, fs stays 0
            ' and the size is applied without a check.
            If GetLayoutStyle(TargetPageNum) = 3 Or GetLayoutStyle(TargetPageNum) = 4 Then
                fs = FontSizeCheck(TargetPageNum, tmpFontsize, TextBoxType.CommentType)
            End If
            If fs = 0 Then
                tmStyle(tmPageInfo(TargetPageNum).tmLayoutStyle, tmPageInfo(TargetPageNum).tmSelectedPicSheetNum, tmPageInfo(TargetPageNum).tmFlagSelectedPaper).tmCommentFont.tmFontSize = tmpFontsize
                ExCommentAlign()
            End If
        ElseIf FlagPicGetFocus = True Then
            SetUnDoToolStripButtonText(EnumPHFTC.mm_ExPic) 'アンドゥリドゥボタン名前セッティング

            ' Picture captions skip the size check and redraw every visible picture instead of
            ' realigning one box.
            tmStyle(tmPageInfo(TargetPageNum).tmLayoutStyle, tmPageInfo(TargetPageNum).tmSelectedPicSheetNum, tmPageInfo(TargetPageNum).tmFlagSelectedPaper).tmPicFont.tmFontSize = tmpFontsize
            PageCount = cPageAttribute.GetTotalKosu(kosuFrom - 1)
            For I As Integer = 1 To totalKosu
                Dim no As Integer = I + PageCount
                PictureShow(ExPic(I - 1 + kosuTo), PicArray(no), cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True) '選択した写真を表示
            Next
        End If


        ' Focus handling and the changed-format flag run even when the check rejected the size.
        HFTCGetFocus()
        m_FlagTextFormatChanged = True
    End Sub


    ' PRIVATE FUNCTION
    ' Check the font size 
    ' Return -1 if font size can't be changed 
    ' PRIVATE FUNCTION
    ' フォントサイズのチェック
    ' フォントサイズをセットできない場合は -1を返す
    Private Function FontSizeCheck(PageNum As Integer, tmpFontSize As Integer, CP As TextBoxType) As Integer

        Dim rtn As Boolean
        Dim tmh As Integer
        Dim str As String = String.Empty
        Dim tm As RichTextBoxEx = Nothing

        ' tmh, the left page's box count, is the index of the right page's first title or comment
        ' box.
        tmh = GetKosu(m_PageNumL)
        If CP = TextBoxType.HeaderType Then
            If PageNum = m_PageNumL Then
                tm = TextHeader(0)
            Else
                tm = TextHeader(1)
            End If
        ElseIf CP = TextBoxType.TitleType Then
            If PageNum = m_PageNumL Then
                tm = ExTitle(0)
            Else
                tm = ExTitle(tmh)
            End If
        ElseIf CP = TextBoxType.CommentType Then
            If PageNum = m_PageNumL Then
                tm = ExComment(0)
            Else
                tm = ExComment(tmh)
            End If
        ElseIf CP = TextBoxType.FooterType Then
            If PageNum = m_PageNumL Then
                tm = TextFooter(0)
            Else
                tm = TextFooter(1)
            End If
        End If

        ' FontSizeCheckEx decides for the chosen box and the combo. Any nonzero result is reported
        ' as -1, and the caller then skips storing the size.
        rtn = (FontSizeCheckEx(PageNum, tmpFontSize, tm, ComboFontSize2, CP) <> 0)

        FontSizeCheck = If(rtn, -1, 0)

        ' Clears m_FlagDraw, which the selection handler tests to return early, so later size
        ' selections are handled again.
        m_FlagDraw = False


    End Function


    '
    ' 外枠コンボボックス用
    '
    Private Sub ComboOuterLine2_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Both outer-line combos share DoOuterLine, so the two selections are handled identically.
        DoOuterLine()
    End Sub
    Private Sub ComboOuterLine3_SelectedIndexChanged(sender As Object, e As EventArgs)
        DoOuterLine()
    End Sub

#End Region

End Class
End Namespace
#End Region
