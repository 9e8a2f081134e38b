' Deletes one album page by shifting the per-photo arrays (PicArray, TitleArray, CommentArray) and
' the per-page arrays (header, footer, their RTF forms, tmPageInfo) down over it. It then trims
' them to the new page total and rebuilds the page display from the moved data. The rest of the
' module paints and enables the photo-add button, repaints the page panels, and lays out header
' and footer text for the page or spread now shown. All of it works on shared module and
' cPublicVar state: m_TotalpageNum, m_PageNumL, LastPicNum, LayoutType and FlagPagePanelPaint.
' Photo slots run from index 1, and each page's range of slots comes from GetTotalKosu and
' GetKosu.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    '========================================================
    '                    モジュール変数
    '========================================================

    '写真追加ボタンの状態を指すフラグ　True/False=MouseOn/MouseOff

    '遅延評価を行うPagePanelの再描画を制御するためのフラグ

    '********************************************************
    'DeletePage
    '********************************************************
    Private Sub SubPageDelete(ByVal TargetPageNum As Integer, Optional ByVal CP As Boolean = True)
        ' The empty Catch means an exception at any step ends the deletion silently, so later
        ' steps such as resizing, redrawing and SetAlbumDirty are then skipped.
        Try
            '********************************************************
            '１ページの部分で、配列はOK,マルチ表示もOK
            '２ページの部分で、配列はOK,マルチ表示もOK
            '********************************************************
            Dim J As Integer
            Dim k As Integer
            Dim Index As Integer
            Dim StartPic As Integer
            Dim EndPic As Integer
            Dim OldTotalPageNum As Integer
            Dim LastArrayPageNum As Integer
            Dim tmpString As String
            Dim FullMovePic As Integer
            Dim ComparePageNum As Integer
            Dim OldVisiblePicKosu As Integer  '削除ページの写真点数(parrticular一写真の場合に使用)
            Dim OldTitleCount As Integer

            'まず選択ページの次のページから最後に部分を削除する
            OldVisiblePicKosu = GetVisibleKosu(TargetPageNum)
            k = TargetPageNum
            OldTotalPageNum = cPublicVar.m_TotalpageNum

            ComparePageNum = cPublicVar.m_TotalpageNum
            ' GetTotalKosu(k - 1) serves as the number of slots before the target page, so its
            ' photos are StartPic+1 to StartPic+OldVisiblePicKosu; for example, if it returns 8
            ' and the page shows 4, slots 9 to 12 go.
            StartPic = GetTotalKosu(k - 1)
            '削除ページの選択写真非表示にする
            PseudDeleteAlbumObjectByPic((StartPic + 1), OldVisiblePicKosu, GetTotalKosu(OldTotalPageNum))
            '書き込み
            'RTFArrayの中で削除したページの次のページから終わりのページに写真点数を過去にのっとる
            PseudDeleteRTFArrayByPic((StartPic + 1), OldVisiblePicKosu, GetTotalKosu(OldTotalPageNum))
            ' Only non-empty slots whose file exists in the album temp folder get their
            ' thumbnail-added file deleted; a failure on one file is ignored and the loop goes on.
            For J = 1 To OldVisiblePicKosu
                Index = StartPic + J
                If PicArray(Index) <> String.Empty Then
                    tmpString = m_AlbumTempDataFolderPath & PicArray(Index)
                    If System.IO.File.Exists(tmpString) Then
                        '上記の場合ファイルあり
                        Try
                            Thumbnail.DeleteThumbAddedFile(PicArray(Index))
                        Catch
                        End Try
                    End If
                End If
            Next
            Thumbnail.PicPanel.Refresh()
            OldTitleCount = cPublicVar.LastPicNum
            '削除したときそのページに最後の写真があった場合内容を修正する
            If GetTotalKosu(k) < OldTitleCount Then
                OldTitleCount = cPublicVar.LastPicNum - OldVisiblePicKosu
                cPublicVar.LastPicNum = OldTitleCount
            Else
                '最後の写真でないとき
                J = GetTotalKosu(k - 1) + 1
                Do
                    J = J - 1
                    If J < 1 Then
                        J = 0
                        Exit Do
                    End If
                Loop While PicArray(J) = String.Empty
                OldTitleCount = J
            End If
            '/////////if CP then flag is True,subpagedelete week be processed 2pages.else one page process 
            '通常の削除の場合
            If CP AndAlso LayoutType = LayoutPage.DoublePage Then
                If ComparePageNum Mod 2 = 1 Then
                    '今のトータルページが奇数の場合
                    ComparePageNum = ComparePageNum + 1
                End If
            End If

            cPublicVar.LastPicNum = OldTitleCount

            '############################################################
            '番号表示assignの場合
            If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                ' FullMovePic is filled only when titles or comments show picture numbers, which
                ' are the same conditions under which PicNumArrayRefresh later uses it; otherwise
                ' it stays 0.
                FullMovePic = PicNumCount(1, StartPic) '削除写真の開始点-1(移動が始まる前）
            End If
            '############################################################

            If k = OldTotalPageNum Then
                If LayoutType = LayoutPage.SinglePage Then
                    cPublicVar.m_PageNumL = 1
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    cPublicVar.m_PageNumL = 1
                Else
                    '２ページモードの場合 
                    cPublicVar.m_PageNumL = 0
                End If
                cPublicVar.m_SelectedPageNum = 1
            End If
            '次に削除ページ前後のデータを元に戻す。

            StartPic = GetTotalKosu(k - 1)
            EndPic = GetTotalKosu(OldTotalPageNum)
            ' Every slot after the deleted page moves down by OldVisiblePicKosu, in ascending
            ' order so each source is read before it is overwritten; with StartPic 8, 4 photos and
            ' EndPic 20, slots 13 to 20 land in 9 to 16.
            For Index = StartPic + OldVisiblePicKosu + 1 To EndPic
                PicArray(Index - OldVisiblePicKosu) = PicArray(Index)
            Next Index
            For Index = StartPic + OldVisiblePicKosu + 1 To EndPic
                TitleArray(Index - OldVisiblePicKosu) = TitleArray(Index)
            Next Index
            For Index = StartPic + OldVisiblePicKosu + 1 To EndPic
                CommentArray(Index - OldVisiblePicKosu) = CommentArray(Index)
            Next Index

            'ヘッダー、フッターの最後のページ
            LastArrayPageNum = k
            ' Per-page entries move down by one, so page k+1 becomes page k; the last old page
            ' keeps a stale copy until it is cleared or trimmed.
            For Index = LastArrayPageNum + 1 To OldTotalPageNum
                HeaderArray(Index - 1) = HeaderArray(Index)
                RTFHeaderArray(Index - 1) = RTFHeaderArray(Index)
            Next Index
            For Index = LastArrayPageNum + 1 To OldTotalPageNum
                FooterArray(Index - 1) = FooterArray(Index)
                RTFFooterArray(Index - 1) = RTFFooterArray(Index)
            Next Index

            '最終ページの写真表示数
            OldVisiblePicKosu = GetKosu(OldTotalPageNum)

            If CP AndAlso LayoutType = LayoutPage.DoublePage Then

                '通常の削除の場合（ペア削除の場合を除く）、残った参照がないからclear
                For Index = 1 To OldVisiblePicKosu
                    PicArray(EndPic - OldVisiblePicKosu + Index) = String.Empty
                Next Index
                For Index = 1 To OldVisiblePicKosu
                    TitleArray(EndPic - OldVisiblePicKosu + Index) = String.Empty
                Next Index

                For Index = 1 To OldVisiblePicKosu
                    CommentArray(EndPic - OldVisiblePicKosu + Index) = String.Empty
                Next Index

                'TargetPageNumが最後のページであっても2ページ表示の場合、奇数のarrayarray
                'の残り部分があり、ここは過去の内容の随一の場所なので置き換わる。
                '消す必要がある。

                LastArrayPageNum = TargetPageNum
                ' After the shift these old last-page entries duplicate the page before, so they
                ' are blanked in the normal double-page case.
                HeaderArray(OldTotalPageNum) = String.Empty
                FooterArray(OldTotalPageNum) = String.Empty
                RTFHeaderArray(OldTotalPageNum) = String.Empty
                RTFFooterArray(OldTotalPageNum) = String.Empty
            End If

            '移動後の写真の数を設定
            If TitleShowSelectIncludePicNum() Then
                ' Renumbering covers the shifted range up to the new end; the third argument picks
                ' titles (0) or comments (1).
                Call PicNumArrayRefresh(StartPic + 1, EndPic - OldVisiblePicKosu, 0, FullMovePic)
            End If
            If CommentShowSelectIncludePicNum() Then
                Call PicNumArrayRefresh(StartPic + 1, EndPic - OldVisiblePicKosu, 1, FullMovePic)
            End If

            ' tmPageInfo is shifted one page down from the deleted page, like the header and
            ' footer arrays.
            For Index = LastArrayPageNum + 1 To OldTotalPageNum
                tmPageInfo(Index - 1) = tmPageInfo(Index)
            Next Index

            'ページ数（見かけの）変更
            If LayoutType = LayoutPage.SinglePage Then
                ' Single-page mode just subtracts one with no floor, while both double layouts
                ' never drop below 2 pages.
                ComparePageNum = ComparePageNum - 1
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                If ComparePageNum - 1 < 2 Then
                    ComparePageNum = 2
                Else
                    ComparePageNum = ComparePageNum - 1
                End If
            Else
                '２ページモードの場合 
                If ComparePageNum - 1 < 2 Then
                    ComparePageNum = 2
                Else
                    ComparePageNum = ComparePageNum - 1
                End If
            End If
            cPublicVar.m_TotalpageNum = ComparePageNum
            StartPic = GetTotalKosu(cPublicVar.m_TotalpageNum)
            LastArrayPageNum = cPublicVar.m_TotalpageNum

            ' ReDim Preserve keeps the leading elements and cuts the arrays to the new total; the
            ' RTF header and footer arrays are left at their length here.
            ReDim Preserve PicArray(StartPic)
            ReDim Preserve TitleArray(StartPic)
            ReDim Preserve CommentArray(StartPic)
            ReDim Preserve HeaderArray(LastArrayPageNum)
            ReDim Preserve FooterArray(LastArrayPageNum)
            ReDim Preserve tmPageInfo(LastArrayPageNum)

            '２ページモードで、ページがトータルページになっている場合、片側が空白の時の処理
            If (LayoutType = LayoutPage.Single_DoublePage Or LayoutType = LayoutPage.DoublePage) Then
                ' With exactly 2 old pages the double layouts stay at 2, so page 2's slots right
                ' after page 1's GetKosu(1) slots, and its header and footer, are blanked to leave
                ' an empty right page.
                If OldTotalPageNum = 2 Then
                    '１ページ目の終わりの写真表示数
                    StartPic = GetKosu(1)
                    '最終ページの写真表示数
                    EndPic = GetKosu(OldTotalPageNum)

                    For Index = 1 To EndPic
                        PicArray(StartPic + Index) = String.Empty
                    Next Index
                    For Index = 1 To EndPic
                        TitleArray(StartPic + Index) = String.Empty
                    Next Index
                    For Index = 1 To EndPic
                        CommentArray(StartPic + Index) = String.Empty
                    Next Index

                    HeaderArray(OldTotalPageNum) = String.Empty
                    FooterArray(OldTotalPageNum) = String.Empty
                    RTFHeaderArray(OldTotalPageNum) = String.Empty
                    RTFFooterArray(OldTotalPageNum) = String.Empty

                End If
            End If

            ' These rebuilds read the shifted and trimmed arrays, so they must come after the
            ' array work; the album is marked dirty last.
            SetPageAttribute(m_AlbumForm)
            SetAlbumObjectArray()
            SetRTFArray()
            AlbumStatusStripRefresh()

            PictureChange()

            If IsFormShown("frmAlbumThumbNail") Then
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If

            RenewalPageView()
            cAlbumMultiShow.SetTabPageText(m_AlbumForm.TabControl2, cAlbumMultiShow.m_AlbumTabIndex, m_FlagMode, True, False)
            SetAlbumDirty()
        Catch

        End Try
    End Sub


    '**************************************************
    'Draw  bitmap of 写真追加
    '         button of particular line edit,display of multi pageview page of line number
    '         hander,foorter version
    'Argument:Index=button number
    'modefied date:2006/09/26
    '**************************************************
    Public Sub PagePanelRefresh(ByVal Index As Integer)
        '遅延評価のON
        FlagPagePanelPaint = True

        ' FlagPagePanelPaint is set around the refresh, and Refresh repaints at once, so paint
        ' code running during it sees the flag as True.
        If Not m_AlbumForm.PagePanel(Index) Is Nothing Then
            m_AlbumForm.PagePanel(Index).Refresh()
        End If

        '遅延評価のOFF
        FlagPagePanelPaint = False
    End Sub

    '**************************************************
    'Draw  bitmap of 写真追加
    '         button of particular line edit,display of multi pageview page of line number
    'modefied date:2006/09/26
    '**************************************************
    Public Sub PagePanelRefresh()
        Dim T As Panel

        '2019.01.15
        If m_AlbumForm Is Thumbnail Then
            ' The back panel is taken from whichever form is the current album form, so the
            ' repaint reaches the visible page area.
            T = Thumbnail.PageBackPanel
        Else
            T = frmAlbum.PageBackPanel
        End If

        '遅延評価のON
        FlagPagePanelPaint = True

        ' Single-page layout repaints only panel 0; the other layouts repaint both panels of the
        ' spread.
        If cPublicVar.LayoutType = LayoutPage.SinglePage Then
            If m_AlbumForm.PagePanel(0) IsNot Nothing Then
                m_AlbumForm.PagePanel(0).Refresh()
            End If
        Else
            If m_AlbumForm.PagePanel(0) IsNot Nothing Then
                m_AlbumForm.PagePanel(0).Refresh()
            End If
            If m_AlbumForm.PagePanel(1) IsNot Nothing Then
                m_AlbumForm.PagePanel(1).Refresh()
            End If

        End If

        '2019.01.15
        T.Refresh()

        '遅延評価のOFF
        FlagPagePanelPaint = False

    End Sub


    '**************************************************
    '確定ボタンのImageの設定
    'Argument:g=PagePanel1（Timer1_Tick, uctlPagePanel.Paint）で使われる
    'modefied date:2006/10/30
    '**************************************************
    Public Sub Draw写真追加Image(ByVal sender As System.Object, ByVal g As System.Drawing.Graphics)

        'Graphicオブジェクトのクリッピング領域
        'BackUpをとっておく.
        Dim B As Bitmap
        ' Saku (2 px) is the inset of the mouse-over frame clip and Saku2 (4 px) the inset of the
        ' image clip, both from the button's client edges.
        Dim Saku As Integer
        Dim Saku2 As Integer
        Saku = 2
        Saku2 = 4

        ' The caller's clip is saved and set back at the end, so the clips set below don't leak
        ' into the rest of the paint.
        Dim ClipRegionBackup As Region = g.Clip

        If CType(sender, Button).Enabled Then
            'On the following line, the part of 4 is an interval to the edge of a panel and button(outer side) 
            If m_Flag写真追加MouseOn Then
                ' With the mouse over an enabled button, an orange 3 px rectangle is drawn along
                ' the client bounds, clipped to the area inset by Saku.
                Using FrameClip As New Region(New Rectangle(Saku, Saku, CType(sender, Button).ClientRectangle.Width - 2 * Saku, CType(sender, Button).ClientRectangle.Height - 2 * Saku)), FramePen As New Pen(Color.Orange, 3)
                    g.Clip = FrameClip
                    g.DrawRectangle(FramePen, 0, 0, CType(sender, Button).ClientRectangle.Width, CType(sender, Button).ClientRectangle.Height)
                End Using
                Using ImageClip As New Region(New Rectangle(Saku2, Saku2, CType(sender, Button).ClientRectangle.Width - 2 * Saku2, CType(sender, Button).ClientRectangle.Height - 2 * Saku2))
                    g.Clip = ImageClip
                End Using
                B = My.Resources.mousemove写真追加
                ' The image is stretched to the full client size but clipped 4 px in; a 100x40
                ' button shows it in the area from (4,4) to (96,36).
                g.DrawImage(B, 0, 0, CType(sender, Button).ClientRectangle.Width, CType(sender, Button).ClientRectangle.Height)
            Else
                ' Without mouse-over, only the standard image is drawn, with the same 4 px clip
                ' and no frame.
                g.Clip = New Region(New Rectangle(Saku2, Saku2, CType(sender, Button).ClientRectangle.Width - 2 * Saku2, CType(sender, Button).ClientRectangle.Height - 2 * Saku2))
                B = My.Resources.standard写真追加
                g.DrawImage(B, 0, 0, CType(sender, Button).ClientRectangle.Width, CType(sender, Button).ClientRectangle.Height)
            End If
        Else
            ' A disabled button draws the disabled image, whatever the mouse state.
            g.Clip = New Region(New Rectangle(Saku2, Saku2, CType(sender, Button).ClientRectangle.Width - 2 * Saku2, CType(sender, Button).ClientRectangle.Height - 2 * Saku2))
            B = My.Resources.disabled写真追加
            g.DrawImage(B, 0, 0, CType(sender, Button).ClientRectangle.Width, CType(sender, Button).ClientRectangle.Height)
        End If
        'Restoreでの利用を可能にするため、同じ値を設定．
        'Set "g.Clip"  
        g.Clip = ClipRegionBackup
    End Sub

    '********写真追加ボタンの状態を制御する
    'Argument:blnValue=True(ボタン表示)/False(ボタン不表示)
    Public Sub 写真追加EnabledChange(ByVal blnValue As Boolean)
        Dim cmdObj As Button

        Try

            ' When frmAlbum is not shown, the Thumbnail form's button is used and its first album
            ' submenu item is switched along with it; otherwise only frmAlbum's button changes.
            If Not IsFormShown("frmAlbum") Then
                cmdObj = Thumbnail.写真追加
            Else
                cmdObj = frmAlbum.写真追加
            End If
            If blnValue Then
                If Not IsFormShown("frmAlbum") Then
                    Thumbnail.mnuSubAlbum1(0).Enabled = True  '写真追加メニュー、Enabled=True
                End If
                cmdObj.Enabled = True '写真追加ボタン
            Else
                If Not IsFormShown("frmAlbum") Then
                    Thumbnail.mnuSubAlbum1(0).Enabled = False '写真追加メニュー、Enabled=False
                End If
                cmdObj.Enabled = False
            End If
            ' Refresh repaints the button at once so its new enabled state shows; any exception in
            ' this routine is swallowed.
            cmdObj.Refresh()
        Catch
        End Try
    End Sub


    Public Sub ReverseMoveArray(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal NKosu As Integer)
        Dim Index As Integer

        ' The loop counts down from NStart to NEnd, so it runs only when NStart >= NEnd. It copies
        ' each slot from NKosu lower, top first, so sources are read before they are overwritten.
        ' NStart 20, NEnd 13 and NKosu 4 move 16..9 into 20..13, and targets whose source index
        ' would be negative are skipped.
        For Index = NStart To NEnd Step -1
            If Index - NKosu >= 0 Then PicArray(Index) = PicArray(Index - NKosu)
        Next Index
        For Index = NStart To NEnd Step -1
            If Index - NKosu >= 0 Then TitleArray(Index) = TitleArray(Index - NKosu)
        Next Index
        For Index = NStart To NEnd Step -1
            If Index - NKosu >= 0 Then CommentArray(Index) = CommentArray(Index - NKosu)
        Next Index
    End Sub

    Public Sub FillNullString(ByVal NStart As Integer, ByVal NEnd As Integer)
        Dim Index As Integer
        ' Blanks the inclusive range NStart..NEnd in all three per-photo arrays together, keeping
        ' them aligned.
        For Index = NStart To NEnd
            PicArray(Index) = String.Empty
            TitleArray(Index) = String.Empty
            CommentArray(Index) = String.Empty
        Next Index
    End Sub


    Private Sub ExPictureClear()
        Dim i As Integer

        ' For each ExPichBitmap entry, a valid handle is freed with DeleteObject, and the handle
        ' and size fields are then zeroed whatever it held, so the entry reads as empty.
        For i = 0 To GetUbound(ExPichBitmap, 0)
            With ExPichBitmap(i)
                If IsExPichBitmapValid(.Handle) Then
                    DeleteObject(.Handle)
                End If
                .Handle = 0 : .RbW = 0 : .RbH = 0
            End With

            'Refresh
            If m_AlbumForm.ExPic(i) IsNot Nothing Then
                m_AlbumForm.ExPic(i).Refresh()
            End If
        Next i
    End Sub

    Public Sub PictureChange()
        ' Only delegates to SetLabelIndex.
        Call SetLabelIndex()
    End Sub


    Public Sub HeaderRenewal()
        Dim PageNum As Integer
        Dim BoolLeftAdd As Boolean
        ' Single-page mode uses m_PageNumL as the page. In the double layouts, 0 means page 1
        ' alone and m_PageNumL equal to the total means the last page alone. Any other value makes
        ' a spread of m_PageNumL and m_PageNumL+1; e.g. 4 of 10 lays out pages 4 and 5.
        If cPublicVar.LayoutType = LayoutPage.SinglePage Then
            PageNum = cPublicVar.m_PageNumL
        Else
            Select Case cPublicVar.m_PageNumL  '0:first page 1:second page・・・
                Case 0  'ページが重なって表示している場合、最初のページ
                    PageNum = 1
                    BoolLeftAdd = False
                Case cPublicVar.m_TotalpageNum   '最後のページ
                    PageNum = cPublicVar.m_TotalpageNum
                    BoolLeftAdd = False
                Case Else
                    PageNum = cPublicVar.m_PageNumL
                    BoolLeftAdd = True '15-5-5追加
            End Select
        End If
        If GetFlagHeader(PageNum) Then
            ' Header arrays are grown on demand so the page index is valid before its text goes to
            ' the text box.
            If PageNum > GetUbound(HeaderArray, 0) Then
                ReDim Preserve HeaderArray(PageNum)
                ReDim Preserve RTFHeaderArray(PageNum)
            End If
            VerticalAlignment(HeaderArray(PageNum), m_AlbumForm.TextHeader(0), 0, TextBoxType.HeaderType, -1, True)

        End If
        ' The right-hand header (TextHeader(1)) is filled only for a two-page spread, from the
        ' next page's entry.
        If cPublicVar.LayoutType <> LayoutPage.SinglePage And BoolLeftAdd = True Then

            If GetFlagHeader(PageNum + 1) Then
                If PageNum + 1 > GetUbound(HeaderArray, 0) Then
                    ReDim Preserve HeaderArray(PageNum + 1)
                    ReDim Preserve RTFHeaderArray(PageNum + 1)
                End If
                VerticalAlignment(HeaderArray(PageNum + 1), m_AlbumForm.TextHeader(1), 1, TextBoxType.HeaderType, -1, True)
            End If
        End If

    End Sub

    Public Sub FooterRenewal()
        Dim PageNum As Integer
        Dim BoolRightAdd As Boolean '15-5-5追加
        ' Picks the page or spread in the same way as HeaderRenewal, but for footers.
        If cPublicVar.LayoutType = LayoutPage.SinglePage Then
            PageNum = cPublicVar.m_PageNumL
        Else
            Select Case cPublicVar.m_PageNumL  '0:first page 1:second page・・・
                Case 0  'ページが重なって表示している場合、最初のページ
                    PageNum = 1
                    BoolRightAdd = False
                Case cPublicVar.m_TotalpageNum   '最後のページ
                    PageNum = cPublicVar.m_TotalpageNum
                    BoolRightAdd = False
                Case Else
                    PageNum = cPublicVar.m_PageNumL
                    BoolRightAdd = True '追加
            End Select
        End If
        If GetFlagFooter(PageNum) Then
            ' Footer arrays are grown on demand, like the header arrays, before the page's text
            ' goes to TextFooter(0).
            If PageNum > GetUbound(FooterArray, 0) Then
                ReDim Preserve FooterArray(PageNum)
                ReDim Preserve RTFFooterArray(PageNum)
            End If
            VerticalAlignment(FooterArray(PageNum), m_AlbumForm.TextFooter(0), 0, TextBoxType.FooterType, -1, True)

        End If
        ' The right-hand footer (TextFooter(1)) gets the next page's text only when a two-page
        ' spread is shown.
        If cPublicVar.LayoutType <> LayoutPage.SinglePage And BoolRightAdd = True Then         '15-4-30追加
            If GetFlagFooter(PageNum + 1) Then
                If PageNum + 1 > GetUbound(FooterArray, 0) Then
                    ReDim Preserve FooterArray(PageNum + 1)
                    ReDim Preserve RTFFooterArray(PageNum + 1)
                End If
                VerticalAlignment(FooterArray(PageNum + 1), m_AlbumForm.TextFooter(1), 1, TextBoxType.FooterType, -1, True)
            End If
        End If

    End Sub


End Module
End Namespace
