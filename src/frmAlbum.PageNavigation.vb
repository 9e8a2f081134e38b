' Moves the album view between pages and handles the toolbar buttons for file actions and
' horizontal alignment. Navigation works in three layouts: single page, spreads that start at odd
' left pages (1, 3, 5…), and spreads that start at page 0 (0, 2, 4…). All four navigation methods
' share one pattern. Each first returns early while a save/open, a redraw or a print preview is
' running. It then moves and clamps m_PageNumL, and either calls LayoutChange or shows or hides
' one side. Finally it rebuilds the pictures and labels, and only then restores focus through
' HFTCGetFocus before refreshing menu states. The alignment handlers use GetPageNum to find which
' page's style the focused control belongs to.
Option Explicit On


Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits Form

    ''' <summary>
    ''' Button whose click the toolbar "new" handler raises through PerformClick, so creating a new
    ''' album runs through this button's Click handlers.
    ''' </summary>
    Public WithEvents 新規作成 As Button

#Region "アルバムの再描画"

    ''' <summary>
    ''' Advances one page in single layout or one spread in the two-page layouts. If the move would
    ''' pass m_TotalpageNum, the page number is restored and only focus is re-selected. For example,
    ''' in single layout with 5 pages, moving from page 5 gives 6 &gt; 5, so the page goes back to 5
    ''' and the method exits.
    ''' </summary>
    Public Sub PageForward() '2.0.2.31C
        Dim k As Long
        Dim WkPoint As Point
        Dim X As Single
        Dim Y As Single

        ' Runs before the busy checks, so the colour panel is hidden even when navigation is
        ' refused.
        PanelColorVisibleFalse()

        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If

        ' From here on, runtime errors in the redraw calls are skipped rather than raised, so a
        ' failed step leaves the rest of the sequence running.
        On Error Resume Next

        ' m_FlagDraw is set further down while this method redraws, so this check also refuses a
        ' re-entrant call made from inside that redraw.
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        'PicSelectedRect枠をINVISIBLE
        LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        If LayoutType = LayoutPage.SinglePage Then

            'ページを1PAGE進める
            m_PageNumL = m_PageNumL + 1
            If m_PageNumL > m_TotalpageNum Then
                HFTCGetFocus()
                m_PageNumL = m_PageNumL - 1
                Exit Sub
            End If
            ' Compares the layout of the page just left with the new page; LayoutChange runs only
            ' when they differ, otherwise the existing controls are reused.
            If IsLayoutDifferent(m_PageNumL - 1, m_PageNumL) = True Then
                LayoutChange(False)
            End If

        ElseIf LayoutType = LayoutPage.Single_DoublePage Then    '2.1.1.30p

            'ページを2PAGE進める
            m_PageNumL = m_PageNumL + 2
            If m_PageNumL > m_TotalpageNum Then
                HFTCGetFocus()
                m_PageNumL = m_PageNumL - 2
                Exit Sub
            End If

            ' When the new left page is the last full spread (for example page 5 of 6), the cursor
            ' over the right panel is reset to Default. This only happens when the mouse is
            ' actually inside that panel's client area.
            If m_PageNumL = m_TotalpageNum - 1 Then
                GetCursorPos(WkPoint)
                With PagePanel(1)
                    ' ScreenToClient converts the screen cursor position into the panel's client
                    ' coordinates in place, so the bounds test below works in panel pixels; its
                    ' return value is kept but not checked.
                    k = ScreenToClient(.Handle.ToInt32(), WkPoint)
                    X = WkPoint.X
                    Y = WkPoint.Y
                    If X > 0 And X < .ClientRectangle.Width And Y > 0 And Y <= .ClientRectangle.Height Then
                        .Cursor = Cursors.Default
                    End If
                End With
            ElseIf m_PageNumL = 3 Then
                GetCursorPos(WkPoint)
                With PagePanel(0)
                    k = ScreenToClient(.Handle.ToInt32(), WkPoint)
                    X = WkPoint.X
                    Y = WkPoint.Y
                    If X > 0 And X < .ClientRectangle.Width And Y > 0 And Y <= .ClientRectangle.Height Then
                        .Cursor = Cursors.Hand
                    End If
                End With
            End If

            'PageSelectedのとき
            If m_FlagPageSelected = True Then
                ' The selected page follows the view by two pages. When the new left page is the
                ' last page (an odd total, e.g. 7 pages with left page 7), it is pinned to
                ' m_TotalpageNum instead.
                If m_PageNumL < m_TotalpageNum Then
                    m_SelectedPageNum = m_SelectedPageNum + 2
                ElseIf m_PageNumL = m_TotalpageNum Then
                    m_SelectedPageNum = m_TotalpageNum
                End If
            End If


            ' Both sides of the spread are compared, old left with new left and old right with new
            ' right. A difference on either side triggers LayoutChange.
            If IsLayoutDifferent(m_PageNumL - 2, m_PageNumL) = True Or _
               IsLayoutDifferent(m_PageNumL - 1, m_PageNumL + 1) = True Then
                LayoutChange(False)
            ElseIf m_PageNumL = m_TotalpageNum Then
                'ｽﾄｯﾌﾟﾊﾟﾈﾙ1を隠す
                PagePanel(1).Visible = False
                PagePanel(1).Refresh()
                LabelPageNum(1).Visible = False  '2.1.1.32p
                LabelPageNum(1).Refresh()
            End If
        Else    '2.1.1.30p

            'ページを2PAGE進める
            m_PageNumL = m_PageNumL + 2
            If m_PageNumL > m_TotalpageNum Then
                HFTCGetFocus()
                m_PageNumL = m_PageNumL - 2
                Exit Sub
            End If

            'PageSelectedのとき
            If m_FlagPageSelected = True Then
                If m_PageNumL > 0 And m_PageNumL <> m_TotalpageNum Then
                    m_SelectedPageNum = m_SelectedPageNum + 2
                ElseIf m_PageNumL = m_TotalpageNum Then
                    m_SelectedPageNum = m_TotalpageNum
                End If
            End If
            ' Same two-sided layout check for spreads based at page 0. When the layout is reused,
            ' reaching left page 2 calls LeftPageShow and reaching the last page calls
            ' EndPageShow.
            If IsLayoutDifferent(m_PageNumL - 2, m_PageNumL) = True Or _
               IsLayoutDifferent(m_PageNumL - 1, m_PageNumL + 1) = True Then
                LayoutChange(False)
            Else
                If m_PageNumL = 2 Then
                    LeftPageShow()
                End If
                If m_PageNumL = m_TotalpageNum Then
                    EndPageShow()
                End If
            End If
        End If

        'ページ削除終了後
        m_FlagHeaderSelectedIndex = -1
        m_FlagFooterSelectedIndex = -1

        PagePanelRefresh()

        ' Held True through SetPageAttribute and PictureRenewal so other navigation and toolbar
        ' handlers refuse to run until the redraw finishes.
        cAlbumLayout.m_FlagDraw = True
        PageStripeVisible()
        SetPageAttribute(Me)
        PictureRenewal()

        ' Labels are updated after PictureRenewal so they show the page number that the controls
        ' were rebuilt for.
        LabelPageNumShow(m_PageNumL, m_TotalpageNum)
        PagePanelRefresh()


        PagePanelSetFocus()

        'Menuが使用可か不可かをSetする
        HFTCGetFocus()
        MenuEnablePageHandle()
        MenuEnablePicHandle(m_SelectedPicNum)
        '上記メニュー処理前にフォーカスがセットされないと有効にならない
        'フォーカスセットされているパネルがテキストボックスのときメニュー有効になる
        '再描画中にテキストボックスがセットされるとDrawObjectでフォーカス当然はずれ
        'できるだけメニュー処理は後にする

        cAlbumLayout.m_FlagDraw = False

        m_FlagReDoUnDoSetted = False

    End Sub

    ''' <summary>
    ''' Steps back one page or one spread, mirroring PageForward, with the lower bound at page 1, or
    ''' at page 0 for spreads based at page 0. In single layout, moving back from page 1 gives 0,
    ''' which is clamped to 1 before exiting.
    ''' </summary>
    Public Sub PageBackward()

        Dim k As Long
        Dim WkPoint As Point
        Dim X As Single
        Dim Y As Single

        PanelColorVisibleFalse()

        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If

        On Error Resume Next

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        'PicSelectedRect枠をINVISIBLE
        LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        If LayoutType = LayoutPage.SinglePage Then

            'ページを1PAGE戻す
            m_PageNumL = m_PageNumL - 1
            If m_PageNumL < 1 Then
                HFTCGetFocus()
                m_PageNumL = 1
                Exit Sub
            End If


            If IsLayoutDifferent(m_PageNumL, m_PageNumL + 1) = True Then
                LayoutChange(False)
            End If

        ElseIf LayoutType = LayoutPage.Single_DoublePage Then    '2.1.1.30p

            'ページを2PAGE戻す
            m_PageNumL = m_PageNumL - 2
            ' From left page 1 the move gives -1, so the page is set to 1, focus is re-selected
            ' and nothing is redrawn.
            If m_PageNumL < 1 Then
                m_PageNumL = 1
                HFTCGetFocus()
                Exit Sub
            End If

            'カーソルの形状を変える
            If m_PageNumL = 1 Then
                GetCursorPos(WkPoint)
                With PagePanel(0)
                    k = ScreenToClient(.Handle.ToInt32(), WkPoint)
                    X = WkPoint.X
                    Y = WkPoint.Y
                    If X > 0 And X < .ClientRectangle.Width And Y > 0 And Y <= .ClientRectangle.Height Then
                        .Cursor = Cursors.Default
                    End If
                End With
            ElseIf m_PageNumL = m_TotalpageNum - 3 Then
                GetCursorPos(WkPoint)
                With PagePanel(1)
                    k = ScreenToClient(.Handle.ToInt32(), WkPoint)
                    X = WkPoint.X
                    Y = WkPoint.Y
                    If X > 0 And X < .ClientRectangle.Width And Y > 0 And Y <= .ClientRectangle.Height Then
                        'カーソルの形状を変える
                        .Cursor = Cursors.Hand
                    End If
                End With
            End If

            'PageSelectedのとき
            If m_FlagPageSelected = True Then
                ' Pages below 1 already returned above, so whenever a page is selected it moves
                ' back by two.
                If m_PageNumL >= 1 Then
                    m_SelectedPageNum = m_SelectedPageNum - 2
                End If
            End If

            ' Layouts are compared as new left against old left (m_PageNumL + 2) and new right
            ' against old right (m_PageNumL + 3).
            If IsLayoutDifferent(m_PageNumL, m_PageNumL + 2) = True Or _
               IsLayoutDifferent(m_PageNumL + 1, m_PageNumL + 3) = True Then
                LayoutChange(False)
            ElseIf m_PageNumL = m_TotalpageNum - 2 Then
                RightPageShow()
            End If

        Else    '2.1.1.30p

            'ページを2PAGE戻す
            m_PageNumL = m_PageNumL - 2
            If m_PageNumL < 0 Then
                HFTCGetFocus()
                m_PageNumL = 0
                Exit Sub
            End If

            'PageSelectedのとき
            If m_FlagPageSelected = True Then
                ' Moving back onto the page-0 spread sets the selected page to 1 rather than
                ' subtracting two.
                If m_PageNumL > 0 Then
                    m_SelectedPageNum = m_SelectedPageNum - 2
                ElseIf m_PageNumL = 0 Then
                    m_SelectedPageNum = 1
                End If
            End If

            If IsLayoutDifferent(m_PageNumL, m_PageNumL + 2) = True Or _
               IsLayoutDifferent(m_PageNumL + 1, m_PageNumL + 3) = True Then
                LayoutChange(False)
            Else
                ' With the layout reused, RightPageShow runs when leaving the last page (left page
                ' total - 2), and PrePageShow runs when arriving at the page-0 spread.
                If m_PageNumL = m_TotalpageNum - 2 Then
                    RightPageShow()
                End If
                If m_PageNumL = 0 Then
                    PrePageShow()
                End If
            End If
        End If

        'ページ削除終了後
        m_FlagHeaderSelectedIndex = -1
        m_FlagFooterSelectedIndex = -1

        PagePanelRefresh()

        'サムネールマークを隠す
        PageStripeVisible()

        ' Set after PagePanelRefresh and PageStripeVisible, unlike in PageForward, but still
        ' before the attribute and picture rebuild it guards.
        cAlbumLayout.m_FlagDraw = True

        'PAGEレイアウトの初期設定値をセットし直す
        SetPageAttribute(Me)

        'すべてのピクチャボックスの属性（大きさ、内容等）とコントロールの
        'プロパティーをセットし直す
        PictureRenewal()

        LabelPageNumShow(m_PageNumL, m_TotalpageNum)
        PagePanelRefresh()

        PagePanelSetFocus()

        'Menuが使用可か不可かをSetする
        HFTCGetFocus()
        MenuEnablePageHandle()
        MenuEnablePicHandle(m_SelectedPicNum)
        '上記メニュー処理前にフォーカスがセットされないと有効にならない
        'フォーカスセットされているパネルがテキストボックスのときメニュー有効になる
        '再描画中にテキストボックスがセットされるとDrawObjectでフォーカス当然はずれ
        'できるだけメニュー処理は後にする

        cAlbumLayout.m_FlagDraw = False

        m_FlagReDoUnDoSetted = False

    End Sub

    '現在のフォーカス状態により  Cペイン
    Private Sub HFTCGetFocus()  '2.0.4.1
        ' m_FlagKillLeave stays True only while Select runs, and is cleared on exit; it marks the
        ' focus change as coming from this routine.
        cAlbum1.m_FlagKillLeave = True
        If FlagHGetFocus = True Then
            ' Header and footer boxes exist as index 0 and 1 only, so any other index, including
            ' the -1 set after navigation, is skipped.
            If m_FlagHeaderSelectedIndex >= 0 And m_FlagHeaderSelectedIndex <= 1 Then
                If Not TextHeader(m_FlagHeaderSelectedIndex) Is Nothing Then 'FreePaMaster ver2.1.0.8G2
                    If TextHeader(m_FlagHeaderSelectedIndex).Visible = True Then
                        TextHeader(m_FlagHeaderSelectedIndex).Select()
                    End If
                End If
            End If
        ElseIf FlagFGetFocus = True Then
            If m_FlagFooterSelectedIndex >= 0 And m_FlagFooterSelectedIndex <= 1 Then
                If Not TextFooter(m_FlagFooterSelectedIndex) Is Nothing Then 'FreePhotoMasterPro ver2.1.0.8G2
                    If TextFooter(m_FlagFooterSelectedIndex).Visible = True Then
                        TextFooter(m_FlagFooterSelectedIndex).Select()
                    End If
                End If
            End If
        ElseIf FlagTGetFocus = True Then
            ' Title, comment, picture and Mamezu indexes are checked against the upper bound of
            ' their control array before indexing. A control is selected only when it exists and
            ' is visible.
            If m_GetFocusPTCIndex >= 0 And GetUbound(ExTitle, 0) >= m_GetFocusPTCIndex Then
                If Not ExTitle(m_GetFocusPTCIndex) Is Nothing Then 'FreePhotoMasterPro ver2.1.0.8G2
                    If ExTitle(m_GetFocusPTCIndex).Visible = True Then
                        ExTitle(m_GetFocusPTCIndex).Select()
                    End If
                End If
            End If
        ElseIf FlagCGetFocus = True Then
            If m_GetFocusPTCIndex >= 0 And GetUbound(ExComment, 0) >= m_GetFocusPTCIndex Then
                If Not ExComment(m_GetFocusPTCIndex) Is Nothing Then 'FreePhotoMasterPro ver2.1.0.8G2
                    If ExComment(m_GetFocusPTCIndex).Visible = True Then
                        ExComment(m_GetFocusPTCIndex).Select()
                    End If
                End If
            End If
        ElseIf FlagPicGetFocus = True Then
            If m_GetFocusPTCIndex >= 0 And GetUbound(ExPic, 0) >= m_GetFocusPTCIndex Then
                If Not ExPic(m_GetFocusPTCIndex) Is Nothing Then
                    If ExPic(m_GetFocusPTCIndex).Visible = True Then
                        ExPic(m_GetFocusPTCIndex).Select()
                    End If
                End If
            End If
        ElseIf FlagMamezuGetFocus Then
            If m_GetFocusPTCIndex >= 0 And GetUbound(ExMamezu, 0) >= m_GetFocusPTCIndex Then
                If Not ExMamezu(m_GetFocusPTCIndex) Is Nothing Then
                    If ExMamezu(m_GetFocusPTCIndex).Visible = True Then
                        ExMamezu(m_GetFocusPTCIndex).Select()
                    End If
                End If
            End If
        End If
        cAlbum1.m_FlagKillLeave = False
    End Sub

    '指定ページに移動
    Public Sub PageFirst()
        Dim k As Integer

        PanelColorVisibleFalse()

        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If

        On Error Resume Next

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        'PicSelectedRect枠をINVISIBLE
        LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        ' Old left page saved before m_PageNumL is overwritten, for the IsLayoutDifferent
        ' comparisons below.
        k = m_PageNumL

        If LayoutType = LayoutPage.SinglePage Then

            'ページを先頭へ
            m_PageNumL = 1
            If IsLayoutDifferent(k, 1) = True Then
                LayoutChange(False)
            End If

        ElseIf LayoutType = LayoutPage.Single_DoublePage Then    '2.1.1.30p

            'ページを先頭へ
            m_PageNumL = 1
            ' In odd-based spreads the first spread is pages 1 and 2. When both keep their layout,
            ' RightPageShow makes sure the right side is visible.
            If IsLayoutDifferent(k, 1) = True Or _
               IsLayoutDifferent(k + 1, 2) = True Then
                LayoutChange(False)
            Else
                RightPageShow()
            End If

            'PageSelectedのとき
            If m_FlagPageSelected = True Then
                m_SelectedPageNum = 1
            End If

        Else    '2.1.1.30p

            'ページを先頭へ
            m_PageNumL = 0
            ' For spreads based at page 0 the first spread is pages 0 and 1, and PrePageShow is
            ' used when no layout change is needed.
            If IsLayoutDifferent(k, 0) = True Or _
               IsLayoutDifferent(k + 1, 1) = True Then
                LayoutChange(False)
            Else
                PrePageShow()
            End If

            'PageSelectedのとき
            If m_FlagPageSelected = True Then
                m_SelectedPageNum = 1
            End If

        End If

        'ページ削除終了後
        m_FlagHeaderSelectedIndex = -1
        m_FlagFooterSelectedIndex = -1

        PagePanelRefresh()

        'サムネールマークを隠す
        PageStripeVisible()

        'PAGEレイアウトの初期設定値をセットし直す
        SetPageAttribute(Me)

        'すべてのピクチャボックスの属性（大きさ、内容等）とコントロールの
        'プロパティーをセットし直す
        PictureRenewal()

        LabelPageNumShow(m_PageNumL, m_TotalpageNum)
        PagePanelRefresh()

        PagePanelSetFocus()

        'Menuが使用可か不可かをSetする
        'フォーカスセットされているパネルがテキストボックスのときメニュー有効になる
        '再描画中にテキストボックスがセットされるとDrawObjectでフォーカス当然はずれ
        'できるだけメニュー処理は後にする
        HFTCGetFocus()
        MenuEnablePageHandle()
        MenuEnablePicHandle(m_SelectedPicNum)

        m_FlagReDoUnDoSetted = False

    End Sub

    '指定ページに移動
    Public Sub PageLast()
        Dim k As Integer

        PanelColorVisibleFalse()

        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If

        On Error Resume Next

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        'PicSelectedRect枠をINVISIBLE
        LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        k = m_PageNumL

        If LayoutType = LayoutPage.SinglePage Then

            'ページを最後へ
            m_PageNumL = m_TotalpageNum
            If IsLayoutDifferent(k, m_PageNumL) = True Then
                LayoutChange(False)
            End If

        ElseIf LayoutType = LayoutPage.Single_DoublePage Then    '2.1.1.30p

            'ページを最後へ
            If m_TotalpageNum Mod 2 = 0 Then
                m_PageNumL = m_TotalpageNum - 1
            Else
                m_PageNumL = m_TotalpageNum
            End If


            'PageSelectedのとき
            If m_FlagPageSelected = True Then
                m_SelectedPageNum = m_PageNumL
            End If

            ' Compares old left with new left and old right with new right. When the layout is
            ' reused and the total is odd, the right panel and label are hidden because the last
            ' spread has no right page.
            If IsLayoutDifferent(k, m_PageNumL) = True Or _
               IsLayoutDifferent(k + 1, m_PageNumL + 1) = True Then
                LayoutChange(False)
            ElseIf m_TotalpageNum Mod 2 = 1 Then
                PagePanel(1).Visible = False
                PagePanel(1).Refresh()
                LabelPageNum(1).Visible = False  '2.1.1.32p
                LabelPageNum(1).Refresh()
            End If
        Else    '2.1.1.30p

            'ページを最後へ
            m_PageNumL = m_TotalpageNum
            If IsLayoutDifferent(k, m_PageNumL) = True Or _
               IsLayoutDifferent(k + 1, m_PageNumL + 1) = True Then
                LayoutChange(False)
            Else
                EndPageShow()
            End If

            'PageSelectedのとき
            If m_FlagPageSelected = True Then
                m_SelectedPageNum = m_TotalpageNum
            End If

        End If

        'ページ削除終了後
        m_FlagHeaderSelectedIndex = -1
        m_FlagFooterSelectedIndex = -1

        PagePanelRefresh()

        'サムネールマークを隠す
        PageStripeVisible()

        'PAGEレイアウトの初期設定値をセットし直す
        SetPageAttribute(Me)

        'すべてのピクチャボックスの属性（大きさ、内容等）とコントロールの
        'プロパティーをセットし直す
        PictureRenewal()

        LabelPageNumShow(m_PageNumL, m_TotalpageNum)
        PagePanelRefresh()

        PagePanelSetFocus()

        'Menuが使用可か不可かをSetする
        'フォーカスセットされているパネルがテキストボックスのときメニュー有効になる
        '再描画中にテキストボックスがセットされるとDrawObjectでフォーカス当然はずれ
        'できるだけメニュー処理は後にする
        HFTCGetFocus()  '2.0.4.1
        MenuEnablePageHandle()
        MenuEnablePicHandle(m_SelectedPicNum)

        m_FlagReDoUnDoSetted = False

    End Sub

#End Region
#Region "ヘッダーメニューコントロール部分"


    ''' <summary>
    ''' Refuses to act during print preview or a redraw, then forwards to the 新規作成 button's click.
    ''' </summary>
    Private Sub 新規作成ToolStripButton5_Click(ByVal sender As Object, ByVal e As EventArgs)

        PanelColorVisibleFalse()

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If


        新規作成.PerformClick()

    End Sub

    ''' <summary>
    ''' Opens an album through Thumbnail and then recomputes which page menu items are enabled for
    ''' the loaded album.
    ''' </summary>
    Private Sub ファイルを開くToolStripButton4_Click(ByVal sender As Object, ByVal e As EventArgs)

        PanelColorVisibleFalse()

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If


        Thumbnail.OpenAlbumFile()

        MenuEnablePageHandle()

    End Sub

    ''' <summary>
    ''' Saves through Thumbnail.SaveAs with True, under the same print-preview and redraw guards as
    ''' the other toolbar buttons.
    ''' </summary>
    Private Sub 上書き保存ToolStripButton3_Click(ByVal sender As Object, ByVal e As EventArgs)

        PanelColorVisibleFalse()

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If


        Thumbnail.SaveAs(True)

    End Sub

    ''' <summary>
    ''' Starts the print preview only while no preview or redraw is already in progress.
    ''' </summary>
    Private Sub 印刷プレビューToolStripButton2_Click(ByVal sender As Object, ByVal e As EventArgs)

        PanelColorVisibleFalse()

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        Thumbnail.PrintPreview()

    End Sub

    ''' <summary>
    ''' Prints through Thumbnail.DoPrint under the same guards.
    ''' </summary>
    Private Sub 印刷ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs)

        PanelColorVisibleFalse()

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        Thumbnail.DoPrint()

    End Sub


