' Applies a font color, bold or underline change to the focused album title box, then re-applies
' horizontal and vertical alignment to every title shown in the current page or spread.
' ExTitleAlign works out where the left page's titles start in the album-wide title arrays, and
' how many boxes it covers, from the layout type. It styles the focused RichTextBoxEx and stores
' its rich text when the change matters. It then realigns each box. The public fields act as
' inputs that a caller sets before calling ExTitleAlign.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cPublicVar
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Module cAlbum2

    Public m_SelectedStart As Integer
    Public m_SelectedEnd As Integer

    ''' <summary>
    ''' Requested title color index, passed to GetAlbumRGBColor and compared with the page's default
    ''' title color to decide whether rich text must be stored.
    ''' </summary>
    Public m_FontColorIndex As Integer
    Public m_FontBold As Boolean
    Public m_FontULine As Boolean
    ''' <summary>
    ''' Picks which of color, bold or underline ExTitleAlign applies; any other value applies no
    ''' style and stores nothing, but alignment still runs.
    ''' </summary>
    Public m_emFontSetting As FontSetting
    Public emFontSettingFrom As FontSettingFrom

#Region " タイトル 両端揃え "
    ''' <summary>
    ''' With On Error Resume Next, a failing statement is skipped and the rest still runs, so the
    ''' flags are cleared at the end even after an error.
    ''' </summary>
    Public Sub ExTitleAlign()
        On Error Resume Next

        Dim iStrt As Integer
        Dim iEnd As Integer
        Dim iKosu As Integer
        Dim i As Integer

        Dim z As Integer
        Dim iKosu_R As Integer

        Dim iStartL As Integer
        Dim iKosuL As Integer
        Dim nPage  As Integer
        Dim nPageMain As Integer
        Dim iSelStart As Integer


        Dim b_FontBold As Boolean
        Dim b_FontULine As Boolean
        Dim iFontColorIndex As Integer

        Dim aThumbnail As RichTextBoxEx

        ' Both flags stay True while the method runs, and every exit path sets them back to False.
        m_FlagText = True
        m_FlagKillEnter = True
        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)


        nPage = m_PageNumL

        '■[get]現在値の保存**********************************************
        iKosu = GetKosu(nPage)

        ' iStartL is the zero-based offset of the left page's first title in TitleArray, iKosuL is
        ' how many boxes the spread shows, and z is how many boxes to skip before that page's
        ' titles begin.
        Select Case LayoutType
            Case LayoutPage.SinglePage
                '[get]現在値の保存
                iKosu_R = 0
                iStartL = GetTotalKosu(nPage - 1)
                iKosuL = iKosu
                z = 0
                nPageMain = nPage

            Case LayoutPage.Single_DoublePage
                iKosu_R = GetKosu(nPage + 1)           '見開き画面の右ページの個数
                'めくり文字は考慮しない
                iStartL = GetTotalKosu(nPage - 1)
                z = 0
                ' On the last page there is no right page, so only the left page's titles are
                ' counted.
                If nPage = m_TotalpageNum Then
                    iKosuL = iKosu
                Else
                    iKosuL = iKosu + iKosu_R
                End If
                nPageMain = nPage

            Case Else
                iKosu_R = GetKosu(nPage + 1)           '見開き画面の右ページの個数

                Select Case m_PageNumL
                    ' Page 0 of a double spread keeps its boxes in front, so page 1's titles start
                    ' at box index iKosu (z) and page 1 becomes the main page for array indexing.
                    Case 0
                        iStartL = 0             '見開き画面の左ページの開始位置
                        iKosuL = iKosu_R        '見開き画面の左ページの個数
                        z = iKosu
                        nPageMain = 1           '見開き画面の「主」とするページ
                    Case m_TotalpageNum
                        iKosu = GetKosu(nPage)
                        iStartL = GetTotalKosu(nPage - 1)           '見開き画面の左ページの開始位置
                        iKosuL = iKosu                              '見開き画面の左ページの個数
                        z = 0
                        nPageMain = nPage
                    Case Else
                        iStartL = GetTotalKosu(nPage - 1)           '見開き画面の左ページの開始位置
                        iKosuL = iKosu + iKosu_R                              '見開き画面の左ページの個数
                        z = 0
                        nPageMain = nPage
                End Select
        End Select

        ' Boxes below iKosu belong to the left page and the rest to the right page, so the focused
        ' box's own page supplies the default bold, underline and color settings.
        If m_GetFocusPTCIndex < iKosu Then
            nPage = m_PageNumL
        Else
            nPage = m_PageNumL + 1
        End If
        b_FontBold = GetTitleFontBold(nPage)
        b_FontULine = GetTitleULine(nPage)
        iFontColorIndex = GetTitleFontColor(nPage)
        ' The loops below work from the left page of the spread.
        nPage = m_PageNumL

        ' Title boxes are taken from whichever form is active, so the thumbnail view and the album
        ' view share this logic.
        If m_AlbumForm Is My.Forms.m_Thumbnail Then
            aThumbnail = Thumbnail.ExTitle(m_GetFocusPTCIndex)
        Else
            aThumbnail = frmAlbum.ExTitle(m_GetFocusPTCIndex)
        End If

        With aThumbnail
            ' With nothing selected, the style only changes the caret's formatting for text typed
            ' next, and the method returns without storing rich text or realigning.
            If .SelectionLength = 0 Then
                If m_emFontSetting = FontSetting.mm_FontColor Then
                    .SelectionColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
                    m_FlagText = False
                    m_FlagKillEnter = False
                    Exit Sub
                ElseIf m_emFontSetting = FontSetting.MM_FontBold Then
                    '太字
                    If m_FontBold Then
                        If Not (.SelectionFont Is Nothing) Then _
                            .SelectionFont = New Drawing.Font(.SelectionFont, _
                                                              .SelectionFont.Style Or Drawing.FontStyle.Bold)
                    Else
                        If Not (.SelectionFont Is Nothing) Then
                            ' Xor runs only when the Bold bit is set, so it clears that bit; for
                            ' example Bold Or Italic becomes Italic, and the other styles are
                            ' kept.
                            If (.SelectionFont.Style And Drawing.FontStyle.Bold) Then _
                                .SelectionFont = New Drawing.Font(.SelectionFont, _
                                                                  .SelectionFont.Style Xor Drawing.FontStyle.Bold)
                        End If
                    End If
                    m_FlagText = False
                    m_FlagKillEnter = False
                    Exit Sub
                ElseIf m_emFontSetting = FontSetting.MM_FontULine Then
                    If m_FontULine Then
                        If Not (.SelectionFont Is Nothing) Then _
                            .SelectionFont = New Drawing.Font(.SelectionFont, _
                                                              .SelectionFont.Style Or Drawing.FontStyle.Underline)
                    Else
                        If Not (.SelectionFont Is Nothing) Then
                            If (.SelectionFont.Style And Drawing.FontStyle.Underline) Then _
                                .SelectionFont = New Drawing.Font(.SelectionFont, _
                                                                  .SelectionFont.Style Xor Drawing.FontStyle.Underline)
                        End If
                    End If
                    m_FlagText = False
                    m_FlagKillEnter = False
                    Exit Sub
                End If
            End If

            'リッチテキストの設定
            If m_emFontSetting = FontSetting.mm_FontColor Then
                ' With text selected, only the selected characters change; the whole box is not
                ' restyled.
                If .SelectionLength > 0 Then _
                    .SelectionColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
            ElseIf m_emFontSetting = FontSetting.MM_FontBold Then
                If m_FontBold Then
                    If Not (.SelectionFont Is Nothing) Then _
                        .SelectionFont = New Drawing.Font(.SelectionFont, _
                                                          .SelectionFont.Style Or Drawing.FontStyle.Bold)
                Else
                    If Not (.SelectionFont Is Nothing) Then
                        If (.SelectionFont.Style And Drawing.FontStyle.Bold) Then _
                            .SelectionFont = New Drawing.Font(.SelectionFont, _
                                                              .SelectionFont.Style Xor Drawing.FontStyle.Bold)
                    End If
                End If

            ElseIf m_emFontSetting = FontSetting.MM_FontULine Then
                If m_FontULine Then
                    If Not (.SelectionFont Is Nothing) Then _
                        .SelectionFont = New Drawing.Font(.SelectionFont, _
                                                          .SelectionFont.Style Or Drawing.FontStyle.Underline)
                Else
                    If Not (.SelectionFont Is Nothing) Then
                        If (.SelectionFont.Style And Drawing.FontStyle.Underline) Then _
                            .SelectionFont = New Drawing.Font(.SelectionFont, _
                                                              .SelectionFont.Style Xor Drawing.FontStyle.Underline)
                    End If
                End If

            End If
        End With

        'タイトル配列の設定
        iStrt = GetTotalKosu(nPageMain - 1) + m_GetFocusPTCIndex - z + 1
        ' iStrt is the one-based array index of the focused title, for example 10 titles before
        ' the main page and focus box 2 with z = 0 give 10 + 2 - 0 + 1 = 13.
        If m_emFontSetting = FontSetting.mm_FontColor Or _
           m_emFontSetting = FontSetting.MM_FontBold Or _
           m_emFontSetting = FontSetting.MM_FontULine Then
            ' Rich text is stored whenever any requested value differs from the page default,
            ' since plain text could not reproduce that formatting.
            If (m_FontColorIndex = iFontColorIndex) = False Or _
               (m_FontBold = b_FontBold) = False Or _
               (m_FontULine = b_FontULine) = False Then
                InPutRTFTitleArray(aThumbnail, iStrt)
            Else
                ' When the request matches the defaults, only an entry that already holds text is
                ' refreshed; the bounds check keeps the index inside the array.
                If GetUbound(RTFTitleArray, 0) >= iStrt Then
                    If RTFTitleArray(iStrt) <> String.Empty Then _
                        InPutRTFTitleArray(aThumbnail, iStrt)
                End If
            End If
        End If

        With m_AlbumForm
            'タイトル
            For i = 1 To iKosu
                ' Each box is fully selected so SelectionAlignment covers every paragraph, then
                ' the caret is put back where the user had it.
                iSelStart = .ExTitle(i - 1).SelectionStart
                .ExTitle(i - 1).SelectionStart = 0
                .ExTitle(i - 1).SelectionLength = .ExTitle(i - 1).Text.Length
                .ExTitle(i - 1).SelectionAlignment = GetTitleAlignH(nPage)
                .ExTitle(i - 1).SelectionLength = 0
                .ExTitle(i - 1).SelectionStart = iSelStart
            Next

            If LayoutType = LayoutPage.DoublePage Or LayoutType = LayoutPage.Single_DoublePage Then
                ' Right-page boxes follow the left page's boxes and take the alignment of page
                ' nPage + 1.
                For i = iKosu + 1 To iKosu + iKosu_R
                    iSelStart = .ExTitle(i - 1).SelectionStart
                    .ExTitle(i - 1).SelectionStart = 0
                    .ExTitle(i - 1).SelectionLength = .ExTitle(i - 1).Text.Length
                    .ExTitle(i - 1).SelectionAlignment = GetTitleAlignH(nPage + 1)
                    .ExTitle(i - 1).SelectionLength = 0
                    .ExTitle(i - 1).SelectionStart = iSelStart
                Next
            End If

            ' TitleArray is indexed from iStartL + 1 while boxes are indexed from z, for example
            ' iStartL = 10, z = 0, iKosu = 3: i = 4 reads TitleArray(14) into box 3 with the right
            ' page's font size.
            For i = 1 To iKosuL
                iEnd = iStartL + i
                ' On page 0 every box shown belongs to page 1, so page 1's font size is used
                ' throughout.
                If nPage = 0 Then
                    cDrawPicture.VerticalAlignment(TitleArray(iEnd), _
                                                            .ExTitle(i - 1 + z), _
                                                            (i - 1 + z), _
                                                            TextBoxType.TitleType, GetTitleFontSize(nPage + 1), True)

                ElseIf i <= iKosu Then
                    cDrawPicture.VerticalAlignment(TitleArray(iEnd), _
                                                            .ExTitle(i - 1 + z), _
                                                            (i - 1 + z), _
                                                            TextBoxType.TitleType, GetTitleFontSize(nPage), True)
                Else
                    cDrawPicture.VerticalAlignment(TitleArray(iEnd), _
                                                            .ExTitle(i - 1 + z), _
                                                            (i - 1 + z), _
                                                            TextBoxType.TitleType, GetTitleFontSize(nPage + 1), True)
                End If
            Next
        End With

        ' The album is marked changed, and m_FlagTextFormatChanged is raised below once the flags
        ' are cleared.
        SetAlbumDirty()

        m_FlagText = False
        m_FlagKillEnter = False
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True
    End Sub
#End Region

End Module
End Namespace
