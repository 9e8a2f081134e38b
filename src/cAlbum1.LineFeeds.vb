' Adds and strips line feeds in album title, header, footer and comment text, editing each
' plain-text array entry together with its RTF twin. Each RTF edit happens in a hidden scratch
' rich text box from MakeRichTextBox1. The RTF is loaded, a character range is replaced, font,
' alignment and line spacing are reapplied, and the result goes through DeleteSecondFont before it
' is stored. The box is then released with DisposeRichTextBox1, the plain entry gets the matching
' string edit, and the visible box is redrawn through VerticalAlignment. IsCommentEmpty and
' SetPageAttribute read the same per-page state to test comments and fill a form's page
' checkboxes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Deletes the last character of picture PicNum's title from both RTFTitleArray and TitleArray,
    ''' whatever that character is, then redraws ExTitle from the trimmed plain title.
    ''' </summary>
    Public Sub RemoveTitleLastVBLF(ByVal PicNum As Integer, ByVal ExTitle As RichTextBoxEx)
        ' ExTitle.Tag holds the flag handed on to VerticalAlignment. CInt of a Nothing Tag gives
        ' 0.
        Dim FlagCenter As Integer = CInt(ExTitle.Tag)
        Dim exWork As RichTextBoxEx = MakeRichTextBox1()

        Dim strTitle As String = RTFTitleArray(PicNum)
        If strTitle <> String.Empty Then
            With exWork
                ' Sizes the scratch box's default font to the title size of this picture's page
                ' before the RTF is loaded.
                .Font = New System.Drawing.Font(.Font.Name, GetTitleFontSize(GetPicPageNum(PicNum)), .Font.Style)
                .Visible = False
                .Rtf = strTitle
                ' Selects the final character of the loaded text. For example, "Sunset" followed
                ' by a line feed has length 7, so index 6 is selected and then replaced with
                ' nothing.
                .SelectionStart = .Text.Length - 1
                .SelectionLength = 1
                .SelectedText = String.Empty
                ' Reapplies the page's title font name, size and horizontal alignment to the
                ' selection, then line spacing 1.0, before the RTF is read back out.
                SetRichTextSelFontAttri(exWork, GetFontNameArray(GetTitleFontName(GetPicPageNum(PicNum))), GetTitleFontSize(GetPicPageNum(PicNum)), GetTitleAlignH(GetPicPageNum(PicNum)), False)
                SetLineSpace(exWork, 1.0!, TextBoxType.TitleType)
                RTFTitleArray(PicNum) = DeleteSecondFont(.Rtf)
            End With
        End If
        ' The scratch box is released whether or not the RTF branch ran.
        DisposeRichTextBox1(exWork)

        strTitle = TitleArray(PicNum)
        If strTitle <> String.Empty Then
            ' The plain title loses its last character as well. If the title ended in vbCrLf, only
            ' the vbLf goes and the vbCr remains.
            strTitle = strTitle.Substring(0, strTitle.Length - 1)
            TitleArray(PicNum) = strTitle
        End If
        ' The -1 and True arguments are the same in every VerticalAlignment call in this module.
        ' Only the plain text, the box, the flag and the box type vary.
        VerticalAlignment(TitleArray(PicNum), ExTitle, FlagCenter, TextBoxType.TitleType, -1, True)
        ' Leaves the caret after the last character of the redrawn box.
        ExTitle.SelectionStart = ExTitle.Text.Length
    End Sub

    ''' <summary>
    ''' Same steps as RemoveTitleLastVBLF, but indexed by page. The header font settings come
    ''' straight from PageNum rather than through GetPicPageNum.
    ''' </summary>
    Public Sub RemoveHeaderLastVBLF(ByVal PageNum As Integer, ByVal TextHeader As RichTextBoxEx)
        Dim FlagCenter As Integer = CInt(TextHeader.Tag)
        Dim exWork As RichTextBoxEx = MakeRichTextBox1()

        Dim strHeader As String = RTFHeaderArray(PageNum)
        If strHeader <> String.Empty Then
            With exWork
                .Font = New System.Drawing.Font(.Font.Name, GetHeaderFontSize(PageNum), .Font.Style)
                .Visible = False
                .Rtf = strHeader
                .SelectionStart = .Text.Length - 1
                .SelectionLength = 1
                .SelectedText = String.Empty
                SetRichTextSelFontAttri(exWork, GetFontNameArray(GetHeaderFontName(PageNum)), GetHeaderFontSize(PageNum), GetHeaderAlignH(PageNum), False)
                SetLineSpace(exWork, 1.0!, TextBoxType.HeaderType)
                RTFHeaderArray(PageNum) = DeleteSecondFont(.Rtf)
            End With
        End If
        DisposeRichTextBox1(exWork)

        strHeader = HeaderArray(PageNum)
        If strHeader <> String.Empty Then
            strHeader = strHeader.Substring(0, strHeader.Length - 1)
            HeaderArray(PageNum) = strHeader
        End If
        VerticalAlignment(HeaderArray(PageNum), TextHeader, FlagCenter, TextBoxType.HeaderType, -1, True)
        TextHeader.SelectionStart = TextHeader.Text.Length
    End Sub

    ''' <summary>
    ''' Same steps as RemoveHeaderLastVBLF, applied to RTFFooterArray, FooterArray and the footer
    ''' font settings of PageNum.
    ''' </summary>
    Public Sub RemoveFooterLastVBLF(ByVal PageNum As Integer, ByVal TextFooter As RichTextBoxEx)
        Dim FlagCenter As Integer = CInt(TextFooter.Tag)
        Dim exWork As RichTextBoxEx = MakeRichTextBox1()

        Dim strFooter As String = RTFFooterArray(PageNum)
        If strFooter <> String.Empty Then
            With exWork
                .Font = New System.Drawing.Font(.Font.Name, GetFooterFontSize(PageNum), .Font.Style)
                .Visible = False
                .Rtf = strFooter
                .SelectionStart = .Text.Length - 1
                .SelectionLength = 1
                .SelectedText = String.Empty
                SetRichTextSelFontAttri(exWork, GetFontNameArray(GetFooterFontName(PageNum)), GetFooterFontSize(PageNum), GetFooterAlignH(PageNum), False)
                SetLineSpace(exWork, 1.0!, TextBoxType.FooterType)
                RTFFooterArray(PageNum) = DeleteSecondFont(.Rtf)
            End With
        End If
        DisposeRichTextBox1(exWork)

        strFooter = FooterArray(PageNum)
        If strFooter <> String.Empty Then
            strFooter = strFooter.Substring(0, strFooter.Length - 1)
            FooterArray(PageNum) = strFooter
        End If
        VerticalAlignment(FooterArray(PageNum), TextFooter, FlagCenter, TextBoxType.FooterType, -1, True)
        TextFooter.SelectionStart = TextFooter.Text.Length
    End Sub

    ''' <summary>
    ''' Strips one leading line break (vbLf or vbCrLf) from each comment from index 1 upward, first
    ''' in RTFCommentArray and then in CommentArray. When CP is True, it redraws the comment boxes
    ''' of the current page or spread.
    ''' </summary>
    Public Sub RemoveVBLF(Optional ByVal CP As Boolean = True)
        ' With On Error Resume Next, a statement that raises an error is skipped and execution
        ' carries on with the next one, so one bad entry does not stop the loops.
        On Error Resume Next

        Dim i As Integer
        Dim FirstPage As Integer
        Dim LastPage As Integer
        Dim Total As Integer
        Dim FirstKosu As Integer
        Dim LastKosu As Integer

        Dim exWork As RichTextBoxEx = MakeRichTextBox1()

        Dim strText As String

        Dim buf As String
        Dim PageKosu As Integer

        PageKosu = 1
        ' Index 0 is never touched. The RTF pass takes its bound from RTFCommentArray but also
        ' indexes CommentArray with it.
        For i = PageKosu To GetUbound(RTFCommentArray, 0)
            If CommentArray(i) <> String.Empty Then
                ' Only comments of two or more characters get their RTF edited. A comment that is
                ' just vbLf keeps its RTF break but loses the plain one in the second loop.
                If CommentArray(i).Length >= 2 Then
                    ' A bare vbLf removes one character and vbCrLf removes two. Because vbCrLf
                    ' starts with vbCr, the vbLf test never matches it.
                    If CommentArray(i).Substring(0, 1) = vbLf Then
                        strText = RTFCommentArray(i)
                        If strText <> String.Empty Then
                            With exWork
                                .Font = New System.Drawing.Font(.Font.Name, GetCommentFontSize(GetPicPageNum(i)), .Font.Style)
                                .Rtf = strText
                                ' A zero-based start with length 1 deletes the first character of
                                ' the loaded text, matching the leading break found in the plain
                                ' comment.
                                .SelectionStart = 0
                                .SelectionLength = 1
                                .SelectedText = String.Empty
                                SetRichTextSelFontAttri(exWork, GetFontNameArray(GetCommentFontName(GetPicPageNum(i))), GetCommentFontSize(GetPicPageNum(i)), GetCommentAlignH(GetPicPageNum(i)), False)
                                SetLineSpace(exWork, 1.0!, TextBoxType.CommentType)
                                RTFCommentArray(i) = DeleteSecondFont(.Rtf)
                            End With
                        End If
                    ElseIf CommentArray(i).Substring(0, 2) = vbCrLf Then
                        strText = RTFCommentArray(i)
                        If strText <> String.Empty Then
                            With exWork
                                .Font = New System.Drawing.Font(.Font.Name, GetCommentFontSize(GetPicPageNum(i)), .Font.Style)
                                .Rtf = strText
                                .SelectionStart = 0
                                ' Two characters are removed here for the vbCrLf case.
                                .SelectionLength = 2
                                .SelectedText = String.Empty
                                SetRichTextSelFontAttri(exWork, GetFontNameArray(GetCommentFontName(GetPicPageNum(i))), GetCommentFontSize(GetPicPageNum(i)), GetCommentAlignH(GetPicPageNum(i)), False)
                                SetLineSpace(exWork, 1.0!, TextBoxType.CommentType)
                                RTFCommentArray(i) = DeleteSecondFont(.Rtf)
                            End With
                        End If
                    End If
                End If
            End If
        Next
        DisposeRichTextBox1(exWork)

        PageKosu = 1
        ' The plain pass uses CommentArray's own bound and has no length-2 requirement, so a
        ' comment of just vbLf becomes empty here.
        For i = PageKosu To GetUbound(CommentArray, 0)
            buf = CommentArray(i)
            If buf.Length > 0 Then
                If buf.Substring(0, 1) = vbLf Then
                    CommentArray(i) = buf.Substring(1)
                ElseIf buf.Substring(0, 2) = vbCrLf Then
                    CommentArray(i) = buf.Substring(2)
                End If
            End If
        Next

        ' With CP False, the arrays are updated but nothing on the form is redrawn.
        If CP = True Then
            ' m_FlagDraw stays True for the whole redraw loop and is cleared afterwards.
            m_FlagDraw = True
            'フォーム１に反映
            FirstKosu = 0
            ' In single-page layout, the boxes from 0 show the comments after index
            ' GetTotalKosu(m_PageNumL - 1), and GetKosu(m_PageNumL) of them are shown.
            FirstPage = GetKosu(m_PageNumL)
            If LayoutType = LayoutPage.SinglePage Then
                Total = GetTotalKosu(m_PageNumL - 1)
                LastPage = 0
                LastKosu = FirstPage

            Else
                ' In spread layout FirstKosu is the count for the right page. For example, if
                ' GetKosu gives 2 and 3 for the two pages, a middle spread fills 5 boxes.
                FirstKosu = GetKosu(m_PageNumL + 1)
                Select Case m_PageNumL
                    ' On page 0 the comments start at index 1 and go to boxes offset by FirstPage.
                    ' With counts 2 and 3, boxes 2 to 4 get CommentArray(1) to (3), and boxes 0
                    ' and 1 are not redrawn.
                    Case 0
                        Total = 0
                        LastPage = FirstPage
                        LastKosu = FirstKosu

                    ' On the last page only the left page's count is used, just as in single-page
                    ' layout.
                    Case m_TotalpageNum
                        Total = GetTotalKosu(m_PageNumL - 1)
                        LastPage = 0
                        LastKosu = FirstPage

                    ' For example, with GetTotalKosu(m_PageNumL - 1) = 10 and counts 2 and 3,
                    ' boxes 0 to 4 receive CommentArray(11) to (15).
                    Case Else
                        Total = GetTotalKosu(m_PageNumL - 1)
                        LastPage = 0
                        LastKosu = FirstPage + FirstKosu
                End Select
            End If
            'キャプション
            With m_AlbumForm
                For i = 1 To LastKosu
                    strText = CommentArray(Total + i)
                    ' The box index i - 1 + LastPage is also passed as VerticalAlignment's third
                    ' argument, where the title, header and footer calls pass their Tag flag.
                    VerticalAlignment(strText, DirectCast(.ExComment(i - 1 + LastPage), RichTextBoxEx), i - 1 + LastPage, TextBoxType.CommentType, -1, True)
                Next i
            End With
            m_FlagDraw = False
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of RemoveVBLF: prefixes vbLf to each comment from index 1 that does not already
    ''' start with one, in RTF and then plain text, and redraws the same window of boxes.
    ''' </summary>
    Public Sub AttachVBLF(Optional ByVal CP As Boolean = True)
        On Error Resume Next

        Dim i As Integer
        Dim FirstPage As Integer
        Dim LastPage As Integer
        Dim Total As Integer
        Dim FirstKosu As Integer
        Dim LastKosu As Integer

        Dim exWork As RichTextBoxEx = MakeRichTextBox1()

        Dim strRTFText As String
        Dim strText As String
        Dim strLF As String
        Dim buf As String
        Dim PageKosu As Integer

        PageKosu = 1
        For i = PageKosu To GetUbound(RTFCommentArray, 0)
            If CommentArray(i) <> String.Empty Then
                If CommentArray(i).Length >= 2 Then
                    ' A comment starting with vbCrLf passes this test, so vbCrLf & "A" gains
                    ' another break in front and becomes vbLf & vbCrLf & "A".
                    If CommentArray(i).Substring(0, 1) <> vbLf Then
                        strRTFText = RTFCommentArray(i)
                        If strRTFText <> String.Empty Then
                            With exWork
                                .Font = New System.Drawing.Font(.Font.Name, GetCommentFontSize(GetPicPageNum(i)), .Font.Style)
                                .Visible = False
                                .Rtf = strRTFText
                                ' A zero-length selection at position 0 makes the SelectedText
                                ' assignment an insertion rather than a replacement.
                                .SelectionStart = 0
                                .SelectionLength = 0
                                .SelectedText = vbLf
                                SetRichTextSelFontAttri(exWork, GetFontNameArray(GetCommentFontName(GetPicPageNum(i))), GetCommentFontSize(GetPicPageNum(i)), GetCommentAlignH(GetPicPageNum(i)), False)
                                SetLineSpace(exWork, 1.0!, TextBoxType.CommentType)
                                RTFCommentArray(i) = DeleteSecondFont(.Rtf)
                            End With
                        End If
                    End If
                End If
            End If
        Next
        DisposeRichTextBox1(exWork)

        PageKosu = 1
        ' The plain pass has no length-2 requirement, so a single "A" becomes vbLf & "A" while its
        ' RTF entry is left as it was. Empty comments stay empty.
        For i = PageKosu To GetUbound(CommentArray, 0)
            buf = CommentArray(i)
            If buf.Length > 0 Then
                strLF = buf.Substring(0, 1)
                If strLF <> vbLf Then
                    CommentArray(i) = vbLf & buf
                End If
            End If
        Next

        If CP = True Then
            m_FlagDraw = True
            '最後に作業用テキストを　フォーム１へ反映
            FirstKosu = 0
            ' The displayed window is worked out exactly as in RemoveVBLF.
            FirstPage = GetKosu(m_PageNumL)
            If LayoutType = LayoutPage.SinglePage Then
                Total = GetTotalKosu(m_PageNumL - 1)
                LastPage = 0
                LastKosu = FirstPage

            Else
                FirstKosu = GetKosu(m_PageNumL + 1)
                Select Case m_PageNumL
                    Case 0
                        Total = 0
                        LastPage = FirstPage
                        LastKosu = FirstKosu

                    Case m_TotalpageNum
                        Total = GetTotalKosu(m_PageNumL - 1)
                        LastPage = 0
                        LastKosu = FirstPage

                    Case Else
                        Total = GetTotalKosu(m_PageNumL - 1)
                        LastPage = 0
                        LastKosu = FirstPage + FirstKosu
                End Select
            End If
            'キャプション
            With m_AlbumForm
                For i = 1 To LastKosu
                    strText = CommentArray(Total + i)
                    VerticalAlignment(strText, DirectCast(.ExComment(i - 1 + LastPage), RichTextBoxEx), i - 1 + LastPage, TextBoxType.CommentType, -1, True)
                Next i
            End With
            m_FlagDraw = False
        End If
    End Sub

    ''' <summary>
    ''' Appends two line feeds to comment IntWk and shows the result in ExComment, working in RTF
    ''' when strRTFText is non-empty and in plain text otherwise. In both branches
    ''' CommentArray(IntWk) is then set from the box's text.
    ''' </summary>
    Public Sub AttachLastDoubleLf( _
        ByVal ExComment As RichTextBoxEx, _
        ByRef strText As String, ByRef strRTFText As String, _
        ByVal IntWk As Integer, ByVal tmpPageScale As Single)
        On Error Resume Next
        Dim exTmp As RichTextBoxEx
        Dim FontName As String
        Dim fontSize As Single
        Dim nAlign As nAlignH
        Dim SelPos As Integer


        '作業用キャプション
        m_FlagText = True


        ' m_FlagText is True from just above until after ExComment has been updated, across both
        ' branches.
        If strRTFText <> String.Empty Then
            FontName = GetFontNameArray(GetCommentFontName(GetPicPageNum(IntWk)))
            fontSize = GetCommentFontSize(GetPicPageNum(IntWk))
            nAlign = GetCommentAlignH(GetPicPageNum(IntWk))
            exTmp = MakeRichTextBox1()

            With exTmp
                .Font = New System.Drawing.Font(.Font.Name, GetCommentFontSize(GetPicPageNum(IntWk)), .Font.Style)
                .Visible = False
                .Rtf = strRTFText

                ' Formatting is applied to the loaded text first. Then the two line feeds are
                ' inserted at the end through a zero-length selection, and font and alignment are
                ' set again at the insertion point.
                SetRichTextSelFontAttri(exTmp, FontName, fontSize, nAlign, False)
                SetLineSpace(exTmp, 1.0!, TextBoxType.CommentType)
                .SelectionStart = .Text.Length
                .SelectionLength = 0
                .SelectedText = vbLf & vbLf
                SetRichTextSelFontAttri(exTmp, FontName, fontSize, nAlign, False)
                ' The stored copy keeps the page's comment font size and line spacing 1.0.
                RTFCommentArray(IntWk) = DeleteSecondFont(.Rtf)
                ' The stored RTF is reloaded at ExComment's font size and selection font, with
                ' tmpPageScale as the line spacing. This display copy goes only to ExComment and
                ' is not written back to RTFCommentArray.
                .Font = New System.Drawing.Font(.Font.Name, ExComment.Font.Size, .Font.Style)
                .Rtf = RTFCommentArray(IntWk)
                SetRichTextSelFontAttri(exTmp, ExComment.SelectionFont.Name, ExComment.SelectionFont.Size, nAlign, False)
                SetLineSpace(exTmp, tmpPageScale, TextBoxType.CommentType)
                ' The caret position is saved before Rtf is replaced and restored afterwards.
                SelPos = ExComment.SelectionStart
                ExComment.Rtf = DeleteSecondFont(.Rtf)
                ExComment.SelectionStart = SelPos
                ExComment.Refresh()
            End With
            DisposeRichTextBox1(exTmp)
        Else
            ' For example, "Beach" becomes "Beach" & vbLf & vbLf. strText is ByRef, so the caller
            ' receives the new value.
            strText = strText & vbLf & vbLf
            SelPos = ExComment.SelectionStart
            ExComment.Text = strText
            SetLineSpace(ExComment, tmpPageScale, TextBoxType.CommentType)
            ExComment.SelectionStart = SelPos
        End If
        m_FlagText = False
        ' CommentArray follows the box, so in the RTF branch the plain entry is whatever text
        ' ExComment now holds.
        CommentArray(IntWk) = ExComment.Text

    End Sub

    ''' <summary>
    ''' Strips all trailing vbLf characters from strText and, when an RTF entry exists, one RTF
    ''' character per trailing vbLf. Results go back only through the ByRef arguments; neither array
    ''' is written.
    ''' </summary>
    Public Sub RemoveLastLf(ByRef strText As String, ByRef strRTFText As String, ByVal IntWk As Integer)
        On Error Resume Next
        Dim exWork As RichTextBoxEx
        Dim strSelect As String
        Dim FontName As String
        Dim fontSize As Single
        Dim nAlign As nAlignH

        ' The incoming strRTFText is discarded. The RTF comes from RTFCommentArray(IntWk), or
        ' stays empty when IntWk is past the bound or the entry is empty.
        strRTFText = String.Empty
        If GetUbound(RTFCommentArray, 0) >= IntWk Then
            If RTFCommentArray(IntWk) <> String.Empty Then
                strRTFText = RTFCommentArray(IntWk)
            End If
        End If

        If strRTFText <> String.Empty Then
            Dim strWork As String
            FontName = GetFontNameArray(GetCommentFontName(GetPicPageNum(IntWk)))
            fontSize = GetCommentFontSize(GetPicPageNum(IntWk))
            nAlign = GetCommentAlignH(GetPicPageNum(IntWk))
            exWork = MakeRichTextBox1()
            strWork = strText
            ' The number of RTF deletions is counted on strWork, a copy of strText. For example,
            ' "Sea" & vbLf & vbLf gives two passes, each reloading the latest strRTFText and
            ' removing its last character.
            Do While strWork.Length > 0
                strSelect = strWork.Substring(strWork.Length - 1, 1)
                If strSelect = vbLf Then
                    With exWork
                        .Font = New System.Drawing.Font(.Font.Name, GetCommentFontSize(GetPicPageNum(IntWk)), .Font.Style)
                        .Visible = False
                        .Rtf = strRTFText
                        .SelectionStart = .Text.Length - 1
                        .SelectionLength = 1
                        .SelectedText = String.Empty
                        SetRichTextSelFontAttri(exWork, FontName, fontSize, nAlign, False)
                        SetLineSpace(exWork, 1.0!, TextBoxType.CommentType)
                        strRTFText = DeleteSecondFont(.Rtf)
                    End With
                    strWork = strWork.Substring(0, strWork.Length - 1)
                Else
                    Exit Do
                End If
            Loop
            DisposeRichTextBox1(exWork)
        End If
        ' The plain trim stops at any other character, so "A" & vbCrLf ends as "A" & vbCr.
        Do While strText.Length > 0
            strSelect = strText.Substring(strText.Length - 1, 1)
            If strSelect = vbLf Then
                strText = strText.Substring(0, strText.Length - 1)
            Else
                Exit Do
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Returns True for an index out of range, a Nothing or empty entry, or text made only of ASCII
    ''' spaces, ideographic spaces (U+3000), CR and LF. For example, " " &amp; vbLf counts as empty,
    ''' while " a" and a lone tab do not.
    ''' </summary>
    Public Function IsCommentEmpty(ByVal IntWk As Integer) As Boolean
        If IntWk >= 0 And IntWk <= GetUbound(CommentArray, 0) Then
            ' Or evaluates both sides, but comparing Nothing with String.Empty using = gives True
            ' in Visual Basic, so a Nothing entry returns True without an error.
            If CommentArray(IntWk) Is Nothing Or CommentArray(IntWk) = String.Empty Then
                Return True
            End If
            Dim strText As String = CommentArray(IntWk)
            strText = strText.Replace(VB.Space(1), String.Empty)
            strText = strText.Replace(ChrW(&H3000), String.Empty)
            strText = strText.Replace(vbCr, String.Empty)
            strText = strText.Replace(vbLf, String.Empty)
            If strText = String.Empty Then
                Return True
            End If
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fills frm's paper and layout labels and its header, title, comment, footer and Mamezu
    ''' checkboxes for one page. frm is a late-bound Object, so these members must exist at run
    ''' time.
    ''' </summary>
    Public Sub SetPageAttribute(ByVal frm As Object)
        Dim PageNum As Integer

        If LayoutType = LayoutPage.SinglePage Then
            PageNum = m_PageNumL
        Else
            ' In spread layout the selected page is used only if it is one of the two pages shown.
            ' For example, with m_PageNumL 4, a selection of 5 gives 5 and a selection of 7 gives
            ' 4.
            If m_SelectedPageNum = m_PageNumL Or m_SelectedPageNum = m_PageNumL + 1 Then
                PageNum = m_SelectedPageNum
            Else
                PageNum = m_PageNumL
            End If
        End If
        With frm
            .LabelPaper.Text = GetPaperSize(PageNum)
            .LabelLayoutName.Text = GetLayoutName(PageNum)
            .LabelLayoutName.Refresh()

            ' FlagCheck is True while the checkboxes are being set and False once they are done.
            .FlagCheck = True
            .CheckHeader.Checked = GetFlagHeader(PageNum)
            .CheckTitle.Checked = GetFlagTitle(PageNum)
            ' CheckMamezu is enabled only when comments are switched on for the page.
            If GetFlagComment(PageNum) = True Then
                .CheckComment.Checked = True
                .CheckMamezu.Enabled = True
            Else
                .CheckComment.Checked = False
                .CheckMamezu.Enabled = False
            End If
            .CheckFooter.Checked = GetFlagFooter(PageNum)
            ' CheckMamezu is ticked only when GetMamezuShow and IsMamezuSettable are both True for
            ' the page.
            If GetMamezuShow(PageNum) = True Then
                If IsMamezuSettable(PageNum) Then
                    .CheckMamezu.Checked = True
                Else
                    .CheckMamezu.Checked = False
                End If
            Else
                .CheckMamezu.Checked = False
            End If
            .FlagCheck = False
        End With
    End Sub

End Module
End Namespace
