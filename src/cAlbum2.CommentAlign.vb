' Applies the pending font setting (colour, bold or underline) to the focused comment box of the
' page or page pair on view, stores that box's rich text in the comment array, then re-applies
' horizontal alignment to every visible comment box and reruns vertical alignment on each. It
' works from module state set elsewhere: the current left page, the layout type, the focused box
' index, and the chosen setting and its values. The edit flags are raised on entry and cleared
' before every return. The album is marked dirty only when the full path runs.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports PhotoMaster
Imports RTFReader
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Module cAlbum2

    Public Sub ExCommentAlign()

        ' Any failing statement, such as an out-of-range ExComment index, is skipped and the
        ' routine carries on, so the flags at the end still get reset.
        On Error Resume Next

        Dim m_PageNum As Integer
        Dim i As Integer
        Dim j As Integer
        Dim m As Integer
        Dim m_RichTextBoxEx As RichTextBoxEx
        Dim m_CommentBoxKOSU As Integer
        Dim m_PTCIndex As Integer
        Dim m_RightKOSU As Integer
        Dim m_TotalKosuL As Integer
        Dim m_BoxKOSU As Integer
        Dim m_PageNumR As Integer
        Dim m_CommentFontBold As Boolean
        Dim m_CommentULine As Boolean
        Dim m_CommentFontColor As Integer

        m_FlagText = True '個コメント編集中フラグをON
        m_FlagKillEnter = True '個コメントEnterキーロックフラグON
        '個コメントの編集保持
        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)

        ' m_CommentBoxKOSU is the number of boxes on the left page of the view; the layout then
        ' decides the right-page count, the comments before the left page, the number of boxes to
        ' realign vertically and m_PTCIndex, the first box index that realignment starts from.
        m_PageNum = m_PageNumL
        m_CommentBoxKOSU = GetKosu(m_PageNum)
        Select Case LayoutType
            Case LayoutPage.SinglePage
                m_RightKOSU = 0
                m_TotalKosuL = GetTotalKosu(m_PageNum - 1)
                m_BoxKOSU = m_CommentBoxKOSU
                m_PTCIndex = 0
                m_PageNumR = m_PageNum
            Case LayoutPage.Single_DoublePage
                m_RightKOSU = GetKosu(m_PageNum + 1)
                m_TotalKosuL = GetTotalKosu(m_PageNum - 1)
                m_PTCIndex = 0
                ' The last page has no right partner, so only its own boxes are counted; for
                ' example, 3 left and 2 right boxes give 5, or 3 on the last page.
                If m_PageNum = m_TotalpageNum Then
                    m_BoxKOSU = m_CommentBoxKOSU
                Else
                    m_BoxKOSU = m_CommentBoxKOSU + m_RightKOSU
                End If
                m_PageNumR = m_PageNum
            Case Else
                m_RightKOSU = GetKosu(m_PageNum + 1)
                Select Case m_PageNumL
                    ' The first page shows only on the right side, so the left-side boxes are
                    ' skipped by starting m_PTCIndex at their count, and numbering starts from
                    ' page 1.
                    Case 0 '最初のページ
                        '左始まり
                        m_TotalKosuL = 0
                        m_BoxKOSU = m_RightKOSU
                        m_PTCIndex = m_CommentBoxKOSU
                        m_PageNumR = 1
                    ' On the last page the right page's boxes are not added to m_BoxKOSU.
                    Case m_TotalpageNum '最後のページ
                        m_CommentBoxKOSU = GetKosu(m_PageNum)
                        m_TotalKosuL = GetTotalKosu(m_PageNum - 1)
                        m_BoxKOSU = m_CommentBoxKOSU
                        m_PTCIndex = 0
                        m_PageNumR = m_PageNum
                    Case Else
                        m_TotalKosuL = GetTotalKosu(m_PageNum - 1)
                        m_BoxKOSU = m_CommentBoxKOSU + m_RightKOSU
                        m_PTCIndex = 0
                        m_PageNumR = m_PageNum
                End Select
        End Select

        '中央寄せの場合.第１インデックスをSelectHarfに設定
        If m_GetFocusPTCIndex < m_CommentBoxKOSU Then
            m_PageNum = m_PageNumL
        Else
            m_PageNum = m_PageNumL + 1
        End If
        ' Stored bold, underline and colour are read from the page that owns the focused box: the
        ' left page if its index is below the left box count, otherwise the right page. m_PageNum
        ' is then reset to the left page.
        m_CommentFontBold = GetCommentFontBold(m_PageNum)
        m_CommentULine = GetCommentULine(m_PageNum)
        m_CommentFontColor = GetCommentFontColor(m_PageNum)
        m_PageNum = m_PageNumL

        ' The box comes from Thumbnail when that is the active album form, otherwise from
        ' frmAlbum.
        If m_AlbumForm Is Thumbnail Then
            m_RichTextBoxEx = Thumbnail.ExComment(m_GetFocusPTCIndex)
        Else
            m_RichTextBoxEx = frmAlbum.ExComment(m_GetFocusPTCIndex)
        End If

        '選択色再設定(実際にExcomment.SelectionColorを変更した場合)
        With m_RichTextBoxEx
            ' With no selection, the setting only changes the caret's formatting for new text and
            ' the routine returns at once, skipping storage and realignment.
            If .SelectionLength = 0 Then
                '色の場合
                If m_emFontSetting = FontSetting.mm_FontColor Then
                    .SelectionColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
                    m_FlagText = False
                    m_FlagKillEnter = False
                    Exit Sub
                    '太文字の場合
                ElseIf m_emFontSetting = FontSetting.MM_FontBold Then
                    If m_FontBold = True Then
                        If Not .SelectionFont Is Nothing Then
                            ' New Font(font, style) keeps the family and size; Or adds bold to
                            ' whatever styles are already set.
                            .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Bold)
                        End If
                    Else
                        If Not .SelectionFont Is Nothing Then
                            ' Xor runs only after bold is confirmed set, so it always clears the
                            ' bit and never turns it on.
                            If (.SelectionFont.Style And FontStyle.Bold) <> 0 Then
                                .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Bold)
                            End If
                        End If
                    End If
                    m_FlagText = False
                    m_FlagKillEnter = False
                    Exit Sub
                    '下線の場合
                ElseIf m_emFontSetting = FontSetting.MM_FontULine Then
                    If m_FontULine = True Then
                        If Not .SelectionFont Is Nothing Then
                            .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Underline)
                        End If
                    Else
                        If Not .SelectionFont Is Nothing Then
                            If (.SelectionFont.Style And FontStyle.Underline) <> 0 Then
                                .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Underline)
                            End If
                        End If
                    End If
                    m_FlagText = False
                    m_FlagKillEnter = False
                    Exit Sub
                End If
            End If
            '色の場合
            If m_emFontSetting = FontSetting.mm_FontColor Then
                ' With a selection, only the selected text changes and the routine goes on to
                ' store and realign.
                If .SelectionLength > 0 Then
                    .SelectionColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
                End If
                '太文字の場合
            ElseIf m_emFontSetting = FontSetting.MM_FontBold Then
                If .SelectionLength > 0 Then
                    If m_FontBold = True Then
                        If Not .SelectionFont Is Nothing Then
                            .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Bold)
                        End If
                    Else
                        If Not .SelectionFont Is Nothing Then
                            If (.SelectionFont.Style And FontStyle.Bold) <> 0 Then
                                .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Bold)
                            End If
                        End If
                    End If
                End If
                '下線の場合
            ElseIf m_emFontSetting = FontSetting.MM_FontULine Then
                If .SelectionLength > 0 Then
                    If m_FontULine = True Then
                        If Not .SelectionFont Is Nothing Then
                            .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Underline)
                        End If
                    Else
                        If Not .SelectionFont Is Nothing Then
                            If (.SelectionFont.Style And FontStyle.Underline) <> 0 Then
                                .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Underline)
                            End If
                        End If
                    End If
                End If
            End If
        End With

        ' m is the 1-based slot of the focused comment in RTFCommentArray: the comments before
        ' page m_PageNumR plus the box's position within the view. For example, a total of 10,
        ' focus index 4 and m_PTCIndex 0 give m = 15.
        m = GetTotalKosu(m_PageNumR - 1) + m_GetFocusPTCIndex - m_PTCIndex + 1

        If m_emFontSetting = FontSetting.mm_FontColor Or m_emFontSetting = FontSetting.MM_FontBold Or m_emFontSetting = FontSetting.MM_FontULine Then
            '同一フォント・フォントカラー(変更後解除)の場合
            If m_FontColorIndex = m_CommentFontColor And m_FontBold = m_CommentFontBold And m_FontULine = m_CommentULine Then
                If GetUbound(RTFCommentArray, 0) >= m Then
                    If RTFCommentArray(m) <> String.Empty Then
                        InPutRTFCommentArray(m_RichTextBoxEx, m)
                    End If
                End If
            Else
                InPutRTFCommentArray(m_RichTextBoxEx, m)
            End If
        Else
            '面配置変更の場合
            If GetUbound(RTFCommentArray, 0) >= m Then
                ' For other settings the same guard applies, so an empty or missing slot is left
                ' untouched.
                If RTFCommentArray(m) <> String.Empty Then
                    InPutRTFCommentArray(m_RichTextBoxEx, m)
                End If
            End If
        End If

        With m_AlbumForm
            '同ページ左のAlign変更.整列
            For i = 1 To m_CommentBoxKOSU

                ' The whole text is selected so alignment covers every paragraph, then the caret
                ' is put back at its saved position j.
                j = .ExComment(i - 1).SelectionStart

                .ExComment(i - 1).SelectAll()
                ' Left-page boxes take the left page's alignment; right-page boxes, which follow
                ' them in ExComment, take alignment from m_PageNum + 1.
                .ExComment(i - 1).SelectionAlignment = GetCommentAlignH(m_PageNum)
                .ExComment(i - 1).SelectionLength = 0
                .ExComment(i - 1).SelectionStart = j
            Next i
            '同ページ右のAlign変更.整列
            If LayoutType = LayoutPage.DoublePage Or LayoutType = LayoutPage.Single_DoublePage Then
                ' This loop runs only in the two-page layouts, where the right page's boxes follow
                ' the left page's boxes.
                For i = m_CommentBoxKOSU + 1 To m_CommentBoxKOSU + m_RightKOSU

                    j = .ExComment(i - 1).SelectionStart

                    .ExComment(i - 1).SelectAll()
                    .ExComment(i - 1).SelectionAlignment = GetCommentAlignH(m_PageNum + 1)
                    .ExComment(i - 1).SelectionLength = 0
                    .ExComment(i - 1).SelectionStart = j

                Next i
            End If

            ' Vertical alignment covers m_BoxKOSU boxes starting at m_PTCIndex, and reads the
            ' plain text from CommentArray at m_TotalKosuL + i.
            For i = 1 To m_BoxKOSU

                m = m_TotalKosuL + i

                ' On the first page every realigned box belongs to page 1, so its font size is
                ' used.
                If m_PageNum = 0 Then
                    VerticalAlignment(CommentArray(m), .ExComment(i - 1 + m_PTCIndex), i - 1 + m_PTCIndex, _
                                       TextBoxType.CommentType, GetCommentFontSize(m_PageNum + 1), True)
                Else
                    ' Boxes beyond the left-page count belong to the right page and use its font
                    ' size.
                    If i <= m_CommentBoxKOSU Then
                        VerticalAlignment(CommentArray(m), .ExComment(i - 1 + m_PTCIndex), i - 1 + m_PTCIndex, _
                                           TextBoxType.CommentType, GetCommentFontSize(m_PageNum), True)
                    Else
                        VerticalAlignment(CommentArray(m), .ExComment(i - 1 + m_PTCIndex), i - 1 + m_PTCIndex, _
                                           TextBoxType.CommentType, GetCommentFontSize(m_PageNum + 1), True)
                    End If
                End If
            Next i
        End With

        Call SetAlbumDirty()

        m_FlagText = False '個コメント編集中フラグをOFF
        m_FlagKillEnter = False '個コメントEnterキーロックフラグOFF
        ' This flag is set only here, so the early returns for an empty selection never set it.
        m_FlagTextFormatChanged = True

    End Sub

End Module
End Namespace
