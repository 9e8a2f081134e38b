' Refreshes the album form for the page or two-page spread chosen by m_PageNumL and LayoutType,
' working out which photos and control slots are shown from the per-page photo counts in
' cPageAttribute. PictureRenewal first blanks the shown header, footer, title and comment boxes,
' then reloads them from arrays indexed by page number or by global photo number, growing those
' arrays when needed. It then rebuilds the numbering markers through ShowExPicNum, loads the
' pictures and refreshes the status strip, page view, tab text, focus and thumbnail window.
' ShowExPicNum repeats the same layout calculation and disposes the old markers through
' DisposeExPicNum before creating new ones.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    'アルバムフォームの色々なコントロールを収納
    'フォームのテキストボックスの変更時にプロナビのプロパティを変えないようにするかどうかを制御する

    Public Sub PictureRenewal()

        ' PLeft counts the photos on all pages before the shown one, so photo PLeft + i is the
        ' i-th shown; ip is the page whose header, footer and font sizes apply, ip2 the first
        ' control slot used, ip3 the header and footer box index.
        Dim i As Integer, j As Integer, cLeft As Integer, cTop As Integer, iNum As Integer, iNum2 As Integer, ip As Integer, ip2 As Integer, ip3 As Integer
        Dim strFile As String
        Dim KosuLeft As Integer, KosuGoukei As Integer
        Dim TotalPageNum As Integer, PLeft As Integer
        Dim KosuRight As Integer

        ' When the save-or-open flag is set, nothing is redrawn and the draw flag below is left
        ' untouched.
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        '「個別のプロパティ」や「全体のプロパティ」を変えるとたまにエラーになる？？
        On Error Resume Next
        '-2を代入してある場合は表示を止める
        If LayoutType = LayoutPage.SinglePage Then
            ' In the single page layout 0 is the stop value, while in the spread layout 0 is the
            ' cover spread and -2 stops display.
            If m_PageNumL = 0 Then Exit Sub
        Else
            If m_PageNumL = -2 Then Exit Sub
        End If

        ' Nothing after this line exits early, and On Error Resume Next carries on past errors, so
        ' the clear near the end is still reached.
        cAlbumLayout.m_FlagDraw = True '描画中

        ' Stays True during the blanking pass below and is set back to False before the stored
        ' text is loaded.
        m_FlagText = True

        Dim H As Integer = 0
        ' KosuRight is the photo count of page m_PageNumL itself, the first page of a spread.
        KosuRight = cPageAttribute.GetKosu(m_PageNumL)

        '複数レイアウトの場合PLeftから何番目の画像を表示するか？KosuLeft
        'PLeft ページの左にある画像の数
        'KosuLeft 表示する画像の数
        Dim R2 As Boolean
        Select Case LayoutType '単ページ
            Case LayoutPage.SinglePage
                PLeft = cPageAttribute.GetTotalKosu(m_PageNumL - 1) 'PLeft
                ip = m_PageNumL
                ip2 = 0
                KosuLeft = KosuRight
                ip3 = 0

            Case Else  '複数ページ
                ' H is the photo count of the following page, the second half of the spread.
                H = cPageAttribute.GetKosu(m_PageNumL + 1)
                Select Case m_PageNumL
                    ' Only page 1 is filled here, in slots starting at KosuRight; with KosuRight 1
                    ' and H 2, slots 1 and 2 get photos 1 and 2, and ip3 = 1 picks the second
                    ' header and footer box.
                    Case 0 '表紙
                        PLeft = 0
                        ip = 1
                        R2 = False
                        ip2 = KosuRight
                        KosuLeft = H
                        ip3 = 1
                    ' The last spread has no following page, so R2 stays False and only this
                    ' page's photos are shown.
                    Case m_TotalpageNum '最後の見開き（奇数項目の画像）
                        PLeft = cPageAttribute.GetTotalKosu(m_PageNumL - 1)
                        ip = m_TotalpageNum
                        R2 = False
                        ip2 = 0
                        KosuLeft = KosuRight
                        ip3 = 0

                    Case Else '一般ページ
                        PLeft = cPageAttribute.GetTotalKosu(m_PageNumL - 1)
                        ip = m_PageNumL
                        R2 = True
                        ip2 = 0
                        ' Both pages are filled in one run of slots: with KosuRight 3, H 2 and
                        ' PLeft 10, slots 0 to 4 show photos 11 to 15.
                        KosuLeft = KosuRight + H
                        ip3 = 0

                End Select

        End Select

        '見開き情報を更新します

        '８月１１日追加
        With m_AlbumForm
            'ヘッダーフッター更新
            If cPageAttribute.GetFlagHeader(ip) Then
                ' The first pass only blanks boxes whose page has the header flag set.
                If .TextHeader(0) IsNot Nothing Then .TextHeader(0).Text = String.Empty
            End If
            If Not (LayoutType = LayoutPage.SinglePage) And R2 Then 'ipの右ページ
                If cPageAttribute.GetFlagHeader(ip + 1) Then
                    If .TextHeader(1) IsNot Nothing Then .TextHeader(1).Text = String.Empty
                End If
            End If
            '
            For i = 0 To KosuLeft - 1
                '文字修飾一括
                'タイトルフォントの変更
                If .ExTitle(i + ip2) IsNot Nothing Then VerticalAlignment(String.Empty, .ExTitle(i + ip2), i + ip2, TextBoxType.TitleType)
            Next

            ' Together with the loop above, this passes an empty string to VerticalAlignment for
            ' each shown title and comment slot before the stored text goes in below.
            For i = 0 To KosuLeft - 1
                '文字修飾一括
                'コメントフォントの変更
                If .ExComment(i + ip2) IsNot Nothing Then VerticalAlignment(String.Empty, .ExComment(i + ip2), i + ip2, TextBoxType.CommentType)
            Next

            'ヘッダーフッター更新
            If cPageAttribute.GetFlagFooter(ip) Then
                If .TextFooter(0) IsNot Nothing Then .TextFooter(0).Text = String.Empty
            End If
            If Not (LayoutType = LayoutPage.SinglePage) And R2 Then 'ipの右ページ
                If cPageAttribute.GetFlagFooter(ip + 1) Then
                    If .TextFooter(1) IsNot Nothing Then .TextFooter(1).Text = String.Empty
                End If
            End If

        End With

        '現在表示されている画像で表示

        m_FlagText = False

        ' Pictures are cleared here and loaded again only after the text and markers are in place.
        ExPictureClear()

        With m_AlbumForm
            'ヘッダーを更新
            If cPageAttribute.GetFlagHeader(ip) Then
                ' ReDim Preserve keeps the stored headers and grows the array so indexing by page
                ' number cannot overrun; the RTF array grows in step to the same length.
                If ip > GetUbound(HeaderArray, 0) Then
                    ReDim Preserve HeaderArray(ip)
                    ReDim Preserve RTFHeaderArray(ip)
                End If
                If .TextHeader(ip3) IsNot Nothing Then VerticalAlignment(HeaderArray(ip), .TextHeader(ip3), ip3, TextBoxType.HeaderType)
            End If

            If Not (LayoutType = LayoutPage.SinglePage) And R2 Then 'ipの右ページ
                If cPageAttribute.GetFlagHeader(ip + 1) Then
                    If ip + 1 > GetUbound(HeaderArray, 0) Then
                        ReDim Preserve HeaderArray(ip + 1)
                        ReDim Preserve RTFHeaderArray(ip + 1)
                    End If
                    ' The second page of a spread always uses header box 1, whatever ip3 is.
                    If .TextHeader(1) IsNot Nothing Then VerticalAlignment(HeaderArray(ip + 1), .TextHeader(1), 1, TextBoxType.HeaderType)
                End If
            End If


            'フッターを更新
            If cPageAttribute.GetFlagFooter(ip) Then
                If ip > GetUbound(FooterArray, 0) Then
                    ReDim Preserve FooterArray(ip)
                    ReDim Preserve RTFFooterArray(ip)
                End If
                If .TextFooter(ip3) IsNot Nothing Then VerticalAlignment(FooterArray(ip), .TextFooter(ip3), ip3, TextBoxType.FooterType)
            End If

            If Not (LayoutType = LayoutPage.SinglePage) And R2 Then 'ipの右ページ
                If cPageAttribute.GetFlagFooter(ip + 1) Then
                    If ip + 1 > GetUbound(FooterArray, 0) Then
                        ReDim Preserve FooterArray(ip + 1)
                        ReDim Preserve RTFFooterArray(ip + 1)
                    End If
                    If .TextFooter(1) IsNot Nothing Then VerticalAlignment(FooterArray(ip + 1), .TextFooter(1), 1, TextBoxType.FooterType)
                End If
            End If
            '******************************************************************************

            'タイトルを更新
            For i = 1 To KosuLeft
                ' Titles are stored by global photo number: with PLeft 10 and i 1, TitleArray(11)
                ' goes to slot ip2, and the title font size of page ip is passed for each slot.
                If PLeft + i > GetUbound(TitleArray, 0) Then ReDim Preserve TitleArray(PLeft + i), RTFTitleArray(PLeft + i)
                If .ExTitle(i - 1 + ip2) IsNot Nothing Then VerticalAlignment(TitleArray(PLeft + i), .ExTitle(i - 1 + ip2), i - 1 + ip2, TextBoxType.TitleType, cPageAttribute.GetTitleFontSize(ip))
            Next

            'コメントを更新
            For i = 1 To KosuLeft
                If PLeft + i > GetUbound(CommentArray, 0) Then ReDim Preserve CommentArray(PLeft + i), RTFCommentArray(PLeft + i)
                ' Comments follow the same indexing and use the comment font size of page ip.
                If .ExComment(i - 1 + ip2) IsNot Nothing Then VerticalAlignment(CommentArray(PLeft + i), .ExComment(i - 1 + ip2), i - 1 + ip2, TextBoxType.CommentType, cPageAttribute.GetCommentFontSize(ip), False)
            Next


            ' Numbering markers are rebuilt after the text and before the pictures; ShowExPicNum
            ' works out the layout again from the same shared page state.
            ShowExPicNum()

            'リストに保存してある名前をコントロールに設定
            For i = 1 To KosuLeft
                ' Growing the list lets a slot beyond the stored names read an empty entry instead
                ' of failing.
                If PLeft + i > GetUbound(PicArray, 0) Then ReDim Preserve PicArray(PLeft + i) '20090910
                strFile = PicArray(PLeft + i)
                If .ExPic(i - 1 + ip2) IsNot Nothing Then PictureShow(.ExPic(i - 1 + ip2), strFile, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, PLeft + i, True)
            Next
            ' The sketches (豆図) of the photos shown: slot i holds photo PLeft + 1 + i - ip2, each
            ' page by its own setting.
            SetMamezu(ip2, ip2 + If(R2, KosuRight, KosuLeft) - 1, PLeft + 1 - ip2, ip)
            ' With KosuRight 3, H 2 and PLeft 10 the calls get (0, 2, 11, ip) and (3, 4, 11, ip +
            ' 1); on the cover with KosuRight 1 and H 2 the first call gets (1, 2, 0, 1) and this
            ' one is skipped.
            If R2 Then SetMamezu(KosuRight, KosuLeft - 1, PLeft + 1, ip + 1)
        End With

        AlbumStatusStripRefresh()
        '二つ見開き

        PictureChange()

        cAlbumPageViewLayout.RenewalPageView()

        SetTabPageText(m_AlbumForm.TabControl2, m_AlbumTabIndex, m_FlagMode)

        PagePanelSetFocus() '35

        ' The draw flag is cleared only after every refresh step above has run.
        cAlbumLayout.m_FlagDraw = False '変更後に描画中を解除する

        ' The thumbnail window is refreshed only when it is open.
        If IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

    End Sub


    ''' <summary>
    ''' フォームのテキストボックスの削除
    ''' </summary>
    Public Sub DisposeExPicNum()
        ' Each marker's handlers are removed before it is disposed, and the array itself is set to
        ' Nothing afterwards so the next CreateExPicNum starts from an empty list.
        For i = 0 To GetUbound(m_AlbumForm.ExPicNum, 0)
            If m_AlbumForm.ExPicNum(i) IsNot Nothing Then
                m_AlbumForm.ExPicNumRemoveHandler(i)
                ' Disposing a PictureBox does not dispose its Image, so the bitmap is disposed
                ' here first.
                If m_AlbumForm.ExPicNum(i).Image IsNot Nothing Then m_AlbumForm.ExPicNum(i).Image.Dispose()
                m_AlbumForm.ExPicNum(i).Dispose()
                m_AlbumForm.ExPicNum(i) = Nothing
            End If
        Next
        m_AlbumForm.ExPicNum = Nothing
    End Sub

    Public Sub ShowExPicNum()
        Dim i As Integer, PLeft As Integer
        Dim KosuLeft As Integer, KosuRight As Integer, PictureBox As PictureBox
        Dim TotalPageNum As Integer
        Dim ip2 As Integer, ip3 As Integer
        ' The page scale sets the marker size and is raised to at least 1 further down.
        Dim ScalePrint As Single = m_AlbumForm.PageScale

        '「個別のプロパティ」や「全体のプロパティ」を変えるとたまにエラーになる？？
        On Error Resume Next

        '-2を代入してある場合は表示を止める
        If LayoutType = LayoutPage.SinglePage Then
            If m_PageNumL = 0 Then Exit Sub
        Else
            If m_PageNumL = -2 Then Exit Sub
        End If

        Dim H As Integer = 0
        'KosuLeft 表示する画像の数
        KosuRight = cPageAttribute.GetKosu(m_PageNumL)


        Select Case LayoutType
            Case LayoutPage.SinglePage '単ページ
                PLeft = cPageAttribute.GetTotalKosu(m_PageNumL - 1) 'PLeft
                i = m_PageNumL
                ip2 = 0
                KosuLeft = KosuRight
                ip3 = 0

            Case Else  '複数ページ
                H = cPageAttribute.GetKosu(m_PageNumL + 1)
                Select Case m_PageNumL
                    Case 0 '表紙
                        PLeft = 0
                        i = 1
                        ip2 = KosuRight
                        KosuLeft = H
                        ip3 = 1
                    Case m_TotalpageNum '最後の見開き（奇数項目の画像）
                        PLeft = cPageAttribute.GetTotalKosu(m_PageNumL - 1)
                        i = m_TotalpageNum
                        ip2 = 0
                        KosuLeft = KosuRight
                        ip3 = 0

                    Case Else '一般ページ
                        PLeft = cPageAttribute.GetTotalKosu(m_PageNumL - 1)
                        i = m_PageNumL
                        ip2 = 0
                        KosuLeft = KosuRight + H
                        ip3 = 0

                End Select

        End Select

        ' Old markers are removed before any exit below, so a page never keeps markers from the
        ' previous one.
        DisposeExPicNum()

        '最後の画像番号が０ならExit　追加 20111229
        If LastPicNum() = 0 Then Exit Sub

        '基本番号ボタンが押されていてタイトルまたはコメントが表示されている場合は連番タグを表示する
        If TitleShowSelectIncludePicNum() Then
            ' The title setting is checked first; when it includes numbers, the page's title flag
            ' decides and the comment flag is not consulted.
            If cPageAttribute.GetFlagTitle(m_PageNumL) = False Then Exit Sub
        ElseIf CommentShowSelectIncludePicNum() Then
            If cPageAttribute.GetFlagComment(m_PageNumL) = False Then Exit Sub
        End If

        ' One slot is created for each photo on both pages; in the single page layout H is 0.
        If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then

            '連番を追加（同時にFlag_NumberSelectedのT,Fを決定します）
            m_AlbumForm.CreateExPicNum(KosuRight + H)

            If ScalePrint < 1 Then ScalePrint = 1
            Dim ExNumWidth As Single
            ' The width is measured once from a copy that is disposed right away, and each marker
            ' then gets its own bitmap.
            Using MarkBitmap As Bitmap = My.Resources.連番対象マーク1.ToBitmap
                ExNumWidth = MarkBitmap.Width * ScalePrint
            End Using


            ' Markers for the first page go in PagePanel(0); slot i is numbered for photo PLeft +
            ' i + 1, the same mapping the pictures use in a general spread.
            For i = 0 To KosuRight - 1

                PictureBox = New PictureBox
                PictureBox.Tag = i 'インデックスを保存しておく
                m_AlbumForm.ExPicNum(i) = PictureBox
                m_AlbumForm.ExPicNumAddHandler(i)

                PictureBox.Image = My.Resources.連番対象マーク1.ToBitmap
                '20091222
                PictureBox.Width = ExNumWidth
                PictureBox.Height = ExNumWidth
                PictureBox.SizeMode = PictureBoxSizeMode.AutoSize

                If m_AlbumForm.PagePanel(0) IsNot Nothing Then
                    PictureBox.Parent = m_AlbumForm.PagePanel(0)
                End If
                PictureBox.BringToFront()

                SetExPicNumPosAndSize(i, PLeft + i + 1, PictureBox)

            Next
            ' Markers for the second page go in PagePanel(1); with KosuRight 3 and H 2 they are
            ' slots 3 and 4.
            For i = KosuRight To KosuRight + H - 1

                PictureBox = New PictureBox
                PictureBox.Tag = i
                m_AlbumForm.ExPicNum(i) = PictureBox
                m_AlbumForm.ExPicNumAddHandler(i)

                PictureBox.Image = My.Resources.連番対象マーク1.ToBitmap
                '20091222
                PictureBox.Width = ExNumWidth
                PictureBox.Height = ExNumWidth
                PictureBox.SizeMode = PictureBoxSizeMode.AutoSize

                If m_AlbumForm.PagePanel(1) IsNot Nothing Then
                    PictureBox.Parent = m_AlbumForm.PagePanel(1)
                End If
                PictureBox.BringToFront()

                SetExPicNumPosAndSize(i, PLeft + i + 1, PictureBox)

            Next
        End If

    End Sub

End Module
End Namespace
