' Re-lays out album pages after the user picks a new layout in the LayoutSetting dialog, in three
' variants: the selected page only, every picture up to the selected picture, or every picture
' from the selected picture onward. Each variant stops on Cancel, captures the old picture and
' Mamezu sizes into the module arrays m_OldsPictureSize and m_OldsMamezuSize, and reshapes the
' page and picture data. It then rebuilds the album and RTF objects and rescales objects from the
' captured sizes. Finally it redraws the form, marks the album dirty and clears the captured
' arrays. The rest checks that the report DLLs sit beside the application, saves the current page
' layout as a startup default, and converts color indices between album and list numbering.
Option Strict Off
Option Explicit On
Imports XlsReport
Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1
	
	
	'UPGRADE_NOTE: m_AlbumForm は Object にアップグレードされました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"' をクリックしてください。
	

    Sub LayoutChangeForSelectedPage()
        ' Applies the newly chosen layout to one page, splitting it into as many pages as its
        ' pictures need and padding the last new page with empty slots, then shifts every later
        ' picture, title, comment, header and footer to make room.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim iPageKosu As Integer
        Dim iExchengePageNum As Integer
        Dim iPagePoint As Integer
        Dim intLastAddPageTotalPicKosu As Integer
        Dim intLastPageTotalKosu As Integer
        Dim intLast_PicPageNum As Integer
        Dim intPic_PageNum As Integer
        Dim intPageTotalKosu As Integer
        Dim intPageKosu As Integer
        Dim OldPictureSize As System.Drawing.SizeF
        Dim OldMamezuSize As System.Drawing.SizeF
        Dim intKosuByTatenum As Integer
        Dim intNewTotalpageNum As Integer
        Dim intNewTotalKosu As Integer
        Dim intPageNum As Integer
        Dim intTotalpageNum As Integer
        Dim intExchengeTotalpage As Integer
        Dim intTotalKosu As Integer

        ' Reads the placement count of the target page before the dialog runs, so intTotalKosu
        ' reflects the old layout; single-page mode targets the left shown page, other modes the
        ' selected page.
        If LayoutType = LayoutPage.SinglePage Then
            intTotalKosu = GetKosu(m_PageNumL)
            intPageNum = m_PageNumL
        Else
            intTotalKosu = GetKosu(m_SelectedPageNum)
            intPageNum = m_SelectedPageNum
        End If

        '新規追加時自動設定解除フラグON
        LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromMenu

        ' Code after this reads the chosen layout from tmAddPageInfo and the dialog result from
        ' m_ReturnDialog.
        LayoutSetting.ShowDialog()

        If m_ReturnDialog = DialogResult.Cancel Then
            Exit Sub
        End If

        ' From here on any runtime error is skipped and execution continues with the next
        ' statement, so the method always reaches the cursor reset at its end.
        On Error Resume Next

        'UPGRADE_WARNING: オブジェクト m_AlbumForm.Cursor に対する 既定のプロパティは実行時に変更されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        m_AlbumForm.Cursor = Cursors.WaitCursor

        If LayoutType = LayoutPage.SinglePage Then
            intPageNum = m_PageNumL
        Else
            intPageNum = m_SelectedPageNum
        End If

        intTotalpageNum = m_TotalpageNum

        intNewTotalKosu = GetTotalKosu(intTotalpageNum)
        '前回の最終写真番号
        intLastPageTotalKosu = LastPicNum
        'VBStudio8 要注意
        '前回の最終写真のページ番号
        intLast_PicPageNum = GetPicPageNum(LastPicNum)

        '対象ページの選択されているレイアウトの配置個数
        intPageTotalKosu = GetTotalKosu(intPageNum - 1)
        ' Pictures on the target page occupy indices intPageTotalKosu + 1 through intPageTotalKosu
        ' + intPageKosu; these are the only slots whose old sizes are captured.
        intPageKosu = GetKosu(intPageNum)

        '旧の写真サイズを取得 '
        ReDim m_OldsPictureSize(intPageTotalKosu + intPageKosu)
        ' Each captured slot gets the size of the target page as a whole, because all placements
        ' on one page share its layout; slots below the range stay at their default value.
        For i = intPageTotalKosu + 1 To intPageTotalKosu + intPageKosu
            GetAlbumPictureSize(intPageNum, m_OldsPictureSize(i), m_FlagPaperSize, True)
        Next

        '旧のマット図形実寸を取得 '
        ReDim m_OldsMamezuSize(intPageTotalKosu + intPageKosu)
        For i = intPageTotalKosu + 1 To intPageTotalKosu + intPageKosu
            GetMamezuRealSize(intPageNum, m_OldsMamezuSize(i), m_FlagPaperSize)
        Next i

        '１ページに配置する個数
        intKosuByTatenum = tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmTatenum * tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmYokonum

        '自ページの足りない配置数を求める
        If intTotalKosu Mod intKosuByTatenum = 0 Then
            ' Worked example with a 2 by 2 layout (4 per page): an old page with 6 pictures gives
            ' 6 Mod 4 = 2, so it becomes 2 pages with intPagePoint = 4 - 2 = 2 empty slots; with 8
            ' pictures it becomes exactly 2 pages and nothing is padded.
            intNewTotalpageNum = intTotalKosu \ intKosuByTatenum
            intPagePoint = 0
        Else
            intNewTotalpageNum = intTotalKosu \ intKosuByTatenum + 1
            intPagePoint = intKosuByTatenum - intTotalKosu Mod intKosuByTatenum
        End If

        ' Slots offered by the new pages, 4 * 2 = 8 in the example; the difference from
        ' intTotalKosu is the number of placeholder album and RTF objects created below.
        intNewTotalKosu = intKosuByTatenum * intNewTotalpageNum

        '選択ページより前のページの配置を足した数を求める
        intExchengePageNum = GetTotalKosu(intPageNum - 1) + 1

        'ページ数を１ページから２ページ以上に増やすために
        'ページ数を増やして、増やしたページ数分後のページ情報を移行
        Call ExchangeSelectedPageInfo(intPageNum, intNewTotalpageNum, intExchengeTotalpage, intTotalpageNum, GetTotalKosu(intTotalpageNum))

        ' intExchengeTotalpage is passed into ExchangeSelectedPageInfo and read here; no other
        ' statement in this method assigns it.
        m_TotalpageNum = intExchengeTotalpage

        '新規に追加するための空情報を作成する
        'ページ数をかなり減らすために、仮にアルバムオブジェクトを作成する
        PseudAddAlbumObjectByPic(((intExchengePageNum) + intTotalKosu) - 1, intNewTotalKosu - intTotalKosu)
        '仮にRTF配列オブジェクトも作る'
        PseudAddRTFArrayByPic(((intExchengePageNum) + intTotalKosu) - 1, intNewTotalKosu - intTotalKosu)


        ' Only when the page grows to two or more pages are headers and footers moved up by
        ' intNewTotalpageNum - 1 slots, walking down from the top so each entry is copied before
        ' its own slot is overwritten. Example: target page 3 becoming 2 pages shifts by 1, so the
        ' old page 4 entry lands on page 5.
        If intNewTotalpageNum - 1 > 0 Then
            For i = UBound(HeaderArray, 1) To intPageNum + intNewTotalpageNum Step -1
                HeaderArray(i) = HeaderArray((i) - (intNewTotalpageNum - 1))
                FooterArray(i) = FooterArray((i) - (intNewTotalpageNum - 1))
            Next i
        End If


        ' When the target page lies before the page of the last picture, every later picture moves
        ' up by the padding, so LastPicNum grows by intNewTotalKosu - intTotalKosu; with 6
        ' pictures becoming 8 slots, last picture 20 becomes 22.
        If intPageNum < intLast_PicPageNum Then
            intPic_PageNum = intNewTotalKosu - intTotalKosu + intLastPageTotalKosu
            LastPicNum = intPic_PageNum
        End If

        ' The shown page is recomputed from LastPicNum unless the target page was the last page of
        ' the original album.
        If intPageNum <> intTotalpageNum Then
            SetPageByLastPicNum()
        End If

        'UPGRADE_WARNING: オブジェクト m_AlbumForm.LabelPageNumShow() のプロパティまたはメソッド呼び出しは実行時に解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        m_AlbumForm.LabelPageNumShow(m_PageNumL, m_TotalpageNum)

        ' i is reused as the shift distance for the array moves, equal to the number of padding
        ' slots.
        i = intPagePoint

        iPageKosu = GetTotalKosu(m_TotalpageNum)

        '配列をずらす'
        For j = iPageKosu To (intExchengePageNum) + intNewTotalKosu Step -1
            ' Picture paths, titles and comments from the next page onward move up by the padding,
            ' walking from the top index down so sources are read before being overwritten.
            ' Example: 8 placements before the page (start 9) and 8 new slots end the loop at 17,
            ' so PicArray(17) takes PicArray(15), the first picture of the old next page. With no
            ' padding each slot copies itself.
            PicArray(j) = PicArray(j - i)
        Next j

        For j = iPageKosu To (intExchengePageNum) + intNewTotalKosu Step -1
            TitleArray(j) = TitleArray(j - i)
        Next

        For j = iPageKosu To (intExchengePageNum) + intNewTotalKosu Step -1
            CommentArray(j) = CommentArray(j - i)
        Next

        ' Blanks the padding slots, here 17 - 2 = 15 through 16, with the upper end capped at
        ' UBound(PicArray); the whole block is skipped when the first padding slot lies past the
        ' array end.
        If ((intExchengePageNum) + intNewTotalKosu) - intPagePoint <= UBound(PicArray, 1) Then
            If ((intExchengePageNum) + intNewTotalKosu) - 1 <= UBound(PicArray, 1) Then
                iPageKosu = ((intExchengePageNum) + intNewTotalKosu) - 1
            Else
                iPageKosu = UBound(PicArray, 1)
            End If
            For j = ((intExchengePageNum) + intNewTotalKosu) - intPagePoint To iPageKosu
                PicArray(j) = System.String.Empty
                TitleArray(j) = System.String.Empty
                CommentArray(j) = System.String.Empty
            Next
        End If


        ' Page attributes and then the album and RTF objects are rebuilt from the reshaped arrays;
        ' the size reads that follow must come after this so they return the new layout sizes.
        SetPageAttribute(m_AlbumForm)

        'アルバムオブジェクト配列に情報をセットする'
        SetAlbumObjectArray()

        'RTF配列オブジェクトにも情報をセットする'
        SetRTFArray()

        'ブックの写真作業サイズ変更'
        GetAlbumPictureSize(intPageNum, OldPictureSize, m_FlagPaperSize, True)
        'ブックのマット図形作業サイズ変更'
        GetMamezuRealSize(intPageNum, OldMamezuSize, m_FlagPaperSize)

        ' Rescales only the original intPageKosu pictures of the page, comparing the new page size
        ' with each picture's captured old size; the padding slots have no captured size.
        intPageTotalKosu = GetTotalKosu(intPageNum - 1)
        'マット図形・写真オブジェクトのサイズ変更
        ObjectSizeAdjustByPic(intPageTotalKosu + 1, intPageTotalKosu + intPageKosu, OldPictureSize, m_OldsPictureSize, OldMamezuSize, m_OldsMamezuSize)

        ' Resets the size rates for every index on all new pages, from the first slot of the
        ' target page through the last slot of page intPageNum + intNewTotalpageNum - 1.
        ResetPicSizeRateArray(GetTotalKosu(intPageNum - 1) + 1, GetTotalKosu(intPageNum + intNewTotalpageNum - 1))

        '見開きモードのときは右側に配置の場合ページ数を１ページ追加'NewTotalpageNum
        If LayoutType = LayoutPage.DoublePage Then
            ' Runs only in DoublePage layout, after all arrays and objects are in their new
            ' places.
            DoDoublePage(True)
        End If

        ' With a page selected, the selection follows the left shown page, falling back to page 1
        ' when m_PageNumL is 0.
        If m_FlagPageSelected = True Then
            If m_PageNumL <> 0 Then
                m_SelectedPageNum = m_PageNumL
            Else
                m_SelectedPageNum = 1
            End If
        End If

        ' Redraw comes after every array and object is updated, and the album is marked dirty only
        ' after redraw.
        m_AlbumForm.LayoutChange()

        'ページアルバム再描画'
        PictureRenewal()

        SetAlbumDirty()

        ' The captured old sizes are released so the next layout change starts from freshly sized
        ' arrays.
        m_OldsPictureSize = Nothing
        m_OldsMamezuSize = Nothing

        'UPGRADE_WARNING: オブジェクト m_AlbumForm.Cursor に対する 既定のプロパティは実行時に変更されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        m_AlbumForm.Cursor = Cursors.Default

    End Sub

    Sub LayoutChangeForAllPageBeforeSelectedPic()
        ' Applies the new layout to pictures 1 through the selected picture, padding so that the
        ' selected picture ends a full page, then returns the view to the start of the album.
        Dim i As Integer
        Dim intSelectedPicPageNum As Integer '選択中写真のページ番号
        Dim intSelectedPicNum As Integer
        Dim intTotalpageNum As Integer
        Dim intOrgPageNum As Integer '元々の選択ページ
        Dim iPageKosu As Integer
        Dim iExchengePageNum As Integer
        Dim iPagePoint As Integer
        Dim intPageTotalKosu As Integer '選択ページより前のページの配置を足した数
        Dim blnSelectedPicOnPageBefore As Boolean '選択中の写真の前ページに配置があるか？
        Dim intSelectedPicIndexNumberBefore As Integer '選択中写真の前ページの選択された写真の索引番号
        Dim intNewTotalpageNum As Integer
        Dim intNewTotalKosu As Integer
        Dim intChangeLastFlag As Integer
        Dim intPageNum As Integer
        Dim intKosuByTatenum As Integer
        Dim intNewRegetiveTotalpage As Integer
        Dim intPagePoint As Integer
        Dim OldPictureSize As System.Drawing.SizeF
        Dim OldMamezuSize As System.Drawing.SizeF

        LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromMenu

        LayoutSetting.ShowDialog()

        If m_ReturnDialog = DialogResult.Cancel Then
            Exit Sub
        End If

        On Error Resume Next

        'UPGRADE_WARNING: オブジェクト m_AlbumForm.Cursor に対する 既定のプロパティは実行時に変更されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        m_AlbumForm.Cursor = Cursors.WaitCursor

        intOrgPageNum = m_PageNumL

        '選択中の写真の索引番号
        intSelectedPicNum = m_SelectedPicNum

        '現在のページ数
        intTotalpageNum = m_TotalpageNum

        intNewTotalKosu = GetTotalKosu(intTotalpageNum)

        '旧の写真サイズを取得 '
        ReDim m_OldsPictureSize(intSelectedPicNum)

        ' Each picture's old size is read from its own page, since pictures 1 through the selected
        ' one may span pages with different layouts.
        For i = 1 To intSelectedPicNum
            GetAlbumPictureSize(GetPicPageNum(i), m_OldsPictureSize(i), m_FlagPaperSize, True)
        Next

        '旧のマット図形実寸を取得 '
        ReDim m_OldsMamezuSize(intSelectedPicNum)
        For i = 1 To intSelectedPicNum
            GetMamezuRealSize(GetPicPageNum(i), m_OldsMamezuSize(i), m_FlagPaperSize)
        Next i

        ' The view moves back to the album start: m_PageNumL becomes 1 for SinglePage and
        ' Single_DoublePage and 0 for any other layout type.
        If LayoutType = LayoutPage.SinglePage Then
            m_PageNumL = 1
            'ページ左肩表示ページ
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            m_PageNumL = 1
        Else
            m_PageNumL = 0
        End If

        '１ページに配置する個数
        intKosuByTatenum = tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmTatenum * tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmYokonum

        '選択ページより前のページに選択されている写真があるかどうか調べる
        blnSelectedPicOnPageBefore = IsOnComplexLayout(intSelectedPicNum, intSelectedPicIndexNumberBefore)

        '新規に追加する、空情報の個数を求める

        If intSelectedPicNum Mod intKosuByTatenum = 0 Then
            ' Padding needed so the selected picture closes a page: with 4 per page and selected
            ' picture 10, 10 Mod 4 = 2 gives 2 empty slots and 12 slots in 3 pages; picture 8
            ' needs none.
            intPagePoint = 0
        Else
            intPagePoint = intKosuByTatenum - intSelectedPicNum Mod intKosuByTatenum
        End If
        'ページ数をかなり減らすために仮に情報を作成及び参照にしてページ数を減らす作業
        ExchangeBeforePageInfo(blnSelectedPicOnPageBefore, intSelectedPicIndexNumberBefore, intPagePoint)
        'UPGRADE_WARNING: オブジェクト m_AlbumForm.LabelPageNumShow() のプロパティまたはメソッド呼び出しは実行時に解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        m_AlbumForm.LabelPageNumShow(m_PageNumL, m_TotalpageNum)

        ' Objects are rebuilt from the reshaped data before sizes are read; the new working size
        ' comes from page 1, which now carries the new layout, and is applied to every picture
        ' from 1 to the selected one.
        SetPageAttribute(m_AlbumForm)

        'アルバムオブジェクト配列に情報をセットする'
        SetAlbumObjectArray()
        'RTF配列オブジェクトにも情報をセットする'
        SetRTFArray()

        'ブックの写真作業サイズ変更'
        GetAlbumPictureSize(1, OldPictureSize, m_FlagPaperSize, True)

        'ブックのマット図形作業サイズ変更'
        GetMamezuRealSize(1, OldMamezuSize, m_FlagPaperSize)

        'マット図形・写真オブジェクトのサイズ変更
        ObjectSizeAdjustByPic(1, intSelectedPicNum, OldPictureSize, m_OldsPictureSize, OldMamezuSize, m_OldsMamezuSize)

        ' Size rates are reset from index 0 through the last slot of the page that now holds the
        ' selected picture, which includes the padding slots.
        ResetPicSizeRateArray(0, GetTotalKosu(GetPicPageNum(intSelectedPicNum)))

        '見開きモードのときは右側に配置の場合ページ数を１ページ追加'NewTotalpageNum
        If LayoutType = LayoutPage.DoublePage Then
            ' Same double-page step as the other variants, after reshaping and before the
            ' selection update.
            DoDoublePage(True)
        End If

        If m_FlagPageSelected = True Then
            If m_PageNumL <> 0 Then
                m_SelectedPageNum = m_PageNumL
            Else
                m_SelectedPageNum = 1
            End If
        End If

        ' Redraw, dirty marking and clearing of the captured sizes follow the same order as the
        ' single-page variant.
        m_AlbumForm.LayoutChange()

        'ページアルバム再描画'
        PictureRenewal()

        SetAlbumDirty()

        m_OldsPictureSize = Nothing
        m_OldsMamezuSize = Nothing

        'UPGRADE_WARNING: オブジェクト m_AlbumForm.Cursor に対する 既定のプロパティは実行時に変更されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        m_AlbumForm.Cursor = Cursors.Default

    End Sub

    Sub LayoutChangeForAllPageAfterSelectedPic()
        ' Applies the new layout to the selected picture and every picture after it, starting a
        ' new page at the selected picture when it is not first on its page.
        Dim i As Integer
        Dim intSelectedPicPageNum As Integer '選択中写真のページ番号
        Dim intSelectedPicNum As Integer
        Dim intTotalpageNum As Integer
        Dim intOrgPageNum As Integer '元々の選択ページ
        Dim iPageKosu As Integer
        Dim iExchengePageNum As Integer
        Dim iPagePoint As Integer
        Dim intPageTotalKosu As Integer '選択ページより前のページの配置を足した数
        Dim blnSelectedPicOnPageBefore As Boolean '選択中の写真の前ページに配置があるか？
        Dim intSelectedPicIndexNumberBefore As Integer '選択中写真の前ページの選択された写真の索引番号
        Dim intNewTotalpageNum As Integer
        Dim intNewTotalKosu As Integer
        Dim intChangeLastFlag As Integer
        Dim intPageNum As Integer
        Dim intKosuByTatenum As Integer
        Dim intNewRegetiveTotalpage As Integer
        Dim iTmpPageNum As Integer
        Dim intSelectedPicPos As Integer
        Dim intPagePoint As Integer
        Dim OldPictureSize As System.Drawing.SizeF
        Dim OldMamezuSize As System.Drawing.SizeF

        LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromMenu

        LayoutSetting.ShowDialog()

        If m_ReturnDialog = DialogResult.Cancel Then
            Exit Sub
        End If

        On Error Resume Next
        'UPGRADE_WARNING: オブジェクト m_AlbumForm.Cursor に対する 既定のプロパティは実行時に変更されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        m_AlbumForm.Cursor = Cursors.WaitCursor

        intOrgPageNum = m_PageNumL

        '選択中の写真の索引番号
        intSelectedPicNum = m_SelectedPicNum
        intTotalpageNum = m_TotalpageNum


        intNewTotalKosu = GetTotalKosu(intTotalpageNum)
        intSelectedPicPageNum = GetPicPageNum(intSelectedPicNum)
        ' Position of the selected picture within its page, counted from 1; position 1 means the
        ' page break already falls before it.
        intSelectedPicPos = GetPicPos(intSelectedPicNum)

        '旧の写真サイズを取得 '
        ReDim m_OldsPictureSize(GetTotalKosu(m_TotalpageNum))
        ' The arrays are sized to all placements but filled only from the selected picture to the
        ' end, each using the size of that picture's own page.
        For i = intSelectedPicNum To GetTotalKosu(m_TotalpageNum)
            GetAlbumPictureSize(GetPicPageNum(i), m_OldsPictureSize(i), m_FlagPaperSize, True)
        Next

        '旧のマット図形実寸を取得 '
        ReDim m_OldsMamezuSize(GetTotalKosu(m_TotalpageNum))
        For i = intSelectedPicNum To GetTotalKosu(m_TotalpageNum)
            GetMamezuRealSize(GetPicPageNum(i), m_OldsMamezuSize(i), m_FlagPaperSize)
        Next i

            ' When the selected picture is not first on its page, the pictures from it onward
            ' start a new page, so the shown page advances: single-page mode goes to the page
            ' after the selected picture's page; Single_DoublePage moves forward 2 when that page
            ' is even, other layouts when it is odd.
            If LayoutType = LayoutPage.SinglePage Then
                If intSelectedPicPos <> 1 Then
                    m_PageNumL = intSelectedPicPageNum + 1
                    'ページ左肩表示ページ
                End If
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                If intSelectedPicPageNum Mod 2 = 0 Then
                    If intSelectedPicPos <> 1 Then
                        m_PageNumL = m_PageNumL + 2
                    End If
                End If
            Else
                If intSelectedPicPageNum Mod 2 = 1 Then
                    If intSelectedPicPos <> 1 Then
                        m_PageNumL = m_PageNumL + 2
                    End If
                End If

            End If

            ' Counts the placements from the selected picture to the end of its page; a page
            ' holding 6 with the selected picture in position 4 gives 6 - 4 + 1 = 3, and the same
            ' count of placeholder album and RTF objects is inserted before the selected picture.
            If intSelectedPicPos = 1 Then
                intPagePoint = 0
            Else
                intPagePoint = GetKosu(intSelectedPicPageNum) - intSelectedPicPos + 1
            End If

            ExchangeAfterPageInfo(intPagePoint)

        '１ページに配置する個数
        intKosuByTatenum = tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmTatenum * tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmYokonum

            '新規に追加するための空情報を作成する
        'ページ数をかなり減らすために、仮にアルバムオブジェクトを作成する
            PseudAddAlbumObjectByPic(intSelectedPicNum - 1, intPagePoint)
        '仮にRTF配列オブジェクトも作る'
        PseudAddRTFArrayByPic(intSelectedPicNum - 1, intPagePoint)


        'UPGRADE_WARNING: オブジェクト m_AlbumForm.LabelPageNumShow() のプロパティまたはメソッド呼び出しは実行時に解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        m_AlbumForm.LabelPageNumShow(m_PageNumL, m_TotalpageNum)

        ' Objects are rebuilt, then the new working size is read from the last page, which now
        ' carries the new layout, and applied to every picture from the selected one to the end.
        SetPageAttribute(m_AlbumForm)
        'アルバムオブジェクト配列に情報をセットする'
        SetAlbumObjectArray()
        'RTF配列オブジェクトにも情報をセットする'
        SetRTFArray()

        'ブックの写真作業サイズ変更'
        GetAlbumPictureSize(m_TotalpageNum, OldPictureSize, m_FlagPaperSize, True)
        'ブックのマット図形作業サイズ変更'
        GetMamezuRealSize(m_TotalpageNum, OldMamezuSize, m_FlagPaperSize)

        'マット図形・写真オブジェクトのサイズ変更
        ObjectSizeAdjustByPic(intSelectedPicNum, GetTotalKosu(m_TotalpageNum), OldPictureSize, m_OldsPictureSize, OldMamezuSize, m_OldsMamezuSize)

        'ページの半分の数以降からについては再度設定する'
        ResetPicSizeRateArray(GetTotalKosu(GetPicPageNum(intSelectedPicNum)), UBound(m_PicSizeRates))


        '見開きモードのときは右側に配置の場合ページ数を１ページ追加'NewTotalpageNum
        If LayoutType = LayoutPage.DoublePage Then
            ' The double-page step runs after the size-rate reset, as in the other variants.
            DoDoublePage(True)
        End If

        If m_FlagPageSelected = True Then
            If m_PageNumL <> 0 Then
                m_SelectedPageNum = m_PageNumL
            Else
                m_SelectedPageNum = 1
            End If
        End If

        m_AlbumForm.LayoutChange()

        'ページアルバム再描画'
        PictureRenewal()

        SetAlbumDirty()

        m_OldsPictureSize = Nothing
        m_OldsMamezuSize = Nothing

        'UPGRADE_WARNING: オブジェクト m_AlbumForm.Cursor に対する 既定のプロパティは実行時に変更されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        m_AlbumForm.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Checks the application folder for the report DLLs: the Xlsx set when CInt(m_ExcelVersion) is
    ''' 1 or more, the Xls set otherwise. The first missing file shows a warning and returns False;
    ''' True means every file in the chosen set is present.
    ''' </summary>
    Function IsVBReportDllExists() As Boolean
        Dim strFolderPath As String
        Dim strMSG1 As String
        Dim strMSG2 As String
        Dim strMSG3 As String

        strFolderPath = My.Application.Info.DirectoryPath
        ' Appends the separator only when the path does not already end with it, so file names can
        ' be joined directly.
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strFolderPath = strFolderPath & m_strPathSeparatorChar
        End If

        If CInt(m_ExcelVersion) >= 1 Then
            strMSG1 = "アプリケーションフォルダ内に""XlsxReport.dll""が存在しない可能性がありますので" & vbNewLine & "起動できません。"

            If Not System.IO.File.Exists(strFolderPath & "XlsxReport.dll") Then
                MessageBox.Show(strMSG1, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            strMSG1 = "アプリケーションフォルダ内に""Interop.XlsxReport.dll""が存在しない可能性がありますので" & vbNewLine & "起動できません。"

            If Not System.IO.File.Exists(strFolderPath & "Interop.XlsxReport.dll") Then
                MessageBox.Show(strMSG1, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            strMSG1 = "アプリケーションフォルダ内に""AxInterop.XlsxReport.dll""が存在しない可能性がありますので" & vbNewLine & "起動できません。"

            If Not System.IO.File.Exists(strFolderPath & "AxInterop.XlsxReport.dll") Then
                MessageBox.Show(strMSG1, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Else
            strMSG1 = "アプリケーションフォルダ内に""XlsReport.dll""が存在しない可能性がありますので" & vbNewLine & "起動できません。"

            If Not System.IO.File.Exists(strFolderPath & "XlsReport.dll") Then
                MessageBox.Show(strMSG1, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            strMSG1 = "アプリケーションフォルダ内に""AxInterop.Report.dll""が存在しない可能性がありますので" & vbNewLine & "起動できません。"

            If Not System.IO.File.Exists(strFolderPath & "AxInterop.Report.dll") Then
                MessageBox.Show(strMSG1, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            strMSG1 = "アプリケーションフォルダ内に""Interop.Report.dll""が存在しない可能性がありますので" & vbNewLine & "起動できません。"

            If Not System.IO.File.Exists(strFolderPath & "Interop.Report.dll") Then
                MessageBox.Show(strMSG1, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        Return True

    End Function
    ''' <summary>
    ''' Saves the layout of the selected page as the default shown at startup, after the user
    ''' confirms. It returns silently while m_FlagDraw or m_FlagPrePrint is set, or when the user
    ''' answers No.
    ''' </summary>
    Sub RayoutRegularReg()
        Dim iLayoutStyle As Integer
        Dim iFlagSelectedPaper As Integer
        Dim iSelectedPicSheetNum As Integer
        Dim strLayoutSettingFilePath As String
        Dim strLayoutName As String
        Dim ErrInfo As String
        Dim iResult As System.Windows.Forms.DialogResult
        Dim strMSG As String
        Dim iFlagTY As Integer

        ErrInfo = System.String.Empty

        If m_FlagDraw = True Then
            Exit Sub
        End If

        If m_FlagPrePrint = True Then
            Exit Sub
        End If

        strMSG = "次回以降、現在選択中のレイアウト設定を起動時に表示します。"

        iResult = MessageBox.Show(strMSG, "レイアウト設定", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If iResult = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' Lets pending window messages run so the message box is fully gone before the file work
        ' starts.
        System.Windows.Forms.Application.DoEvents()

        Try
            ' A selected page outside 1 through m_TotalpageNum is replaced by the left shown page,
            ' or by page 1 when m_PageNumL is 0, so tmPageInfo is indexed with a valid page.
            If m_SelectedPageNum < 1 Or m_SelectedPageNum > m_TotalpageNum Then
                If m_PageNumL <> 0 Then
                    m_SelectedPageNum = m_PageNumL
                Else
                    m_SelectedPageNum = 1
                End If
            End If

            ' These three values together select the layout name from tmLayoutName and are also
            ' written to the file.
            With tmPageInfo(m_SelectedPageNum)
                iLayoutStyle = .tmLayoutStyle
                iFlagSelectedPaper = .tmFlagSelectedPaper
                iSelectedPicSheetNum = .tmSelectedPicSheetNum
            End With

            iFlagTY = GetFlagTY(m_SelectedPageNum)

            ' The settings folder is created when missing, and the file RayoutSettings.ini inside
            ' it receives the layout.
            strLayoutSettingFilePath = GetSettingFileFolderPath()

            If Not DirectoryExists(strLayoutSettingFilePath) Then
                My.Computer.FileSystem.CreateDirectory(strLayoutSettingFilePath)
            End If

            strLayoutSettingFilePath &= m_strPathSeparatorChar
            strLayoutSettingFilePath &= "RayoutSettings.ini"
            strLayoutName = tmLayoutName(iLayoutStyle, iSelectedPicSheetNum, iFlagSelectedPaper)

            ' A False result and any exception both end at the error message; for an exception the
            ' message text is shown.
            If StreamWriteLayoutSettingFile(strLayoutSettingFilePath, strLayoutName, m_FlagTYArray, m_FlagPaperSize, iFlagTY, iFlagSelectedPaper, iSelectedPicSheetNum, iLayoutStyle) = False Then
                GoTo ErrRtn
            End If

        Catch ex As Exception
            ErrInfo = ex.Message
            GoTo ErrRtn
        End Try

        ' Returns before the error label so a successful save shows no message.
        Exit Sub
ErrRtn:
        MessageBox.Show(ErrInfo, "既定値登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' Maps an album color index to a list position: 1 maps to 0, 8 through 19 to 1 through 12, and
    ''' the rest are scattered (for example 4 to 13, 2 to 16, 3 to 27). Any input outside 1 through
    ''' 40 falls through every case and returns the Integer default 0, the same as album index 1.
    ''' </summary>
    Function GetColorIndexFromAlbumIndex(ByVal AlbumIndex As Integer) As Integer
        Select Case AlbumIndex
            Case 1
                GetColorIndexFromAlbumIndex = 0
            Case 8
                GetColorIndexFromAlbumIndex = 1
            Case 9
                GetColorIndexFromAlbumIndex = 2
            Case 10
                GetColorIndexFromAlbumIndex = 3
            Case 11
                GetColorIndexFromAlbumIndex = 4
            Case 12
                GetColorIndexFromAlbumIndex = 5
            Case 13
                GetColorIndexFromAlbumIndex = 6
            Case 14
                GetColorIndexFromAlbumIndex = 7
            Case 15
                GetColorIndexFromAlbumIndex = 8
            Case 16
                GetColorIndexFromAlbumIndex = 9
            Case 17
                GetColorIndexFromAlbumIndex = 10
            Case 18
                GetColorIndexFromAlbumIndex = 11
            Case 19
                GetColorIndexFromAlbumIndex = 12
            Case 4
                GetColorIndexFromAlbumIndex = 13
            Case 20
                GetColorIndexFromAlbumIndex = 14
            Case 7
                GetColorIndexFromAlbumIndex = 15
            Case 2
                GetColorIndexFromAlbumIndex = 16
            Case 21
                GetColorIndexFromAlbumIndex = 17
            Case 22
                GetColorIndexFromAlbumIndex = 18
            Case 23
                GetColorIndexFromAlbumIndex = 19
            Case 24
                GetColorIndexFromAlbumIndex = 20
            Case 25
                GetColorIndexFromAlbumIndex = 21
            Case 26
                GetColorIndexFromAlbumIndex = 22
            Case 27
                GetColorIndexFromAlbumIndex = 23
            Case 5
                GetColorIndexFromAlbumIndex = 24
            Case 28
                GetColorIndexFromAlbumIndex = 25
            Case 29
                GetColorIndexFromAlbumIndex = 26
            Case 3
                GetColorIndexFromAlbumIndex = 27
            Case 6
                GetColorIndexFromAlbumIndex = 28
            Case 30
                GetColorIndexFromAlbumIndex = 29
            Case 31
                GetColorIndexFromAlbumIndex = 30
            Case 32
                GetColorIndexFromAlbumIndex = 31
            Case 33
                GetColorIndexFromAlbumIndex = 32
            Case 34
                GetColorIndexFromAlbumIndex = 33
            Case 35
                GetColorIndexFromAlbumIndex = 34
            Case 36
                GetColorIndexFromAlbumIndex = 35
            Case 37
                GetColorIndexFromAlbumIndex = 36
            Case 38
                GetColorIndexFromAlbumIndex = 37
            Case 39
                GetColorIndexFromAlbumIndex = 38
            Case 40
                GetColorIndexFromAlbumIndex = 39
        End Select

    End Function
    ''' <summary>
    ''' Inverse of GetColorIndexFromAlbumIndex: every color index 0 through 39 maps back to the
    ''' album index that produces it, so a round trip returns the start value for album indices 1
    ''' through 40 (for example 13 to 4 and back). Inputs outside 0 through 39 return 0.
    ''' </summary>
    Function GetAlbumIndexFromColorIndex(ByVal ColorIndex As Integer) As Integer
        Select Case ColorIndex
            Case 0
                GetAlbumIndexFromColorIndex = 1
            Case 1
                GetAlbumIndexFromColorIndex = 8
            Case 2
                GetAlbumIndexFromColorIndex = 9
            Case 3
                GetAlbumIndexFromColorIndex = 10
            Case 4
                GetAlbumIndexFromColorIndex = 11
            Case 5
                GetAlbumIndexFromColorIndex = 12
            Case 6
                GetAlbumIndexFromColorIndex = 13
            Case 7
                GetAlbumIndexFromColorIndex = 14
            Case 8
                GetAlbumIndexFromColorIndex = 15
            Case 9
                GetAlbumIndexFromColorIndex = 16
            Case 10
                GetAlbumIndexFromColorIndex = 17
            Case 11
                GetAlbumIndexFromColorIndex = 18
            Case 12
                GetAlbumIndexFromColorIndex = 19
            Case 13
                GetAlbumIndexFromColorIndex = 4
            Case 14
                GetAlbumIndexFromColorIndex = 20
            Case 15
                GetAlbumIndexFromColorIndex = 7
            Case 16
                GetAlbumIndexFromColorIndex = 2
            Case 17
                GetAlbumIndexFromColorIndex = 21
            Case 18
                GetAlbumIndexFromColorIndex = 22
            Case 19
                GetAlbumIndexFromColorIndex = 23
            Case 20
                GetAlbumIndexFromColorIndex = 24
            Case 21
                GetAlbumIndexFromColorIndex = 25
            Case 22
                GetAlbumIndexFromColorIndex = 26
            Case 23
                GetAlbumIndexFromColorIndex = 27
            Case 24
                GetAlbumIndexFromColorIndex = 5
            Case 25
                GetAlbumIndexFromColorIndex = 28
            Case 26
                GetAlbumIndexFromColorIndex = 29
            Case 27
                GetAlbumIndexFromColorIndex = 3
            Case 28
                GetAlbumIndexFromColorIndex = 6
            Case 29
                GetAlbumIndexFromColorIndex = 30
            Case 30
                GetAlbumIndexFromColorIndex = 31
            Case 31
                GetAlbumIndexFromColorIndex = 32
            Case 32
                GetAlbumIndexFromColorIndex = 33
            Case 33
                GetAlbumIndexFromColorIndex = 34
            Case 34
                GetAlbumIndexFromColorIndex = 35
            Case 35
                GetAlbumIndexFromColorIndex = 36
            Case 36
                GetAlbumIndexFromColorIndex = 37
            Case 37
                GetAlbumIndexFromColorIndex = 38
            Case 38
                GetAlbumIndexFromColorIndex = 39
            Case 39
                GetAlbumIndexFromColorIndex = 40
        End Select


    End Function


End Module
End Namespace