#Region "左寄せToolStripButton2_Click"
    ''' <summary>
    ''' Returns the page that the focused control sits on: m_PageNumL for the left page or
    ''' m_PageNumL + 1 for the right. Header and footer use index 0 for left and 1 for right. Title,
    ''' comment, Mamezu and picture indexes below GetKosu(m_PageNumL) are on the left. For example,
    ''' if GetKosu gives 4, index 5 maps to m_PageNumL + 1. With no focus flag set, 0 is returned.
    ''' </summary>
    Private Function GetPageNum() As Integer
        Dim KosuLeftPage As Integer
        Dim k As Integer

        KosuLeftPage = GetKosu(m_PageNumL)

        If FlagHGetFocus = True Then
            If m_FlagHeaderSelectedIndex = 0 Then
                k = m_PageNumL
            Else
                k = m_PageNumL + 1
            End If
        ElseIf FlagFGetFocus = True Then
            If m_FlagFooterSelectedIndex = 0 Then
                k = m_PageNumL
            Else
                k = m_PageNumL + 1
            End If
        ElseIf FlagTGetFocus = True Then
            If m_GetFocusPTCIndex < KosuLeftPage Then
                k = m_PageNumL
            Else
                k = m_PageNumL + 1
            End If
        ElseIf FlagCGetFocus = True Or FlagMamezuGetFocus Then
            If m_GetFocusPTCIndex < KosuLeftPage Then
                k = m_PageNumL
            Else
                k = m_PageNumL + 1
            End If
        ElseIf FlagPicGetFocus = True Then
            If m_GetFocusPTCIndex < KosuLeftPage Then
                k = m_PageNumL
            Else
                k = m_PageNumL + 1
            End If
        End If
        Return k
    End Function

    ''' <summary>
    ''' Sets left alignment (tmAlignH = 0) for the focused element type. Text elements store it in
    ''' tmStyle, indexed by the page's layout style, sheet number and paper flag, so every page with
    ''' the same three values shares the change. A picture stores it per picture in m_PicAlignH.
    ''' </summary>
    Private Sub 左寄せToolStripButton2_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim k As Integer

        ' The page index is taken before the guards, while the focus flags still describe the
        ' control being edited.
        k = GetPageNum()

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        ' The toolbar takes focus here, and HFTCGetFocus at the end moves it back to the edited
        ' control.
        ToolStrip2.Select()    '2.1.0.8G2
        m_emFontSetting = FontSetting.MM_FontHAlign

        PanelColorVisibleFalse()

        ' Marks this button as the checked alignment in the toolbar before the value is applied.
        HAlignToolStripCheck(左寄せToolStripButton2)

        If FlagHGetFocus = True Then
            'ヘッダー欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmHeaderFont.tmAlignH = 0
            TextHeaderFooterAlign(TextBoxType.HeaderType)
        ElseIf FlagFGetFocus = True Then
            'フッター欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmFooterFont.tmAlignH = 0
            TextHeaderFooterAlign(TextBoxType.FooterType)
        ElseIf FlagTGetFocus = True Then
            'タイトル欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmTitleFont.tmAlignH = 0
            cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus = True Then
            'コメント欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmCommentFont.tmAlignH = 0
            cAlbum2.ExCommentAlign()
        ElseIf FlagPicGetFocus = True Then
            'Pic欄フォーカスのとき
            'Redo,Undo用にカラムセット
            SetUnDoToolStripButtonText(EnumPHFTC.mm_ExPic)

            'Sizeデータの処理
            m_PicAlignH(m_SelectedPicNum) = nAlignH.mm_hLeft

            m_FlagTextFormatChanged = True
            'すべてのﾋﾟｸﾁｬﾎﾞｯｸｽの属性（大きさ、内容等）とコントロールのプロパティーをセットし直す
            PictureRenewal()
        ElseIf FlagMamezuGetFocus = True Then
            'Mamezu欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 0
            ExMamezuAlign()
        End If

        ' Restores focus to the edited control after the toolbar took it, then flags the text
        ' format as changed for every branch.
        HFTCGetFocus()  '2.0.4.1
        m_FlagTextFormatChanged = True
    End Sub

#End Region

#Region "左右中央揃えToolStripButton2_Click"

    ''' <summary>
    ''' Same flow as the left-align handler, but stores 2 as the horizontal alignment for text
    ''' elements and nAlignH.mm_Center for the selected picture.
    ''' </summary>
    Private Sub 左右中央揃えToolStripButton2_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim k As Integer

        ' Page index is read before the guards so it reflects the control that had focus when the
        ' button was pressed.
        k = GetPageNum()

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        ToolStrip2.Select()    '2.1.0.8G2
        m_emFontSetting = FontSetting.MM_FontHAlign

        PanelColorVisibleFalse()

        HAlignToolStripCheck(左右中央揃えToolStripButton2)

        If FlagHGetFocus = True Then
            'ヘッダー欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmHeaderFont.tmAlignH = 2
            TextHeaderFooterAlign(TextBoxType.HeaderType)
        ElseIf FlagFGetFocus = True Then
            'フッター欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmFooterFont.tmAlignH = 2
            TextHeaderFooterAlign(TextBoxType.FooterType)
        ElseIf FlagTGetFocus = True Then
            'タイトル欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmTitleFont.tmAlignH = 2
            cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus = True Then
            'コメント欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmCommentFont.tmAlignH = 2
            cAlbum2.ExCommentAlign()
        ElseIf FlagPicGetFocus = True Then
            'Pic欄フォーカスのとき
            'Redo,Undo用にカラムセット
            SetUnDoToolStripButtonText(EnumPHFTC.mm_ExPic)

            'Sizeデータの処理
            m_PicAlignH(m_SelectedPicNum) = nAlignH.mm_Center

            m_FlagTextFormatChanged = True
            'すべてのﾋﾟｸﾁｬﾎﾞｯｸｽの属性（大きさ、内容等）とコントロールのプロパティーをセットし直す
            PictureRenewal()
        ElseIf FlagMamezuGetFocus = True Then
            'Mamezu欄フォーカスのとき
            tmStyle(tmPageInfo(k).tmLayoutStyle, tmPageInfo(k).tmSelectedPicSheetNum, tmPageInfo(k).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 2
            ExMamezuAlign()
        End If

        ' Focus goes back to the edited control so the menus and later edits act on it rather than
        ' on ToolStrip2.
        HFTCGetFocus()  '2.0.4.1
        m_FlagTextFormatChanged = True
    End Sub
#End Region

#End Region
End Class
End Namespace
