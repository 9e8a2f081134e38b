' Manages the right-hand page and the double-page layout of the album shown on m_AlbumForm, which
' is either Thumbnail or frmAlbum. RightPageShow empties the right page's controls and reveals its
' panel, DrawPrePage and DrawEndPage outline the two page panels, and PagePanelSetFocus selects
' one of them. DoDoublePage and UnDoDoublePage walk the album layout by layout through
' IsOnComplexLayout, inserting a page or deleting a blank one where the gap between layout ends
' has a given parity, then mark the album dirty. SetToolStripForAlbumPageChange mirrors LayoutType
' into the check marks of whichever form is active.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Blanks the right-hand page, index 1 of each paired control, before it is shown. The picture
    ''' count of page m_PageNumL + 1 sets how many slots are cleared. ExPic starts at 0, but ExTitle
    ''' and ExComment are offset by the left page's count. For example, 3 pictures on the left and 2
    ''' on the right clear ExTitle(3) and ExTitle(4).
    ''' </summary>
    Public Sub RightPageShow()

        Dim i As Integer
        Dim iPicKosu As Integer
        Dim iBase As Integer, iTitleKosu As Integer
        Dim FlagFooter As Boolean
        ' Holds the back panel of the active form; inside the With block below, .PagePanel refers
        ' to the form's page panel array instead.
        Dim PagePanel As Panel = Nothing

        'ë§ÉÅÉjÉáÅ[éÊìæ
        If m_AlbumForm Is Thumbnail Then
            PagePanel = Thumbnail.PageBackPanel
        Else
            PagePanel = frmAlbum.PageBackPanel
        End If

        With m_AlbumForm
            ' Set before the text boxes are emptied and reset to False only after the right page
            ' is visible.
            m_FlagText = True
            iPicKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
            iBase = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

            '****************************************************************
            'ÉwÉbÉ_Å[
            If cPageAttribute.GetFlagHeader(cPublicVar.m_PageNumL + 1) = True Then
                ' The header and footer are cleared only when the page attributes flag them for
                ' this page.
                .TextHeader(1).Text = String.Empty
            End If

            'FooterÅ[
            FlagFooter = cPageAttribute.GetFlagFooter(cPublicVar.m_PageNumL + 1)
            If FlagFooter = True Then
                .TextFooter(1).Text = String.Empty
            End If

            'ëÊéÊê¸é•ÇÕçÌèú
            For i = 0 To iPicKosu - 1
                PictClear(.ExPic(i))
            Next

            'É^ÉCÉgÉãçÌèú
            If cPageAttribute.GetFlagTitle(cPublicVar.m_PageNumL + 1) = True Then
                ' Titles and comments use the right page's picture count, so each picture slot
                ' gets one title and one comment cleared.
                iTitleKosu = iPicKosu
                For i = 0 To iTitleKosu - 1
                    .ExTitle(i + iBase).Text = String.Empty
                Next
            End If

            'ÉRÉÅÉìÉgçÌèú
            If cPageAttribute.GetFlagComment(cPublicVar.m_PageNumL + 1) = True Then
                iTitleKosu = iPicKosu
                For i = 0 To iTitleKosu - 1
                    .ExComment(i + iBase).Text = String.Empty
                Next
            End If

            '***************************************
            .PagePanel(1).Visible = True
            ' Each control is made visible and refreshed at once, so the right page paints before
            ' the back panel refresh at the end.
            .PagePanel(1).Refresh()
            .PageStripe(1).Visible = True
            .PageStripe(1).Refresh()
            .LabelPageNum(1).Visible = True
            .LabelPageNum(1).Refresh()

            m_FlagText = False
        End With

        ' The back panel is refreshed last, after all three right-page controls are visible.
        PagePanel.Refresh()

    End Sub


    '*******************************************************
    'ëOÇÃÉyÅ[ÉWÇï\Ç∑ÉXÉgÉâÉCÉvÇQÇèëÇ≠
    '*******************************************************
    Public Sub DrawPrePage(ByVal g As Graphics)

        '*******************************************************
        Using p As Pen = New Pen(Color.White, 1)
        ' Draws a dashed white 1-pixel outline at the left page panel's bounds onto g. An absent
        ' panel draws nothing, and the early Exit Sub still disposes the pen because it leaves the
        ' Using block.
        p.DashStyle = DashStyle.Dash

        With m_AlbumForm

            If .PagePanel(0) Is Nothing Then
                Exit Sub
            End If

            g.DrawRectangle(p, .PagePanel(0).left, .PagePanel(0).top, _
                            +.PagePanel(0).Width, .PagePanel(0).Height)

        End With
        End Using
        '******************************************************

    End Sub

    ''' <summary>
    ''' Draws the same dashed outline as DrawPrePage, but around PagePanel(1), the right page.
    ''' </summary>
    Public Sub DrawEndPage(ByVal g As Graphics)

        '******************************************************
        Using p As Pen = New Pen(Color.White, 1)
        p.DashStyle = DashStyle.Dash

        With m_AlbumForm

            If .PagePanel(1) Is Nothing Then
                Exit Sub
            End If

            g.DrawRectangle(p, .PagePanel(1).left, .PagePanel(1).top, _
                            +.PagePanel(1).Width, .PagePanel(1).Height)

        End With
        End Using

        '******************************************************

    End Sub

    'ÉyÅ[ÉWÉpÉlÉãÇÉtÉHÅ[ÉJÉXÇÇ¬ÇØÇÈ
    Public Sub PagePanelSetFocus()
        ' Holds the page to focus: the left page number in single-page layout, otherwise the
        ' selected page number.
        Dim iPagePos As Single
        '**********************************************************
        ' ó÷à⁄åxå`
        '***********************************************************
        '₠≪
        If LayoutType = LayoutPage.SinglePage Then
            iPagePos = cPublicVar.m_PageNumL
        Else
            iPagePos = cPublicVar.m_SelectedPageNum
        End If

        With m_AlbumForm
            ' Both toolbars are disabled before the panel checks, so they stay disabled even when
            ' no panel ends up selected.
            .ToolBar2_Enabled_False()
            .ToolBar3_Enabled_False()

            ' Any position other than the left page number focuses the right panel; a missing or
            ' hidden panel leaves focus where it was.
            If iPagePos = cPublicVar.m_PageNumL Then
                If .PagePanel(0) Is Nothing Then
                    Exit Sub
                End If
                If .PagePanel(0).Visible = False Then
                    Exit Sub
                End If
                .PagePanel(0).Select()
            Else
                If .PagePanel(1) Is Nothing Then
                    Exit Sub
                End If
                If .PagePanel(1).Visible = False Then
                    Exit Sub
                End If
                .PagePanel(1).Select()
            End If
        End With

    End Sub

    '***********************************************************
    ' ó÷à⁄åxå`
    '***********************************************************
    '₠≪
    ' ó÷à⁄åxå`
    '***********************************************************
    Public Sub UnDoDoublePage()

        ' Errors are skipped rather than raised, so a failing step does not stop the scan and
        ' SetAlbumDirty still runs at the end.
        On Error Resume Next
        Dim iPageCnt As Integer
        Dim iPageEnd As Integer, iTotalKosu As Integer
        Dim iAddCount As Integer

        ' iPageCnt starts at 1 and is measured in the same units GetTotalKosu returns; iAddCount
        ' is the page the parity is measured from. The scan ends once iPageCnt reaches the total
        ' for the last page.
        iTotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        iPageCnt = 1
        iAddCount = 1
        Do
            ' iPageEnd is assigned only through this call, so each pass relies on it reporting the
            ' end page of the layout found at iPageCnt; when no layout is found the loop stops.
            If cPageAttribute.IsOnComplexLayout(iPageCnt, iPageEnd) Then
                ' ó÷à⁄åxå`
                If (iPageEnd - iAddCount) Mod 2 = 0 Then
                    'Å´Å´Å‚
                    If IsThisPageBlank(iPageEnd - 1) Then
                        ' Runs when the gap from iAddCount to iPageEnd is even and the page just
                        ' before iPageEnd is blank; e.g. iAddCount 1 and iPageEnd 5 give 4 Mod 2 =
                        ' 0, so page 4 is checked and deleted.
                        SubPageDelete((iPageEnd - 1), False)                        'é©ìÆçÌèúÇ∑ÇÈ

                        iTotalKosu = GetTotalKosu(m_TotalpageNum)
                        ' After the deletion the layout end sits one page earlier, so the scan
                        ' resumes after page iPageEnd - 2 and measures the next gap from iPageEnd
                        ' - 1.
                        iPageCnt = cPageAttribute.GetTotalKosu(iPageEnd - 2) + 1 '¡âÒÇÃç≈èâÇÃÉyÅ[ÉWÇ
                        iAddCount = iPageEnd - 1
                    Else
                        iTotalKosu = GetTotalKosu(m_TotalpageNum)
                        ' Without a deletion, the scan resumes after page iPageEnd - 1 and
                        ' measures the next gap from iPageEnd.
                        iPageCnt = cPageAttribute.GetTotalKosu(iPageEnd - 1) + 1 '¡âÒÇÃç≈èâÇÃÉyÅ[ÉWÇ
                        iAddCount = iPageEnd
                    End If
                Else
                    iTotalKosu = GetTotalKosu(m_TotalpageNum)
                    iPageCnt = cPageAttribute.GetTotalKosu(iPageEnd - 1) + 1 '¡âÒÇÃç≈èâÇÃÉyÅ[ÉWÇ
                    iAddCount = iPageEnd
                End If
            Else
                Exit Do
            End If


        Loop Until iPageCnt >= iTotalKosu
        '₠≫

        SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Mirrors UnDoDoublePage, but where the gap from iAddCount to iPageEnd is odd it inserts a
    ''' page through SubPageInsertForward, passing blnFlagShow through. For example, iAddCount 1 and
    ''' iPageEnd 4 give 3 Mod 2 = 1, so a page is inserted. The next gap is then measured from 5,
    ''' because the layout end moved forward one page.
    ''' </summary>
    Public Sub DoDoublePage(Optional ByVal blnFlagShow As Boolean = True)
        '***********************************************************
        ' ó÷à⁄åxå`
        '***********************************************************

        On Error Resume Next
        Dim iPageCnt As Integer
        Dim iPageEnd As Integer, iTotalKosu As Integer
        Dim iAddCount As Integer

        iTotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        iPageCnt = 1
        iAddCount = 1
        Do
            If cPageAttribute.IsOnComplexLayout(iPageCnt, iPageEnd) Then
                ' ó÷à⁄åxå`
                If (iPageEnd - iAddCount) Mod 2 <> 0 Then
                    SubPageInsertForward(iPageEnd, iPageEnd - 1, False, blnFlagShow)

                    iTotalKosu = GetTotalKosu(m_TotalpageNum)
                    ' Resumes after page iPageEnd rather than iPageEnd - 1, which steps past the
                    ' inserted page.
                    iPageCnt = cPageAttribute.GetTotalKosu(iPageEnd) + 1       'ÅŒç˘ï˚íu

                    iAddCount = iPageEnd + 1
                Else
                    iTotalKosu = GetTotalKosu(m_TotalpageNum)
                    iPageCnt = cPageAttribute.GetTotalKosu(iPageEnd - 1) + 1 '¡âÒÇÃç≈èâÇÃÉyÅ[ÉWÇ
                    iAddCount = iPageEnd
                End If
            Else
                Exit Do
            End If

            '*********************************************
        Loop Until iPageCnt >= iTotalKosu

        ' ó÷à⁄åxå`
        cPageAttribute.SetPageByLastPicNum()

        ' Page assignments are recomputed from the last picture numbers before the album is marked
        ' dirty, a step UnDoDoublePage does not take.
        SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Unchecks all three layout choices on ToolStrip2, ToolStrip3 and the menu, then checks only
    ''' the one matching LayoutType. Any value other than SinglePage and Single_DoublePage selects
    ''' the 見開き entries.
    ''' </summary>
    Public Sub SetToolStripForAlbumPageChange()
        '--------------------------------------------------------------------------------
        ' AlbumÇ≈ÇÃïΩçsÉæÉCÉAÉçÉOï\é¶é
        '--------------------------------------------------------------------------------
        '₠≪
        If m_AlbumForm Is Thumbnail Then
            With Thumbnail
                .単ページ表示ToolStripButton2.Checked = False
                .単ページ表示ToolStripButton3.Checked = False
                .複ページ表示ToolStripButton2.Checked = False
                .複ページ表示ToolStripButton3.Checked = False
                .見開き表示ToolStripButton2.Checked = False
                .見開き表示ToolStripButton3.Checked = False

                .単ページ表示ToolStripMenuItem.Checked = False
                .複ページ表示ToolStripMenuItem.Checked = False
                .見開き表示ToolStripMenuItem.Checked = False

                'çáñ⁄Ç≈âÒÇ∑
                If LayoutType = LayoutPage.SinglePage Then
                    .単ページ表示ToolStripButton2.Checked = True
                    .単ページ表示ToolStripButton3.Checked = True

                    .単ページ表示ToolStripMenuItem.Checked = True
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    .複ページ表示ToolStripButton2.Checked = True
                    .複ページ表示ToolStripButton3.Checked = True

                    .複ページ表示ToolStripMenuItem.Checked = True
                Else
                    .見開き表示ToolStripButton2.Checked = True
                    .見開き表示ToolStripButton3.Checked = True

                    .見開き表示ToolStripMenuItem.Checked = True
                End If
                .ToolStrip2.Refresh()
                .ToolStrip3.Refresh()
            End With
            '₏
        Else
            '₠≪
            With frmAlbum
                ' frmAlbum uses the mnu menu items where Thumbnail uses its ToolStripMenuItem
                ' names, so the two branches must be changed together.
                .単ページ表示ToolStripButton2.Checked = False
                .単ページ表示ToolStripButton3.Checked = False
                .複ページ表示ToolStripButton2.Checked = False
                .複ページ表示ToolStripButton3.Checked = False
                .見開き表示ToolStripButton2.Checked = False
                .見開き表示ToolStripButton3.Checked = False

                .mnuSinglePage.Checked = False
                .mnuSingle_DoublePage.Checked = False
                .mnuDoublePage.Checked = False

                'çáñ⁄Ç≈âÒÇ∑
                If LayoutType = LayoutPage.SinglePage Then
                    .単ページ表示ToolStripButton2.Checked = True
                    .単ページ表示ToolStripButton3.Checked = True
                    .mnuSinglePage.Checked = True
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    .複ページ表示ToolStripButton2.Checked = True
                    .複ページ表示ToolStripButton3.Checked = True
                    .mnuSingle_DoublePage.Checked = True
                Else
                    .見開き表示ToolStripButton2.Checked = True
                    .見開き表示ToolStripButton3.Checked = True
                    .mnuDoublePage.Checked = True
                End If
                .ToolStrip2.Refresh()
                .ToolStrip3.Refresh()
            End With
            '₏

        End If
    End Sub

End Module
End Namespace
