' Refreshes the header, footer, title and comment text controls of the album form for the current
' page or spread from the stored text arrays, and manages the picture-number boxes placed over
' title or comment boxes. OnlyTextRenewal first works out which controls and which slice of the
' data arrays belong to the visible page. It clears those controls, then refills them through
' cDrawPicture.VerticalAlignment, then refreshes the status strip, the thumbnail detail and the
' page view. ReSetAlbumSelectedFlag clears the shared selection state in cPublicVar and
' cAlbumMultiPicCopyCut and refreshes the same views.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Either docks ExPicNum(Index) to the top-right corner of the title box (or the comment box if
    ''' only comments include the number) and shows it, or hides it when the picture info at IntWk
    ''' has FlagExcludePicNum set; pict receives the control either way.
    ''' </summary>
    Public Sub SetExPicNumPosAndSize(ByVal Index As Integer, ByVal IntWk As Integer, ByRef pict As PictureBox)
        'Index:貼付位置
        'IntWk:プレイスホルダー格納変数
        Dim txt As RichTextBoxEx = Nothing

        ' Title takes precedence over comment when both include the picture number; if neither
        ' does, txt stays Nothing and the sub exits.
        If TitleShowSelectIncludePicNum() = True Then
            If Index <= GetUbound(m_AlbumForm.ExTitle, 0) Then
                txt = m_AlbumForm.ExTitle(Index)
            End If
        ElseIf CommentShowSelectIncludePicNum() = True Then
            If Index <= GetUbound(m_AlbumForm.ExComment, 0) Then
                txt = m_AlbumForm.ExComment(Index)
            End If
        End If
        If txt Is Nothing Then
            Exit Sub
        End If
        ' IntWk must be a valid index into m_AlbumPicInfo, otherwise nothing is shown or hidden.
        If (IntWk >= 0 And IntWk <= GetUbound(cPublicVar.m_AlbumPicInfo, 0)) = False Then Exit Sub
        If cPublicVar.m_AlbumPicInfo(IntWk).FlagExcludePicNum = False Then  'IntWk
            If (Index >= 0 And Index <= GetUbound(m_AlbumForm.ExPicNum, 0)) = False Then Exit Sub
            If m_AlbumForm.ExPicNum(Index) Is Nothing = False Then
                pict = m_AlbumForm.ExPicNum(Index)
                ' Right-aligns with the text box, e.g. txt.Left 100, txt.Width 200, pict.Width 30
                ' gives Left 270.
                pict.Left = (txt.Left + txt.Width) - pict.Width
                pict.Top = txt.Top
                pict.BringToFront()
                pict.Visible = True
            End If
        Else
            If (Index >= 0 And Index <= GetUbound(m_AlbumForm.ExPicNum, 0)) = False Then Exit Sub
            If m_AlbumForm.ExPicNum(Index) Is Nothing = False Then
                pict = m_AlbumForm.ExPicNum(Index)
                pict.Visible = False
            End If
        End If
    End Sub
    '******************************************************************
    '機能：テキスト内容データを、コントロールに表示する
    '******************************************************************
    Public Sub OnlyTextRenewal()
        ' Any runtime error moves on to the next statement, so the later refreshes and the reset
        ' of m_FlagDraw still run.
        On Error Resume Next

        '単ページだったら表紙ページ以外で処理終了
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            If cPublicVar.m_PageNumL = 0 Then Exit Sub
        Else
            '二ページだったら見開きページを持つページ以外で処理終了
            If cPublicVar.m_PageNumL = -2 Then Exit Sub
        End If

        Dim i As Integer
        Dim TopOne As Integer
        Dim TopTwo As Integer
        Dim PageDataOne As Integer
        Dim PageDataTwo As Integer
        Dim PicKosu As Integer
        Dim DualFlag As Boolean
        Dim IntSelectPage As Integer
        Dim EditTextMode As Short

        cAlbumLayout.m_FlagDraw = True
        m_FlagText = True

        PageDataTwo = 0

        ' TopOne is the GetKosu count for the left (or only) page, and PageDataTwo is the count
        ' for the page after it.
        TopOne = GetKosu(cPublicVar.m_PageNumL)
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            ' TopTwo is the offset into TitleArray and CommentArray, which are read 1-based as
            ' TopTwo + i further down.
            TopTwo = GetTotalKosu(cPublicVar.m_PageNumL - 1)
            IntSelectPage = cPublicVar.m_PageNumL
            PageDataOne = 0
            PicKosu = TopOne
            EditTextMode = 0
        Else
            PageDataTwo = GetKosu(cPublicVar.m_PageNumL + 1)

            ' On a spread, page 0 shows only its right page, so its controls start after the
            ' TopOne controls of page 0 and EditTextMode is 1. The last page shows only the left
            ' page. Any other page uses both pages, e.g. counts 4 and 2 give PicKosu 6, filling
            ' controls 0 to 5.
            Select Case cPublicVar.m_PageNumL
                Case 0
                    TopTwo = 0
                    IntSelectPage = 1
                    DualFlag = False
                    PageDataOne = TopOne
                    PicKosu = PageDataTwo
                    EditTextMode = 1
                Case cPublicVar.m_TotalpageNum
                    TopTwo = GetTotalKosu(cPublicVar.m_PageNumL - 1)
                    IntSelectPage = cPublicVar.m_TotalpageNum
                    DualFlag = False
                    PageDataOne = 0
                    PicKosu = TopOne
                    EditTextMode = 0
                Case Else
                    TopTwo = GetTotalKosu(cPublicVar.m_PageNumL - 1)
                    IntSelectPage = cPublicVar.m_PageNumL
                    DualFlag = True
                    PageDataOne = 0
                    PicKosu = TopOne + PageDataTwo
                    EditTextMode = 0
            End Select
        End If
        '---------------------------
        'テキストデータをクリアする。
        '何もない所をクリックした作業結果
        '---------------------------
        With m_AlbumForm
            ' The clearing pass runs while m_FlagText is True and before any text is refilled.
            If GetFlagHeader(IntSelectPage) = True Then
                If .TextHeader(0) Is Nothing = False Then
                    .TextHeader(0).Text = String.Empty
                End If
            End If
            If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage And DualFlag = True Then
                If GetFlagHeader(IntSelectPage + 1) = True Then
                    If .TextHeader(1) Is Nothing = False Then
                        .TextHeader(1).Text = String.Empty
                    End If
                End If
            End If
            For i = 0 To PicKosu - 1
                ' Empty text with -1 and True clears the title box at control index i +
                ' PageDataOne.
                cDrawPicture.VerticalAlignment(String.Empty, .ExTitle(i + PageDataOne), i + PageDataOne, cPublicVar.TextBoxType.TitleType, -1, True)
            Next i
            For i = 0 To PicKosu - 1
                cDrawPicture.VerticalAlignment(String.Empty, .ExComment(i + PageDataOne), i + PageDataOne, cPublicVar.TextBoxType.CommentType, -1, True)
            Next i
            If GetFlagFooter(IntSelectPage) = True Then
                If .TextFooter(0) Is Nothing = False Then
                    .TextFooter(0).Text = String.Empty
                End If
            End If
            If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage And DualFlag = True Then
                If GetFlagFooter(IntSelectPage + 1) = True Then
                    If .TextFooter(1) Is Nothing = False Then
                        .TextFooter(1).Text = String.Empty
                    End If
                End If
            End If
        End With
        ' Switched off before the refill pass so that pass writes real text.
        m_FlagText = False
        With m_AlbumForm
            If GetFlagHeader(IntSelectPage) = True Then
                If .TextHeader(0) Is Nothing = False Then
                    cDrawPicture.VerticalAlignment(cPublicVar.HeaderArray(IntSelectPage), .TextHeader(0), EditTextMode, TextBoxType.HeaderType)
                End If
            End If
            If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage And DualFlag = True Then
                If GetFlagHeader(IntSelectPage + 1) = True Then
                    If .TextHeader(1) Is Nothing = False Then
                        ' The right-hand header of a spread always uses mode 1, whereas the left
                        ' one uses the EditTextMode chosen above.
                        cDrawPicture.VerticalAlignment(cPublicVar.HeaderArray(IntSelectPage + 1), .TextHeader(1), 1, TextBoxType.HeaderType)
                    End If
                End If
            End If
            If GetFlagFooter(IntSelectPage) = True Then
                If .TextFooter(0) Is Nothing = False Then
                    cDrawPicture.VerticalAlignment(cPublicVar.FooterArray(IntSelectPage), .TextFooter(0), EditTextMode, TextBoxType.FooterType)
                End If
            End If
            If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage And DualFlag = True Then
                If GetFlagFooter(IntSelectPage + 1) = True Then
                    If .TextFooter(1) Is Nothing = False Then
                        cDrawPicture.VerticalAlignment(cPublicVar.FooterArray(IntSelectPage + 1), .TextFooter(1), 1, TextBoxType.FooterType)
                    End If
                End If
            End If
            For i = 1 To PicKosu
                ' Control index i - 1 + PageDataOne pairs with data index TopTwo + i.
                cDrawPicture.VerticalAlignment(cPublicVar.TitleArray(TopTwo + i), .ExTitle(i - 1 + PageDataOne), i - 1 + PageDataOne, TextBoxType.TitleType)
                cDrawPicture.VerticalAlignment(cPublicVar.CommentArray(TopTwo + i), m_AlbumForm.ExComment(i - 1 + PageDataOne), i - 1 + PageDataOne, TextBoxType.CommentType, , False)
            Next i
        End With

        Call AlbumStatusStripRefresh()

        If IsFormShown("frmAlbumThumbNail") = True Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

        'ページビューの更新
        cAlbumPageViewLayout.RenewalPageView()
        ' Cleared only here, after the page view has been refreshed.
        cAlbumLayout.m_FlagDraw = False
    End Sub

    ''' <summary>
    ''' Sets no picture as selected and no header or footer as selected (-1), and drops the
    ''' multi-selection array.
    ''' </summary>
    Public Sub ReSetAlbumSelectedFlag()
        cPublicVar.m_SelectedPicNum = 0
        cPublicVar.m_FlagPicSelected = False
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        cAlbumMultiPicCopyCut.m_SelectedPicNumArray = Nothing
        ' The layout-change button is disabled on whichever form is currently m_AlbumForm.
        If m_AlbumForm Is Thumbnail Then
            Thumbnail.レイアウト変更ToolStripButton2.Enabled = False
        Else
            frmAlbum.レイアウト変更ToolStripButton2.Enabled = False
        End If
        ' The views are refreshed only after the selection state is reset, so they show nothing
        ' selected.
        Call AlbumStatusStripRefresh()
        Call RenewalPicPageViewSelectedNum()
        If IsFormShown("frmAlbumThumbNail") = True Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If
        Call PagePanelRefresh()
    End Sub

End Module
End Namespace
