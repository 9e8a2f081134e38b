' Shows the outcome of a search or replace run over the album and, in search mode, steps to the
' next match. The next-search handler advances the shared cursor in m_SearchResult (page, text
' type, picture number, selection start). frmSearchAndReplace.Searching then updates that cursor,
' and ShowSearchResult reports it. Shared fields keep the dialog's last state, position and size
' between instances: closing saves them and loading restores them, centring on the owner the first
' time.
Namespace FreePhotomasterPro.NET
Public Class frmSearchAndreplaceResult

#Region "☆Formの位置とサイズを記憶"

    ''' <summary>
    ''' Shared, so these values outlive the closed form and are read by the next instance's Load;
    ''' Width and Height hold the last non-maximized size.
    ''' </summary>
    Private Shared frmSearchAndreplaceResultLeft As Integer
    Private Shared frmSearchAndreplaceResultTop As Integer
    Private Shared frmSearchAndreplaceResultWidth As Integer
    Private Shared frmSearchAndreplaceResultHeight As Integer
    Private Shared frmSearchAndreplaceResultWindowState As System.Windows.Forms.FormWindowState
    ''' <summary>
    ''' False until the first Load, which then centres the form rather than using the still-unset
    ''' saved bounds.
    ''' </summary>
    Private Shared FlagfrmSearchAndreplaceResultOnceLoad As Boolean

#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Re-sets the shown data for the selected tab before closing; only when the last search
        ' found something are the page panel and an open thumbnail form's details repainted.
        Call DoOpacity(Me)
        ' 表示データ再設定
        AlbumMultiShowSetData(cAlbum1.m_AlbumForm.TabControl2.SelectedIndex)
        cAlbumLayout.m_FlagDraw = False ' ドラッガグ対策
        ' 検索・置換成功なら？
        If (m_SearchResult.blnFound = True) Then
            ' 再表示
            cAlbum1.PagePanelRefresh()
            ' 動作中のサムネールを閉じる
            If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If
        End If
        ' 終了
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets HideSelection back on each existing header, footer, title and comment box, skipping
    ''' Nothing entries, so their highlight is hidden when they lose focus; OnlyTextRenewal runs
    ''' only after all are reset. Called from both the next-search handler and FormClosed.
    ''' </summary>
    Private Sub ResetHideSelection()
        ' 編集中のテキストの選択状態を戻す
        ' ヘッダー
        If cAlbum1.m_AlbumForm.TextHeader(0) IsNot Nothing Then
            cAlbum1.m_AlbumForm.TextHeader(0).HideSelection = True
        End If
        If cAlbum1.m_AlbumForm.TextHeader(1) IsNot Nothing Then
            cAlbum1.m_AlbumForm.TextHeader(1).HideSelection = True
        End If
        ' フッター
        If cAlbum1.m_AlbumForm.TextFooter(0) IsNot Nothing Then
            cAlbum1.m_AlbumForm.TextFooter(0).HideSelection = True
        End If
        If cAlbum1.m_AlbumForm.TextFooter(1) IsNot Nothing Then
            cAlbum1.m_AlbumForm.TextFooter(1).HideSelection = True
        End If
        ' 画像タイトル
        Dim i As Integer
        For i = 0 To GetUbound(cAlbum1.m_AlbumForm.ExTitle, 0)
            If cAlbum1.m_AlbumForm.ExTitle(i) IsNot Nothing Then
                cAlbum1.m_AlbumForm.ExTitle(i).HideSelection = True
            End If
        Next
        ' 画像コメント
        For i = 0 To GetUbound(cAlbum1.m_AlbumForm.ExComment, 0)
            If cAlbum1.m_AlbumForm.ExComment(i) IsNot Nothing Then
                cAlbum1.m_AlbumForm.ExComment(i).HideSelection = True
            End If
        Next
        Call OnlyTextRenewal()
    End Sub

    Private Sub btnNextSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextSearch.Click
        ' 編集中のテキストの選択状態を戻す
        ' ヘッダー
        Call ResetHideSelection()

        ' 次を検索
        Dim lngTotalKosu As Integer
        ' Both flags are cleared before Searching so that only what Searching sets in this step is
        ' read afterwards.
        m_SearchResult.blnError = False
        m_SearchResult.blnFound = False
        lngTotalKosu = GetKosu(m_SearchResult.thisPage)
        ' テキストの検索
        If (m_SearchResult.SelStart <> -1) Then
            ' A SelStart other than -1 keeps searching the same text, one character past the
            ' current match start.
            m_SearchResult.SelStart += 1
        Else
            ' SelStart -1 moves the cursor on: next picture, then next text type with pictures
            ' restarting at 1, then next page. Example: emPicNum 5 of 5 with txtType 1 gives
            ' txtType 2, emPicNum 1, SelStart 0.
            If (m_SearchResult.emPicNum < lngTotalKosu) Then
                ' タイトル、コメント検索が終了していなければ
                ' 写真選択
                m_SearchResult.emPicNum += 1
                m_SearchResult.SelStart = 0
            Else
                ' txtType stops increasing at 3; only when it is 3 does the cursor go to the next
                ' page.
                If (m_SearchResult.txtType < 3) Then ' Type 0 - 3
                    ' ヘッダー、フッター検索が終了していなければ
                    ' 検査データ入れ替え
                    m_SearchResult.txtType += 1
                    m_SearchResult.SelStart = 0
                    m_SearchResult.emPicNum = 1
                Else
                    ' 次のページへ
                    If (m_SearchResult.thisPage + 1 > m_TotalpageNum) Then
                        ' ページがもうない
                        MessageBox.Show("検索は終了しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' 終了
                        Me.Close()
                        ' Past m_TotalpageNum the search ends here without calling Searching or
                        ' touching the display.
                        Exit Sub
                    End If
                    ' フラグセット
                    m_SearchResult.SelStart = 0
                    m_SearchResult.emPicNum = 1
                    m_SearchResult.txtType = 0
                    ' Moving to a new page also clears selections and thumbnail text and refreshes
                    ' the page view before Searching runs on it.
                    m_SearchResult.thisPage += 1 '全体アルバムの現在のページをセット
                    ' 既存選択の解除
                    Call cAlbum1.ReSetAlbumSelectedFlag()
                    ' 動作中のサムネールのテキストをクリーン
                    If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                        frmAlbumThumbnail.picThumbNailDetailRefresh()
                    End If
                    ' アルバムのページビューの更新
                    ' 上部プルダウン内容選択↑も含む
                    RenewalPageView()
                End If
            End If
        End If
        ' 検索
        Call frmSearchAndReplace.Searching()

        ' 再表示
        AlbumMultiShowSetData(cAlbum1.m_AlbumForm.TabControl2.SelectedIndex)
        cAlbumLayout.m_FlagDraw = False

        ' On an error from Searching the dialog closes instead of reporting a result.
        If m_SearchResult.blnError Then
            Me.Close()
            Exit Sub
        End If
        ' 検索結果の表示
        Call ShowSearchResult()
    End Sub
    Private Sub frmSearchAndreplaceResult_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' 編集中のテキストの選択状態を戻す
        ' ヘッダー
        Call ResetHideSelection()

        ' Runs after FormClosing has already saved the state, so this does not change the saved
        ' Minimized value; Load treats a saved Minimized like Normal.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub frmSearchAndreplaceResult_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' ☆Formの位置とサイズを記憶

        DoOpacity(Me)

        ' Left and Top are saved in every state, but size only when not maximized, so a later
        ' restore uses the last normal size.
        frmSearchAndreplaceResultWindowState = Me.WindowState
        frmSearchAndreplaceResultLeft = Me.Left
        frmSearchAndreplaceResultTop = Me.Top
        If frmSearchAndreplaceResultWindowState <> FormWindowState.Maximized Then
            frmSearchAndreplaceResultWidth = Me.Width
            frmSearchAndreplaceResultHeight = Me.Height
        End If

    End Sub
    Private Sub ShowSearchResult()
        Dim blnResult As Boolean
        Dim strTarget As String
        ' OptAllPage1 picks the wording of the not-found message: the whole album or the specified
        ' page.
        If frmSearchAndReplace.OptAllPage1.Checked = True Then
            strTarget = "アルバム"
        Else
            strTarget = "指定ページ"
        End If
        ' 検索結果
        Me.Text = "検索結果"
        btnNextSearch.Visible = True
        lblReplace.Visible = False
        lblSearch.Text = "【検索文字列】" & Space(1) & m_SearchResult.SearchString1
        blnResult = m_SearchResult.blnFound ' 検索結果保存データ
        ' The found message names the group via TargetGroup at thisGroupIndex together with the
        ' page number of the match.
        If blnResult Then
            lblResult.Text = "検索文字を、" _
                & "「" & GetAlbumGroupName(frmSearchAndReplace.TargetGroup(m_SearchResult.thisGroupIndex)) & "」の" _
                & m_SearchResult.thisPage.ToString & "ページ目に発見しました。"
            btnNextSearch.Enabled = True
        Else
            lblResult.Text = "検索文字は、" & strTarget & "内に確認できません。"
            ' With nothing found, next search is disabled and the selections and page view are
            ' reset.
            btnNextSearch.Enabled = False ' 次を検索
            ' 既存選択の解除
            Call cAlbum1.ReSetAlbumSelectedFlag()
            ' 動作中のサムネールのテキストをクリーン
            If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If
            ' アルバムのページビューの更新
            ' 上部プルダウン内容選択↑も含む
            RenewalPageView()
        End If
    End Sub

    Private Sub frmSearchAndreplaceResult_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Opacity is set here so the dialog shows opaque when loaded.
        Me.Opacity = 100
        ' フォーム初期位置設定
        If FlagfrmSearchAndreplaceResultOnceLoad = False Then
            FlagfrmSearchAndreplaceResultOnceLoad = True
            frmSearchAndreplaceResultWindowState = FormWindowState.Normal
            frmSearchAndreplaceResultWidth = Me.Width
            frmSearchAndreplaceResultHeight = Me.Height
            ' Centres on the owner, shifted 45 pixels down, so an Owner is required. Example:
            ' owner Left 100, Width 800 and form Width 400 give Left 300; owner Top 50, Height 600
            ' and form Height 300 give Top 245.
            Me.SetBounds( _
                CInt(Me.Owner.Left + (Me.Owner.Width - Me.Width) / 2), _
                CInt(Me.Owner.Top + (Me.Owner.Height - Me.Height) / 2 + 45), _
                Me.Width, Me.Height)
            Me.WindowState = FormWindowState.Normal
        ElseIf frmSearchAndreplaceResultWindowState = FormWindowState.Normal Or frmSearchAndreplaceResultWindowState = FormWindowState.Minimized Then
            Me.SetBounds(frmSearchAndreplaceResultLeft, frmSearchAndreplaceResultTop, frmSearchAndreplaceResultWidth, frmSearchAndreplaceResultHeight)
            Me.WindowState = FormWindowState.Normal
        ElseIf frmSearchAndreplaceResultWindowState = FormWindowState.Maximized Then
            ' For a saved Maximized state only the location is applied before maximizing; the
            ' saved normal size stays as it was.
            Me.Location = New System.Drawing.Point(frmSearchAndreplaceResultLeft, frmSearchAndreplaceResultTop)
            Me.WindowState = frmSearchAndreplaceResultWindowState
        End If
        ' ボタン等が押された時、その結果を表示
        If frmSearchAndReplace.emSearchOrReplace = frmSearchAndReplace.EnumSearchOrReplace.MM_Search Then
            Call ShowSearchResult()
        Else
            Me.Text = "置換結果"
            btnNextSearch.Visible = False
            lblReplace.Visible = True
            lblSearch.Text = "【検索文字列】" & Space(1) & m_SearchResult.SearchString2
            lblReplace.Text = "【置換文字列】" & Space(1) & m_SearchResult.ReplaceString
            If m_SearchResult.blnFound = True Then
                lblResult.Text = "アルバム内の" & m_SearchResult.ReplacedNum.ToString & "箇所を置換しました。"
            Else
                lblResult.Text = "検索文字は、アルバム内に確認できません。"
            End If
            ' 既存選択の解除
            Call cAlbum1.ReSetAlbumSelectedFlag()
            ' 動作中のサムネールのテキストをクリーン
            If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If
            ' アルバムのページビューの更新
            ' 上部プルダウン内容選択↑も含む
            RenewalPageView()
        End If
    End Sub

    ''' <summary>
    ''' Refresh forces an immediate repaint once the form is first displayed.
    ''' </summary>
    Private Sub frmSearchAndreplaceResult_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' 描画、処理確定
        Me.Refresh()
    End Sub
End Class
End Namespace
